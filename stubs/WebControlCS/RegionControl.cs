// Stand-in for the maker's RegionControl: a panel painted with a two-colour gradient and a border.
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace WebControlCS.RegionControl
{
    public enum CornerType { Square, Rounded }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class GradientColor
    {
        public Color Start { get; set; } = Color.White;
        public Color End { get; set; } = Color.Silver;
    }

    public class WebGradientPanel : Panel
    {
        public WebGradientPanel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.SupportsTransparentBackColor, true);
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientColor Gradient { get; } = new GradientColor();
        public LinearGradientMode GradientMode { get; set; } = LinearGradientMode.Vertical;
        public Color BorderColor { get; set; } = SystemColors.ControlDark;
        /// <summary>
        /// CornerType is stored but never read by the painting below, so Rounded draws the same
        /// square gradient and border as Square.
        /// </summary>
        public CornerType CornerType { get; set; } = CornerType.Square;

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (Width <= 0 || Height <= 0) { base.OnPaintBackground(e); return; }
            using (var b = new LinearGradientBrush(ClientRectangle, Gradient.Start, Gradient.End, GradientMode))
                e.Graphics.FillRectangle(b, ClientRectangle);
            using (var p = new Pen(BorderColor))
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }
    }
}
