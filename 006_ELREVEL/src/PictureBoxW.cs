/*
 * Paints an assigned image inside a double-buffered user control, either filling the client area
 * or scaled to fit while keeping its aspect ratio and centred, with an optional border. Paint
 * composes everything into an off-screen bitmap of the client size and copies it to the screen in
 * one call, and Resize invalidates so that work is redone at the new size. The mouse enter and
 * leave handlers redraw only the border, in the active or normal colour, on the rectangle rc that
 * the stretched paint path last stored. _doFitByCenter instead changes the control's own size and
 * position to match the image's aspect ratio.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace ELREVEL
{
    public partial class PictureBoxW : UserControl
    {
        /// <summary>
        /// Border rectangle shared between Paint and the mouse handlers; it is assigned only in the
        /// stretched paint path, so while _stretched is false, or before the first paint, the hover
        /// border uses its previous value or an empty rectangle.
        /// </summary>
        private Rectangle rc;

        [System.ComponentModel.Browsable(true),
        System.ComponentModel.DefaultValue(typeof(Bitmap), "DarkGray"),
        System.ComponentModel.Category("Appearance")]
        public Image _bitmapBackground { get; set; }

        [System.ComponentModel.Browsable(true),
        System.ComponentModel.DefaultValue(2),
        System.ComponentModel.Category("Appearance")]
        public int _borderWidth { get; set; }

        [System.ComponentModel.Browsable(true),
        System.ComponentModel.DefaultValue(true),
        System.ComponentModel.Category("Appearance")]
        public bool _borderNeeded { get; set; }

        [System.ComponentModel.Browsable(true),
        System.ComponentModel.DefaultValue(typeof(Color), "White"),
        System.ComponentModel.Category("Appearance")]
        public Color _borderColor { get; set; }

        [System.ComponentModel.Browsable(true),
        System.ComponentModel.DefaultValue(typeof(Color), "Gold"),
        System.ComponentModel.Category("Appearance")]
        public Color _borderColorActive { get; set; }

        [System.ComponentModel.Browsable(true),
        System.ComponentModel.DefaultValue(true),
        System.ComponentModel.Category("Appearance")]
        public bool _stretched { get; set; }


        public PictureBoxW()
        {
            InitializeComponent();

            // The control starts at 80 by 80, replacing the designer size of 321 by 354.
            this.Height = this.Width = 80;

            _borderWidth = 3;
            _borderColor = Color.White;
            _borderColorActive = Color.Gold;
            _borderNeeded = true;//边框是否需要显示
            _stretched = true;//是否自动填充图像

        }

        private void PictureBoxW_Paint(object sender, PaintEventArgs e)
        {
            // With no image nothing is drawn, so the control shows only its BackColor.
            if (_bitmapBackground != null)
            {
                // The buffer is cleared with the border colour, so in the fitted mode any area the
                // image does not cover shows that colour.
                Bitmap bb = new Bitmap(this.ClientRectangle.Width, this.ClientRectangle.Height);
                Graphics bbgraph = Graphics.FromImage(bb);
                bbgraph.Clear(_borderColor);
                bbgraph.SmoothingMode = SmoothingMode.HighQuality;
                bbgraph.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
                bbgraph.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;

                // Any exception in the drawing steps is swallowed, and whatever the buffer already
                // holds is still copied to the screen below.
                try
                {
                    if (_stretched == true)
                    {
                        // One pixel is taken off width and height because DrawRectangle covers one
                        // pixel beyond the given size; for an 80 by 80 control rc is 0, 0, 79, 79,
                        // so the border's last row and column stay inside the client area.
                        rc = new Rectangle(this.ClientRectangle.X, this.ClientRectangle.Y, this.ClientRectangle.Width - 1, this.ClientRectangle.Height - 1);
                        if (_bitmapBackground != null)
                            md.DrawPicInRect(bbgraph, (Bitmap)_bitmapBackground, rc, false);
                        if (_borderNeeded == true)
                            bbgraph.DrawRectangle(new Pen(new SolidBrush(_borderColor), _borderWidth), rc);
                    }
                    else
                    {
                        int imgWidth = _bitmapBackground.Width;
                        int imgHeight = _bitmapBackground.Height;
                        bool fitByHeight = true;    //默认自适应高度

                        // The image is fitted by height when it is relatively taller than the
                        // control. Example: a 200 wide, 400 high image in a 100 by 100 control
                        // gives 2 > 1, so fitByHeight is true and the ratio becomes 100 / 400 =
                        // 0.25; otherwise the width ratio is kept.
                        if ((double)imgHeight / imgWidth > (double)this.Height / this.Width)
                            fitByHeight = true;
                        else
                            fitByHeight = false;


                        double dZoomRatio = 1;//默认缩放比

                        dZoomRatio = (double)this.Width * 1 / imgWidth;

                        if (fitByHeight == true)
                        {
                            dZoomRatio = (double)this.Height * 1 / imgHeight;

                        }
                        if (_bitmapBackground != null)
                        {
                            using (Bitmap imgFitted = md.newBitmap((Bitmap)_bitmapBackground, dZoomRatio))
                            {
                                if (imgFitted != null)
                                {

                                    // The fitted image is centred along the axis it does not fill:
                                    // vertically when fitting by width, horizontally when fitting
                                    // by height. In the example above, a fitted bitmap 50 wide is
                                    // placed at x = (100 - 50) / 2 = 25, y = 0.
                                    Rectangle rcSrc = new Rectangle(0, (this.Height - imgFitted.Height) / 2,
                                                            imgFitted.Width, imgFitted.Height);
                                    if (fitByHeight == true)
                                        rcSrc = new Rectangle((this.Width - imgFitted.Width) / 2, 0,
                                                            imgFitted.Width, imgFitted.Height);
                                    md.DrawPicInRect(bbgraph, imgFitted, rcSrc, false);


                                    // In this mode the border uses the full client rectangle, not
                                    // rc.
                                    if (_borderNeeded == true)
                                        bbgraph.DrawRectangle(new Pen(new SolidBrush(_borderColor), _borderWidth), this.ClientRectangle);
                                }

                            }
                        }
                    }
                }
                catch { }
                //can't use gdi+ when GC,must dispose image
                e.Graphics.DrawImage(bb, 0, 0);
                // The buffer and its Graphics are released at the end of every paint, so each
                // repaint allocates a new client-sized bitmap.
                bb.Dispose();
                bbgraph.Dispose();
            }
        }

        /// <summary>
        /// Resizes and moves the control itself so its box has the image's aspect ratio while
        /// keeping its old centre; the image must be assigned first, since its size is read without
        /// a null check. Example: a 100 by 100 control at (10, 10) with a 200 by 400 image fits by
        /// height with ratio 0.25, so its left moves to 10 + (100 - 50) / 2 = 35 and its width
        /// becomes 50.
        /// </summary>
        public void _doFitByCenter()
        {

            int iImageHeight = _bitmapBackground.Height;
            int iImageWidth = _bitmapBackground.Width;

            bool bFitByHeight;

            if ((double)iImageHeight * 1 / iImageWidth > (double)this.Height * 1 / this.Width)
                bFitByHeight = true;
            else
                bFitByHeight = false;


            double dZoomRatio = 1;             //默认缩放比

            dZoomRatio = (double)this.Width * 1 / iImageWidth;


            if (bFitByHeight == true)
            {
                dZoomRatio = (double)this.Height * 1 / iImageHeight;

            }

            if (bFitByHeight == true)
            {
                int iShowWidth = (int)(iImageWidth * dZoomRatio);
                // Location is changed before Width because the centring offset needs the old
                // width.
                this.Location = new Point(this.Location.X + (this.Width - iShowWidth) / 2, this.Location.Y);

                this.Width = (int)(iImageWidth * dZoomRatio);
            }
            else
            {
                int iShowHeight = (int)(iImageHeight * dZoomRatio);
                this.Location = new Point(this.Location.X, this.Location.Y + (this.Height - iShowHeight) / 2);

                this.Height = (int)(iImageHeight * dZoomRatio);
            }
        }

        private void PictureBoxW_Resize(object sender, EventArgs e)
        {
            // Repaints after every size change, including those made by _doFitByCenter, so scaling
            // and rc are recomputed.
            this.Invalidate();
        }

        private void PictureBoxW_MouseEnter(object sender, EventArgs e)
        {
            if (_borderNeeded == true)
            {
                // The hover border is drawn straight onto the screen rather than through Paint, so
                // the next repaint replaces it with the border in _borderColor.
                Graphics g = this.CreateGraphics();
                g.DrawRectangle(new Pen(new SolidBrush(_borderColorActive), _borderWidth), rc);
                g.Dispose();
            }
        }

        private void PictureBoxW_MouseLeave(object sender, EventArgs e)
        {
            if (_borderNeeded == true)
            {
                Graphics g = this.CreateGraphics();
                // Draws over the same rc in the normal colour.
                g.DrawRectangle(new Pen(new SolidBrush(_borderColor), _borderWidth), rc);
                g.Dispose();
            }
        }


    }
}
