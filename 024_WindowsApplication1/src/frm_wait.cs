/*
 * Builds a small fixed tool window with a centred processing image and a wait message. It has no
 * logic of its own, so whatever shows it must also close it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>The "please wait" window shown while the licence is activated online.</summary>
    public class frm_wait : Form
    {
        public frm_wait()
        {
            PictureBox pic = new PictureBox();
            pic.Image = Properties.Resources.processing;
            // CenterImage keeps the picture unscaled in the middle of its 40 by 40 box.
            pic.SizeMode = PictureBoxSizeMode.CenterImage;
            pic.SetBounds(10, 10, 40, 40);
            Label lbl = new Label();
            lbl.Text = "Please wait, activating WEB-TDS ADP...";
            lbl.SetBounds(60, 22, 250, 20);
            Controls.Add(pic);
            Controls.Add(lbl);
            ClientSize = new Size(320, 60);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "WEB-ADP";
        }
    }
}
