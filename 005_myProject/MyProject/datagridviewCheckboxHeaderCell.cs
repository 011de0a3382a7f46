using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace MyProject
{
    public delegate void CheckBoxClickedHandler(object sender, datagridviewCheckboxHeaderEventArgs e);

    /// <summary>
    /// State of the header check box after a click.
    /// </summary>
    public class datagridviewCheckboxHeaderEventArgs : EventArgs
    {
        public bool CheckedState { get; set; }
    }

    /// <summary>
    /// Column header cell with a check box: a click on the box toggles it and raises OnCheckBoxClicked, with
    /// which the grid (TitleManage) checks or clears every row. The click comes through the grid's
    /// ColumnHeaderMouseClick, which Mono raises as .NET does (Mono calls no mouse method of a header cell).
    /// </summary>
    public class datagridviewCheckboxHeaderCell : DataGridViewColumnHeaderCell
    {
        private Rectangle box;
        private bool isChecked;
        private DataGridView grid;

        public event CheckBoxClickedHandler OnCheckBoxClicked;

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex,
            DataGridViewElementStates dataGridViewElementState, object value, object formattedValue, string errorText,
            DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText,
                cellStyle, advancedBorderStyle, paintParts);
            if (grid != DataGridView)
            {
                grid = DataGridView;
                grid.ColumnHeaderMouseClick += Grid_ColumnHeaderMouseClick;
            }
            Size size = CheckBoxRenderer.GetGlyphSize(graphics, CheckBoxState.UncheckedNormal);
            box = new Rectangle((cellBounds.Width - size.Width) / 2, (cellBounds.Height - size.Height) / 2, size.Width, size.Height);
            CheckBoxRenderer.DrawCheckBox(graphics, new Point(cellBounds.X + box.X, cellBounds.Y + box.Y),
                isChecked ? CheckBoxState.CheckedNormal : CheckBoxState.UncheckedNormal);
        }

        private void Grid_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.ColumnIndex != ColumnIndex || DataGridView != sender || !box.Contains(e.X, e.Y))
            {
                return;
            }
            isChecked = !isChecked;
            grid.EndEdit();
            if (OnCheckBoxClicked != null)
            {
                OnCheckBoxClicked(this, new datagridviewCheckboxHeaderEventArgs { CheckedState = isChecked });
            }
            grid.Invalidate();
        }
    }
}
