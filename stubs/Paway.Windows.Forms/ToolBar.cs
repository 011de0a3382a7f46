// Stand-in for Paway.Windows.Forms.ToolBar and ToolItem (third-party skin library, not served): a
// row of image-and-text items; pressing the mouse on an item selects it, raising SelectedIndexChanged
// when the index changes, before the click raises Click. Items with Visible = false are not drawn.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;

namespace Paway.Windows.Forms
{
    public class ToolItem
    {
        private bool visible = true;
        internal ToolBar Owner;

        public Image Image { get; set; }
        public object Tag { get; set; }
        public string Text { get; set; }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; Owner?.Invalidate(); }
        }
    }

    public class ToolItemCollection : Collection<ToolItem>
    {
        private readonly ToolBar owner;

        internal ToolItemCollection(ToolBar owner) { this.owner = owner; }

        protected override void InsertItem(int index, ToolItem item)
        {
            item.Owner = owner;
            base.InsertItem(index, item);
            owner.Invalidate();
        }
    }

    public class ToolBar : Control
    {
        private const int ItemWidth = 80;
        private int selectedIndex;

        public ToolBar()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            Items = new ToolItemCollection(this);
        }

        public event EventHandler SelectedIndexChanged;

        public ToolItemCollection Items { get; }

        public int ItemSpace { get; set; }

        public int SelectedIndex
        {
            get { return selectedIndex; }
            set
            {
                if (selectedIndex == value) return;
                selectedIndex = value;
                Invalidate();
                SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>The bounds of item i, or an empty rectangle when it is hidden.</summary>
        private Rectangle ItemBounds(int i)
        {
            if (!Items[i].Visible) return Rectangle.Empty;
            int x = ItemSpace;
            for (int j = 0; j < i; j++)
                if (Items[j].Visible) x += ItemWidth + ItemSpace;
            return new Rectangle(x, 2, ItemWidth, Height - 4);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            for (int i = 0; i < Items.Count; i++)
            {
                Rectangle r = ItemBounds(i);
                if (r.IsEmpty) continue;
                if (i == selectedIndex)
                {
                    using (Brush b = new SolidBrush(Color.FromArgb(80, Color.White)))
                        e.Graphics.FillRectangle(b, r);
                    e.Graphics.DrawRectangle(Pens.White, r.X, r.Y, r.Width - 1, r.Height - 1);
                }
                int side = Math.Max(0, Math.Min(r.Width, r.Height - 22) - 8);
                if (Items[i].Image != null)
                    e.Graphics.DrawImage(Items[i].Image, r.X + (r.Width - side) / 2, r.Y + 4, side, side);
                TextRenderer.DrawText(e.Graphics, Items[i].Text, Font, new Rectangle(r.X, r.Bottom - 20, r.Width, 20), ForeColor);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            for (int i = 0; i < Items.Count; i++)
                if (ItemBounds(i).Contains(e.Location))
                    SelectedIndex = i;
        }
    }
}
