// Stand-in for the PRGB progress-bar control: a bar drawn in StartColor over a clear background.
using System.Drawing;
using System.Windows.Forms;

namespace PRGB
{
    public class ProgressBar : Control
    {
        private int maximum = 100;
        private int value;
        private Color startColor = Color.Blue;

        public ProgressBar()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
        }

        public Color StartColor
        {
            get { return startColor; }
            set { startColor = value; Invalidate(); }
        }

        public int Maximum
        {
            get { return maximum; }
            set { maximum = value; Invalidate(); }
        }

        public int Value
        {
            get { return value; }
            set { this.value = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int width = maximum > 0 ? (int)((long)(Width - 2) * value / maximum) : 0;
            using (Brush brush = new SolidBrush(startColor))
                e.Graphics.FillRectangle(brush, 1, 1, width, Height - 2);
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1);
        }
    }
}
