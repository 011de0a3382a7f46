/*
 * Paints a translucent fill of its BackColor, a rectangular border and a line of text, without
 * painting a background of its own. Style and text come either from the properties and defaults or
 * from a settings string split by ss.newListFromW. The first six fields of that string are border
 * width, opacity, border color, font name, font size and font color. Whatever remains after
 * removing those six fields joined by '|' is the text shown. setAll reapplies such a string,
 * setContents swaps only the text, and both repaint.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
namespace ELREVEL.CTRL
{
    /// <summary>
    /// 自定义控件，实现透明背景
    /// </summary>
    public class TransPanel : Control
    {
        private Color _borderColor;
        private int _borderWidth;
        private DashStyle _borderStyle;
        private int _opacity;
        public string _fontName;
        public string _fontSize;
        public Color _fontColor;
        public string _showText = "";
        public TransPanel()
        {
            _borderWidth = 1;
            _opacity = 80;
            _borderColor = Color.Gray;
            _borderStyle = DashStyle.Solid;
            _fontName = "黑体";
            _fontSize = "30";
            _fontColor = Color.Red;
        }
        /// <summary>
        /// Needs at least six fields, or the indexing below throws; unlike the default constructor,
        /// it also sizes the control to 300x100. Example: if the fields are w, o, c, f, s and k,
        /// the string w|o|c|f|s|k|Hello shows Hello.
        /// </summary>
        public TransPanel(string st)
        {
            List<string> slist = ss.newListFromW(st,-1);
            _borderWidth = md.atoi(slist[0]);
            // Opacity is clamped here the way the Opacity setter clamps it, since Color.FromArgb
            // in OnPaint needs 0-255.
            _opacity = Math.Max(0, Math.Min(255, md.atoi(slist[1]))) ;  //透明度
            _borderColor = md.GetColorFromRGBString (slist[2]);
            _borderStyle = DashStyle.Solid;
            _fontName = slist[3];
            _fontSize = slist[4];
            _fontColor = md.GetColorFromRGBString(slist[5]);
            _showText = st.Replace(slist[0]+"|"+slist[1]+"|"+slist[2]+"|"+slist[3]+"|"+slist[4]+"|"+slist[5]+"|","");
            Width = 300;
            Height =100;
        }
        [Browsable(true)]
        [DefaultValue(typeof(Color), "Black")]
        [Category("Appearance")]
        [Description("Border Color")]
        public Color BorderColor
        {
            get { return _borderColor; }
            set { _borderColor = value; }
        }
        [Browsable(true)]
        [DefaultValue(1)]
        [Category("Custom")]
        [Description("Border Width")]
        public int BorderWidth
        {
            get { return _borderWidth; }
            // Negative widths become 0, which turns the border off in OnPaint; unlike BorderStyle
            // and Opacity, this setter does not call Invalidate, so the change shows on the next
            // repaint.
            set
            {
                if (value < 0)
                    value = 0;
                _borderWidth = value;
            }
        }

        [Category("Appearance")]
        [Description("Border Style")]
        [DefaultValue(DashStyle.Solid)]
        public DashStyle BorderStyle
        {
            get { return _borderStyle; }
            set
            {
                _borderStyle = value;
                this.Invalidate();
            }
        }
        [Bindable(true)]
        [Category("Appearance")]
        [DefaultValue(125)]
        [Description("背景的透明度. 有效值0-255")]
        public int Opacity
        {
            get { return _opacity; }
            set
            {
                if (value > 255)
                    value = 255;
                else if (value < 0)
                    value = 0;
                _opacity = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Left empty so no background is erased under the control; OnPaint does all the drawing.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
        }
        public void setAll(string settings)
        {
            List<string> slist = ss.newListFromW(settings,-1);

            _borderWidth = md.atoi(slist[0]);
            _opacity = Math.Max(0, Math.Min(255, md.atoi(slist[1])));  //透明度
            _borderColor = md.GetColorFromRGBString(slist[2]);
            _borderStyle = DashStyle.Solid;
            _fontName = slist[3];
            _fontSize = slist[4];
            _fontColor = md.GetColorFromRGBString(slist[5]);
            _showText = settings.Replace(slist[0] + "|" + slist[1] + "|" + slist[2] + "|" + slist[3] + "|" + slist[4] + "|" + slist[5] + "|", "");
            Invalidate();
        }
        /// <summary>
        /// Keeps the border, opacity and font settings; only the text changes.
        /// </summary>
        public void setContents(string contents)
        {
            _showText = contents;
            Invalidate();
        }
        /// <summary>
        /// WinForms reads these parameters when the window handle is created, so the extra style is
        /// in place from the first paint.
        /// </summary>
        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams Params = base.CreateParams;
                Params.ExStyle |= 0x20; //support transparent
                return Params;
            }
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            // Opacity 0 skips the fill entirely; otherwise BackColor keeps its RGB and takes
            // _opacity as alpha, so 80 gives a fill about a third opaque.
            if (_opacity > 0)
            {
                using (SolidBrush brush = new SolidBrush(Color.FromArgb(_opacity,BackColor)))
                {
                    e.Graphics.FillRectangle(brush, ClientRectangle);//overried the control area
                }
            }
            if (_borderWidth > 0)
            {
                Pen p = new Pen(_borderColor, (float)_borderWidth);
                p.DashStyle = _borderStyle;
                // Width-1 and Height-1 because DrawRectangle strokes one pixel beyond the given
                // width and height, which would put the right and bottom edges outside the
                // control.
                e.Graphics.DrawRectangle(p, 0, 0,
                    this.Width - 1, this.Height - 1);
                p.Dispose();
            }
            // Empty text skips drawing; otherwise the text is laid out over the full client area.
            if (_showText.Length > 0)
            {
                md.DrawStringInRect(e.Graphics, _showText, false, this.ClientRectangle, new SolidBrush(_fontColor), true, false,_fontName);
            }
        }
    }
}
