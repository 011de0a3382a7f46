using System.Windows.Forms;

namespace MyProject
{
    /// <summary>
    /// The network screens' shared piece: the read-only list they show (queries go through
    /// MyModule.getParamDataTable).
    /// </summary>
    internal static class NetQuery
    {
        internal static DataGridView Grid()
        {
            return new DataGridView
            {
                Dock = DockStyle.Fill,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                RowHeadersVisible = false,
                MultiSelect = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                BackgroundColor = System.Drawing.Color.White
            };
        }
    }
}
