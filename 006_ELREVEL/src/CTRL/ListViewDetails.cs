/*
 * Shows text rows in a ListView forced into details view with full-row selection and grid lines.
 * initHead reads the list from ss.newListFromWE as alternating column names and widths, turns it
 * into columns, and remembers the column count. add(string) splits one row the same way and pads
 * it to that count, while add(List) splits many rows in one update. A mouse press hit-tests the
 * cursor and raises OnCellClick with the row and cell under it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
namespace ELREVEL.CTRL
{
    #region Events

    //自定义Click响应Event
    public class OnCellClickEvent : EventArgs
    {
        public ListViewItem item;
        public ListViewItem.ListViewSubItem subitem;

        public OnCellClickEvent()
        {
        }
    }
    #endregion
    public class ListViewDetails : ListView
    {
        /// <summary>
        /// Half the header token count from initHead; add(string) pads rows to this many values,
        /// and it stays 0 until initHead runs.
        /// </summary>
        private int colomnNum = 0;
        public ListViewDetails()
        {
            this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer |
                          ControlStyles.OptimizedDoubleBuffer, true);
            this.UpdateStyles();
            this.View = View.Details;
            this.FullRowSelect = true;
            this.GridLines = true;
            colomnNum = 0;
            this.MouseDown += ListViewDetails_MouseDown;
        }

        /************************
         * 自定义类方法
         ************************/
        public void initHead(string headlineString)
        {
            List<string> headline = ss.newListFromWE(headlineString,-1);
            // Example: tokens Name, 100, Value, 80 give two columns of widths 100 and 80; the loop
            // advances i twice per column, and each width must fit a short.
            colomnNum = headline.Count/2;
            for(int i = 0; i < headline.Count; i++)
            {
                this.Columns.Add(headline[i], (int)Convert.ToInt16(headline[i + 1]), HorizontalAlignment.Left);//初始化列表头
                i++;
            }
        }
        public void add(string line)
        {
            ListViewItem it = new ListViewItem();
            List<string> data = ss.newListFromWE(line, -1);
            // Example: with 3 columns and data [a], the row becomes [a, "", ""], so every column
            // gets a subitem.
            while(data.Count< colomnNum)
            {
                data.Add("");
            }
            it.Text = data [0];
            for (int j = 1; j < data .Count; j++)
            {
                it.SubItems.Add(data[j]);
            }
            this.BeginUpdate();
            Items.Add(it);
            Items[Items.Count - 1].EnsureVisible();//使内容自动滚动到最后
            this.EndUpdate();
        }
        public void add(List<string> list1)
        {
            // One BeginUpdate/EndUpdate pair covers the whole batch; unlike add(string), these
            // rows are not padded, and the Count check avoids indexing an empty list view.
            this.BeginUpdate();
            for (int i = 0; i < list1.Count; i++)
            {
                ListViewItem li = new ListViewItem();
                List<string> data = ss.newListFromWE(list1 [i], -1);
                li.Text = data[0];
                for(int j=1;j<data .Count;j++)
                {
                    li.SubItems.Add(data[j]);
                }
                Items.Add(li);
            }
            if (Items.Count > 0)
                Items[Items.Count - 1].EnsureVisible();//使内容自动滚动到最后
            this.EndUpdate();
        }
        public void clearAll()
        {
            // ListView.Clear drops columns as well as items, so initHead is needed before adding
            // rows again; clearContents keeps the columns.
            this.Clear();
        }
        public void clearContents()
        {
            Items.Clear();
        }
        /* 自定义Click响应Event */
        private void ListViewDetails_MouseDown(object sender, MouseEventArgs e)
        {
            // Uses the current cursor position converted to client coordinates rather than
            // e.Location; the event fires only when a cell lies under it.
            System.Drawing.Point mousePoint = this.PointToClient(Cursor.Position);  //获得相对于ListView的坐标
            ListViewItem.ListViewSubItem subitem = this.HitTest(mousePoint).SubItem;
            ListViewItem item = this.HitTest(mousePoint).Item;
            if(subitem!=null)
            {
                OnCellClickEvent oce = new OnCellClickEvent();
                oce.item = item;
                oce.subitem = subitem;
                if (OnCellClick != null)
                {
                    OnCellClick(sender, oce);
                }
            }
        }
        [Description("这个是单元格单击事件")]
        public event LVOnCellClick OnCellClick;
        public delegate void LVOnCellClick(object sender, OnCellClickEvent e);
    }

}
