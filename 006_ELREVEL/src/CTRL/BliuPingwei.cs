/*
 * Custom-painted card control that stacks a picture, a name line and a white score box from top to
 * bottom, drawing whatever the three public properties hold. Setting a property does not repaint
 * the control, so new values appear on the next paint.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;


namespace ELREVEL.CTRL
{
    public class BliuPingwei : UserControl
    {
        private Image imagePingwei = null;
        private String name = "";
        private String score = "";

        public Image _BitmapPingwei { get { return imagePingwei; } set { imagePingwei = value; } }
        public String _Name { get { return name; } set { name = value; } }
        public String _Score { get { return score; } set { score = value; } }

        public BliuPingwei()
        {
            // All painting happens in OnPaint, into a double buffer, so the stacked layers appear
            // in one pass without flicker.
            this.SetStyle( ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true );
            DoubleBuffered = true;
            this.BackColor = Color.Transparent; 
            this.Width = 117;   //可修改
            this.Height = 223;//可修改
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle bigRec = md.newRectangle(ClientRectangle, -5);
            // The picture takes 154/223 of the inner height. For example, a height of 213 gives
            // 213*154/223 = 147, leaving 66 for the rows below.
            Rectangle pingweiRec = new Rectangle(bigRec.X, bigRec.Y, bigRec.Width, bigRec.Height * 154 / 223);

            if (imagePingwei != null)
            {
                // Three md calls run in sequence, each feeding the next. The using blocks dispose
                // all three bitmaps after p3 is drawn.
                using ( var p1 = md.newBitmap( (Bitmap)imagePingwei, pingweiRec.Width, pingweiRec.Height ) )
                using ( var p2 = md.SetEdgeBlur( p1, Color.Black, 8, md.BLURSTYLE.ALL ) )
                using ( var p3 = md.newBitmapRounded( p2, 10 ) )
                {
                    md.DrawPicAtPoint( e.Graphics, p3, new Point( pingweiRec.X, pingweiRec.Y ), false );
                }
            }
            // The name row gets half of the height left under the picture, which is 33 in the 213
            // example.
            Rectangle recName = new Rectangle(bigRec.X, pingweiRec.Bottom, pingweiRec.Width, (bigRec.Height-pingweiRec.Height)/2);
            // An empty name or score draws no text, but the white frame is still painted.
            if (name.Length>0)
                md.DrawStringInRect(e.Graphics, name, false, recName, new SolidBrush(Color.White), true, true, "微软雅黑");
            Rectangle recFrame = new Rectangle(bigRec.X, recName.Bottom, pingweiRec.Width, bigRec.Height - recName.Bottom);
            md.DrawFillRoundedRectangle(e.Graphics, new SolidBrush(Color.White), recFrame, 3);
            Rectangle recScore = md.newRectangle(recFrame, 6);
            if (score.Length>0)
                md.DrawStringInRect(e.Graphics, score, false, recScore, new SolidBrush(Color.Black), false, true, "微软雅黑");
        }
    }


}
