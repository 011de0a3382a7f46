/*
 * Draws a button entirely by itself. It paints a filled rounded outline, then a second inset shape
 * while the mouse is over it, then either an icon at the left with text beside it or text over the
 * whole client area; md.DrawStringInRect and md.DrawPicInRect place the text and pictures. Looks
 * come from the underscore-prefixed designer properties, which the constructor sets. _Disable is
 * separate from Enabled: it forces the disable color in PaintShape, greys the text and stops both
 * Click and ButtonClick. The mouse overrides keep mouseEnter and buttonPressed, which
 * DrawHighLight reads to pick the hover or pressed color.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
namespace ELREVEL.CTRL
{
    public class RoundButton : Button
    {
        /// <summary>
        /// Inset of the painted shape from each control edge, applied by myResize.
        /// </summary>
        [Browsable(true)]
        [DefaultValue(2)]
        [Category("Appearance")]
        public int _DistanceToBorder
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(typeof(Color), "CornflowerBlue")]
        [Description("按钮主体渐变终点颜色")]
        [Category("Appearance")]
        public Color _ColorNormal
        {
            get;
            set;
        }

        /// <summary>
        /// Used as the pen width of the outline and, halved, as the inset of the hover shape in
        /// DrawHighLight.
        /// </summary>
        [Browsable(true)]
        [DefaultValue(1)]
        [Description("按钮边框大小")]
        [Category("Appearance")]
        public int _BorderWidth
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(typeof(Color), "DarkGray")]
        [Description("按钮边框颜色")]
        [Category("Appearance")]
        public Color _ColorBorder
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(typeof(Bitmap), "DarkGray")]
        [Category("Appearance")]
        public Bitmap _Icon
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(200)]
        [Description("设置边框透明度：0-255")]
        [Category("Appearance")]
        public int _BorderTransparent
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(typeof(Color), "Orange")]
        [Description("按钮获得焦点后的边框颜色")]
        [Category("Appearance")]
        public Color _ColorDown
        {
            get;
            set;
        }

        [Browsable(true)]
        [DefaultValue(typeof(Color), "LightGray")]
        [Description("disable颜色")]
        [Category("Appearance")]
        public Color _ColorDisable
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(typeof(Color), "Bisque")]
        [Description("移入时候的颜色")]
        [Category("Appearance")]
        public Color _ColorOver
        {
            get;
            set;
        }
        [Browsable(true)]
        [DefaultValue(90)]
        [Description("按钮主体颜色渐变方向，X轴顺时针开始")]
        [Category("Appearance")]
        public int _GradientAngle
        {
            get;
            set;
        }
        /// <summary>
        /// Passed to DrawRoundRect as the width and height of each corner arc's bounding box, so a
        /// value of 10 gives corners of 5-pixel radius.
        /// </summary>
        [Browsable(true)]
        [DefaultValue(6)]
        [Description("圆角的半径")]
        [Category("Appearance")]
        public int _Radius
        {
            get;
            set;
        }
        /// <summary>
        /// Independent of Enabled; checked at paint and click time to grey the button and swallow
        /// clicks.
        /// </summary>
        [Browsable(true)]
        [DefaultValue(false)]
        [Description("disable")]
        [Category("Appearance")]
        public bool _Disable
        {
            get;
            set;
        }
        /// <summary>
        /// The drawn caption, separate from Button.Text; an empty or null value draws no text.
        /// </summary>
        [Browsable(true)]
        [DefaultValue("myBtn")]
        [Description("disable")]
        [Category("Appearance")]
        public string _Text
        {
            get;
            set;
        }



        public RoundButton()
        {
            //构造函数
            //载入设定资料
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.UserPaint, true);
            this.BackColor = Color.Transparent;
            // An 80x80 control with _Radius 10 and _DistanceToBorder 0 paints a shape filling the
            // whole control with small rounded corners.
            this.Height = this.Width = 80;
            _DistanceToBorder = 0;                   //默认透明色背景未边界的距离，这样才能让背景色表现出一个圆形
            _ColorNormal = Color.White;             //默认背景色为白色
            _ColorBorder = Color.DarkGray;          //默认边框颜色为DarkGray
            _ColorDisable = Color.LightGray;        //默认禁用时候的背景为LightGray
            _ColorDown = Color.DarkTurquoise;       //默认获得焦点后的颜色为DarkTurquoise
            _ColorOver = Color.PaleTurquoise;       //默认鼠标经过时候的颜色为PaleTurquoise
            _BorderWidth = 1;                       //边框的宽度
            _BorderTransparent = 200;               //边框的透明度0-255
            _GradientAngle = 90;                    //边框的渐变颜色方向，X轴顺时针开始
            _Radius = 10;                           //自定义圆角的半径
            _Disable = false;                       //是否禁用
            _Text = "RoundButton";                  //默认自带的文字内容为RoundButton
                                                    //文字的属性将使用button的
            this.Font = new Font("微软雅黑", 12, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));

            mouseEnter = false;
            buttonPressed = false;
            buttonClicked = false;
        }
        public event ClikcButton ButtonClick;
        public delegate void ClikcButton(object sender, EventArgs e);
        /// <summary>
        /// Raises ButtonClick with a fresh EventArgs rather than the one received, and passes the
        /// given sender through.
        /// </summary>
        public void GetButton(object sender, EventArgs e)
        {
            if (ButtonClick != null)
                ButtonClick(sender, new EventArgs());
        }
        /// <summary>
        /// Shape bounds, rebuilt by myResize at the start of each paint so size changes are picked
        /// up.
        /// </summary>
        private RectangleF rect = new RectangleF();
        

        /* 绘图部分 */

        //重载OnPaint事件
        protected override void OnPaint(PaintEventArgs pevent)
        {
            // Paints what lies behind the control first, so it shows through where the rounded
            // shape does not cover, given the transparent BackColor set in the constructor.
            base.OnPaintBackground(pevent);
            //获取绘图面
            Graphics g = pevent.Graphics;

            //绘图质量
            g.InterpolationMode = InterpolationMode.HighQualityBicubic;
            g.SmoothingMode = SmoothingMode.AntiAlias;

            //设置边框
            myResize();

            //绘制按钮形状
            if (this.Enabled) PaintShape(g, _ColorNormal, rect, _Radius);
            // Whichever of the normal and disable colors is chosen here, PaintShape replaces it
            // with _ColorDisable when _Disable is set.
            if (!this.Enabled) PaintShape(g, _ColorDisable, rect, _Radius);

            //绘制鼠标经过的色块高亮
            if (mouseEnter)
            {
                DrawHighLight(g);
            }
            //绘制button上的图像
            if (_Icon != null)
            {
                //让图像和文字分层处理
                int ig = (int)(this.Height * 0.8);
                // Example: Height 80 gives ig 64 and ih 8, so the text box is (64, 8, Width-64,
                // 64), to the right of the icon.
                int ih = (int)(this.Height * 0.1);
                //首先绘制文字
                if (!string.IsNullOrEmpty(_Text))
                {
                    if (_Disable)
                    {
                        // With _Disable set, the text is drawn in gray regardless of ForeColor.
                        md.DrawStringInRect(g, _Text, false, new Rectangle(ig, ih, this.Width - ig, ig), new SolidBrush(Color.Gray), this.Font, false, true);
                    }
                    else
                    {
                        md.DrawStringInRect(g, _Text, false, new Rectangle(ig, ih, this.Width - ig, ig), new SolidBrush(this.ForeColor), this.Font, false, true);
                    }
                }

                //绘制图像
                _Icon.MakeTransparent();//让抠图时候的颜色透明
                // MakeTransparent above changes the assigned bitmap itself on every paint, not a
                // copy; with Height 80 the icon box is (8, 8, 64, 64).
                md.DrawPicInRect(g, _Icon, new Rectangle(this.Height/10, this.Height/10, (int)(this.Height * 0.8), (int)(this.Height * 0.8)), false);
            }
            else
            {
                //判断button的文字是否为空
                if (!string.IsNullOrEmpty(_Text))
                {
                    
                    if (_Disable)
                    {
                        md.DrawStringInRect(g, _Text, false, this.ClientRectangle, new SolidBrush(Color.Gray), this.Font, false, true);
                    }
                    else
                    {
                        md.DrawStringInRect(g, _Text, false, this.ClientRectangle, new SolidBrush(this.ForeColor), this.Font, false, true);
                    }
                }
            }
        }

        /*改变enabled属性的时候进行响应操作*/

        private void RoundButton_EnabledChanged(object sender, EventArgs e)
        {
            this.BackColor = this.Enabled ? _ColorNormal : _ColorDisable;
        }

        /* 监测按钮的各种事件 */

        bool mouseEnter;
        bool buttonPressed;
        bool buttonClicked;

        //点击事件
        protected override void OnClick(EventArgs e)
        {
            // When _Disable is set, base.OnClick is skipped too, so neither Click nor ButtonClick
            // is raised.
            if (!_Disable)
            {
                base.OnClick(e);
                GetButton(this, e);
            }
        }
        protected override void OnMouseClick(MouseEventArgs e) //监测按钮单击与否
        {
            base.OnMouseClick(e);
            buttonClicked = !buttonClicked;
        }
        protected override void OnMouseUp(MouseEventArgs e)         //监测鼠标松开事件
        {
            base.OnMouseUp(e);
            // Only the left button ends the pressed state; the repaint switches the hover shape
            // from _ColorDown back to _ColorOver.
            if (e.Button != MouseButtons.Left) return;
            buttonPressed = false;
            this.Invalidate();
        }
        protected override void OnMouseDown(MouseEventArgs e)       //监测鼠标按下事件
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            buttonPressed = true;
        }

        protected override void OnMouseEnter(EventArgs e)       //监测鼠标进入按钮区域事件
        {
            base.OnMouseEnter(e);
            mouseEnter = true;
        }

        protected override void OnMouseLeave(EventArgs e)       //监测鼠标离开按钮区域事件
        {
            base.OnMouseLeave(e);
            mouseEnter = false;
        }
        #region Painting
        protected void myResize()//调节边框
        {
            // Example: an 80x80 control with _DistanceToBorder 2 gives rect (2, 2, 76, 76); with 0
            // it covers the whole control.
            int new_x = _DistanceToBorder, new_y = _DistanceToBorder;
            int new_width = this.Width - _DistanceToBorder * 2;
            int new_height = this.Height - _DistanceToBorder * 2;

            rect = new RectangleF(new_x, new_y, new_width, new_height);
        }
        protected virtual void DrawHighLight(Graphics g)//绘制鼠标经过背景的高亮颜色
        {
            RectangleF rectBorder = rect;
            // Integer division: _BorderWidth 1 gives no inset, and 3 gives 1 pixel on each side.
            rectBorder.Inflate(-_BorderWidth / 2, -_BorderWidth / 2);//在四周的边界宽度中间绘制边框
            if (_Disable)//自动绘制disable按钮
            {
                PaintShape(g, _ColorDisable, rectBorder, _Radius);
            }
            else
            {
                // While the mouse is over the button, a left press shows _ColorDown and otherwise
                // _ColorOver; both branches replace the DodgerBlue start value.
                Color clr = Color.DodgerBlue;
                if (buttonPressed)//绘制按下的颜色
                {
                    clr = _ColorDown;
                }
                else
                {
                    clr = _ColorOver;
                }
                PaintShape(g, clr, rectBorder, _Radius);
            }
        }
        protected virtual void PaintShape(Graphics g, Color clr, RectangleF rect, int radius)//绘制背景形状
        {
            if (_Disable)
            {
                //diable颜色处理颜色
                FillRound(Rectangle.Round(rect), g, new SolidBrush(_ColorDisable), radius);
            }
            else
            {
                FillRound(Rectangle.Round(rect), g, new SolidBrush(clr), radius);
            }
        }
        private void FillRound(Rectangle rectangle, Graphics g, Brush br, int _radius)
        {
            // DrawRoundRect reads its width and height as right and bottom coordinates; with rect
            // at (0, 0, 80, 80) the outline's right edge lands at 78 and its bottom at 79, inside
            // the control.
            GraphicsPath gr_path = DrawRoundRect(rectangle.X, rectangle.Y, rectangle.Width - 2, rectangle.Height - 1, _radius);

            g.FillPath(br, gr_path);
            g.DrawPath(new Pen(_ColorBorder, (float)_BorderWidth), gr_path);//最后补上边框，边框是一正方形上下左右边长各减去一个线段
        }
        /********************************************************************************/
        //按照给定的数据绘制按钮的轮廓
        public static GraphicsPath DrawRoundRect(int x, int y, int width, int height, int radius)
        {
            // Adds four 90-degree arcs clockwise from the top-left corner, each in a
            // radius-by-radius box, and CloseAllFigures joins them with straight sides. Example:
            // (0, 0, 78, 79, 10) puts the boxes at (0,0), (68,0), (68,69) and (0,69).
            GraphicsPath gp = new GraphicsPath();
            gp.AddArc(x, y, radius, radius, 180, 90);
            gp.AddArc(width - radius, y, radius, radius, 270, 90);
            gp.AddArc(width - radius, height - radius, radius, radius, 0, 90);
            gp.AddArc(x, height - radius, radius, radius, 90, 90);
            gp.CloseAllFigures();
            return gp;
        }
        #endregion
    }
}
