/*
 * Owner-drawn details-view list that paints its own header, column stripes and selection colour,
 * and wraps column and row setup in string-driven helpers. _initHeads sets colomnNum from
 * alternating header text and width values. The row-filling methods depend on that count and do
 * nothing while it is zero. Cell access uses 1-based row and column numbers and silently ignores
 * out-of-range positions. WndProc forwards scroll messages to overridable hooks, and forwards two
 * other messages to testfun, which starts a background thread once.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using ELREVEL;
using System.Threading;

namespace ELREVEL.CTRL
{
    public class ListViewNF : ListView
    {
        private const int WM_HSCROLL = 0x0114;
        //水平滚动消息
        private const int WM_VSCROLL = 0x0115; //垂直滚动消息
        public event EventHandler HScroll;
        //水平滚动事件
        public event EventHandler VScroll;   //垂直滚动事件
        private const Int32 MOUSEWHEEL = 0x20A;
        /// <summary>
        /// Only _initHeads sets this value. The row methods and _GetHeadCount read it.
        /// </summary>
        public int colomnNum = 0;
        private String headlineStringBak = "";
        private Thread threadWatchUpdate = null;
        private bool bUpdateNeeded = false;
        private int selectedIndex = -1;
        /// <summary>
        /// When true, sub-item text is centred in both directions. When false, only the first line
        /// is drawn, anchored near the top-left corner.
        /// </summary>
        public bool _CenterAligned { get; set; }

        /// <summary>
        /// This brush is shared by every cell's text and lives as long as the control.
        /// </summary>
        private SolidBrush tFrontBrush = new SolidBrush( Color.Black );
        private Color _colorBgHead = Color.FromArgb( 190, 192, 194 );
        private Color _colorBgColumnA = Color.FromArgb( 223, 223, 223 );
        private Color _colorBgColumnB = Color.FromArgb( 232, 232, 232 );
        private Color _colorBgSelected = Color.FromArgb( 255, 239, 213 );

        public Color _ColorBgHead { get { return _colorBgHead; } set { _colorBgHead = value; } }
        public Color _ColorBgColumnA { get { return _colorBgColumnA; } set { _colorBgColumnA = value; } }
        public Color _ColorBgColumnB { get { return _colorBgColumnB; } set { _colorBgColumnB = value; } }
        public Color _ColorBgSelected { get { return _colorBgSelected; } set { _colorBgSelected = value; } }

        public ListViewNF()
        {
            //双缓冲 
            this.SetStyle( ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true  );

            this.Font = new Font( "微软雅黑", 10f, FontStyle.Regular, GraphicsUnit.Point, 134 );

            FullRowSelect = true;
            HeaderStyle = ColumnHeaderStyle.Nonclickable;
            View = View.Details;
            // OwnerDraw must be true, or the DrawColumnHeader, DrawItem and DrawSubItem handlers
            // below never run.
            OwnerDraw = true;

            // These subscriptions tie the events to the hooks. WndProc, however, calls the hook
            // methods directly rather than raising the events.
            HScroll += new EventHandler( OnHScroll );
            VScroll += new EventHandler( OnVScroll );

            DrawColumnHeader += thisDrawColumnHeader;
            DrawItem += new DrawListViewItemEventHandler( thisDrawItem );
            DrawSubItem += new DrawListViewSubItemEventHandler( thisDrawSubItem );
            DoubleClick += OnDoubleClick;
            Click += OnClick;
        }
        protected override void WndProc(ref Message m)
        {
            // The hooks run before base.WndProc, so they see the state from before the scroll is
            // applied.
            if (m.Msg == WM_HSCROLL)
            {
                OnHScroll(this, new EventArgs());
            }
            else if (m.Msg == WM_VSCROLL)
            {
                OnVScroll(this, new EventArgs());
            }
            else if (m.Msg == 4108)
            {
                // Message 4108 and the mouse wheel both route to testfun, which flags an update
                // and starts the watcher thread.
                testfun(this, new EventArgs());
            }
            else if (m.Msg == MOUSEWHEEL)
            {
                testfun(this, new EventArgs());
            }
            // Every message still reaches the base ListView, so scrolling and wheel handling keep
            // working as usual.
            base.WndProc(ref m);
        }
        private void thisDrawItem(object sender, DrawListViewItemEventArgs e)
        {
            // In details view, the sub-item handler paints the cells. This handler only outlines
            // the row bounds in white.
            Rectangle rect = e.Bounds;
            using ( Pen p = new Pen( Color.White ) )
            {
                e.Graphics.DrawRectangle( p,
                    rect.X, rect.Y,
                    rect.Width, rect.Height );
            }
        }
        private void thisDrawColumnHeader(object sender, DrawListViewColumnHeaderEventArgs e)
        {
            SolidBrush backBrush = new SolidBrush( _colorBgHead );
            e.DrawBackground();
            Brush blackBrush = Brushes.Black;

            // The header colour is filled over the default background just drawn. The text must be
            // drawn afterwards so it stays on top.
            e.Graphics.FillRectangle(backBrush, e.Bounds);

            e.DrawText( TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter );
            Rectangle rect = e.Bounds;
            using ( Pen p = new Pen( Color.White ) )
            {
                e.Graphics.DrawRectangle( p,
                    rect.X, rect.Y,
                    rect.Width, rect.Height );
            }
        }

        protected void thisDrawSubItem(object sender, DrawListViewSubItemEventArgs e)
        {
            int remainder;
            // The fill alternates by column index: columns 0, 2, 4 use colour A and columns 1, 3,
            // 5 use colour B.
            Math.DivRem(e.ColumnIndex, 2, out remainder);
            Brush backBrush;
            SolidBrush backBrushA = new SolidBrush( _colorBgColumnA );
            SolidBrush backBrushB = new SolidBrush( _colorBgColumnB );
            if (remainder == 0)
                backBrush = backBrushA;
            else
                backBrush = backBrushB;

            Brush blackBrush = Brushes.Black;

            e.Graphics.FillRectangle(backBrush, e.Bounds);

            // The selected colour is painted over the stripe, so selected rows show one uniform
            // colour across every column.
            if ((e.ItemState & ListViewItemStates.Selected) == ListViewItemStates.Selected)
            {
                using ( SolidBrush fillBrush = new SolidBrush( _colorBgSelected ) )
                {
                    e.Graphics.FillRectangle( fillBrush, e.Bounds );
                }
            }

            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Center;

            if (_CenterAligned)
            {
                sf.LineAlignment = StringAlignment.Center;

                e.Graphics.DrawString( e.SubItem.Text, Font, tFrontBrush, e.Bounds, sf );
            }
            else
            {
                sf.LineAlignment = StringAlignment.Near;
                String tconAlp = e.SubItem.Text;

                // Text is cut at the first newline, so "ab\ncd" draws "ab". Because the test is >
                // 0, a newline at index 0 leaves the whole text in place.
                int ichf0Index = tconAlp.IndexOf( "\n" );
                if ( ichf0Index > 0 )
                    tconAlp = tconAlp.Substring( 0, tconAlp.IndexOf( "\n" ) );

                e.Graphics.DrawString(tconAlp, Font, tFrontBrush, new Point(e.Bounds.X+1, e.Bounds.Y + 2 ) );
            }
            // The white outline on each cell acts as the grid lines between cells.
            Rectangle rect = e.Bounds;
            using ( Pen p = new Pen( Color.White ) )
            {
                e.Graphics.DrawRectangle( p,
                    rect.X, rect.Y,
                    rect.Width, rect.Height );
            }
        }

        protected virtual void OnClick(object sender, EventArgs e)
        {
            if (SelectedItems.Count > 0)
            {
                // Stores the zero-based index of the first selected item, if any item is selected.
                selectedIndex = SelectedItems[0].Index;
            }

        }

        protected virtual void OnDoubleClick(object sender, EventArgs e)
        {
            if (SelectedItems.Count > 0)
            {
                selectedIndex = SelectedItems[0].Index;
            }
        }
        protected virtual void OnHScroll(object sender, EventArgs e)
        {
        }
        //垂直滚动
        protected virtual void OnVScroll(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The parsed list alternates header text and width. For example, Name, 80, Score, 60 adds
        /// two columns of widths 80 and 60, and sets colomnNum to 4/2 = 2.
        /// </summary>
        public void _initHeads(String headlineString)
        {
            List<String> list1 = ss.newListFromWE(headlineString, -1);
            headlineStringBak = headlineString;

            colomnNum = list1.Count / 2;
            for (int line1 = 0; line1 < list1.Count; ++line1)
            {
                ColumnHeader newColumn = new ColumnHeader();
                newColumn.Text = list1[line1];
                // The width string must parse as a 16-bit integer, or Convert throws.
                newColumn.Width = (int)Convert.ToInt16(list1[line1 + 1]);
                Columns.Add(newColumn);
                // This extra increment, together with the loop's own, moves two entries per
                // column, skipping past the width just consumed.
                ++line1;
            }
        }
        /// <summary>
        /// Each new row gets initString as its item text, plus colomnNum more sub-items with the
        /// same text. This gives colomnNum+1 cells per row.
        /// </summary>
        public void _initLines(int lineNum, String initString = "")
        {
            if (colomnNum > 0 && lineNum > 0)
            {
                BeginUpdate();
                for (int line1 = 0; line1 < lineNum; ++line1)
                {
                    ListViewItem item1 = new ListViewItem();
                    item1.Text = initString;
                    for ( int col = 0; col < colomnNum; ++col )
                        item1.SubItems.Add( initString );
                    Items.Add( item1 );
                }
                EndUpdate();
            }
        }
        /// <summary>
        /// Field 1 of each string becomes the item text, and fields 2 through colomnNum+1 become
        /// the sub-items.
        /// </summary>
        public void _initLines(List<String> list1)
        {
            int total = list1.Count;
            if (colomnNum > 0 && total > 0)
            {
                BeginUpdate();
                for (int line1 = 0; line1 < total; ++line1)
                {
                    ListViewItem item1 = new ListViewItem();
                    item1.Text = ss.gwe(list1[line1], 1);
                    for (int col = 0; col < colomnNum; ++col)
                        item1.SubItems.Add( ss.gwe(list1[line1], col + 2) );
                    Items.Add( item1 );
                }
                EndUpdate();
            }
        }
        public void _set(int hangIndex, int lieIndex, String content)
        {
            try
            {
                // Indices are 1-based, and sub-item 1 is the item's own text. Any out-of-range
                // index is swallowed, so nothing changes.
                Items[hangIndex - 1].SubItems[lieIndex - 1].Text = content;
            }
            catch { }
        }
        public void _addNewLine(String line)
        {
            if (colomnNum > 0)
            {
                BeginUpdate();
                // The line is split into colomnNum fields. Field 0 becomes the item text and
                // fields 1 through colomnNum-1 become sub-items, giving exactly colomnNum cells.
                List<String> list1 = ss.newListFromWE(line, colomnNum);
                ListViewItem item1 = new ListViewItem();
                item1.Text = list1[0];

                for (int col = 1; col < colomnNum; ++col)
                    item1.SubItems.Add(list1[col]);
                Items.Add(item1);
                EndUpdate();
            }
        }
        public void _ClearAll()
        {
            // ListView.Clear removes the columns as well as the items, but colomnNum keeps its old
            // value.
            Clear();
        }
        public String _GetSelected( int hangIndex, int lieIndex )
        {
            try
            {
                return Items[hangIndex - 1].SubItems[lieIndex - 1].Text;
            }
            catch { }
            // Reached only when an index was out of range, so the caller cannot tell a failed
            // lookup from an empty cell.
            return "";
        }
        public String _GetSelectIndex()
        {
            String result = "";
            if (SelectedItems.Count > 0)
            {
                for (int i = 0; i < SelectedItems.Count; i++)
                {
                    // Builds a space-separated list of zero-based indices, such as "0 3 5". Trim
                    // then removes the trailing space.
                    result += SelectedItems[i].Index.ToString() + " ";
                }
                return result.Trim();
            }
            else
                return "";
        }
        public int _GetLength()
        {
            return Items.Count;
        }
        public int _GetHeadCount()
        {
            return colomnNum;
        }
        public void _Clear()
        {
            // Removes only the rows, so columns and colomnNum stay intact for refilling.
            Items.Clear();
        }
        /// <summary>
        /// Must be paired with _UnLockUpdate, or the list stops redrawing.
        /// </summary>
        public void _LockUpdate()
        {
            BeginUpdate();
        }
        public void _UnLockUpdate()
        {
            EndUpdate();
        }
        #region 辅助功能
        private void funWatchUpdate()
        {
        }
        protected virtual void testfun(object sender, EventArgs e)
        {
            // Sets the update flag and then ensures the watcher thread exists.
            bUpdateNeeded = true;
            prepareUpdate();
        }
        private void prepareUpdate()
        {
            // The field is never reset to null, so only the first call starts a thread. Background
            // status keeps it from holding the process open.
            if (threadWatchUpdate == null)
            {
                threadWatchUpdate = new Thread(funWatchUpdate);
                threadWatchUpdate.IsBackground = true;
                threadWatchUpdate.Start(); 
            }
        }
        #endregion
    }
}
