// Stand-in for the maker's form themes (WebControlCS library, not to be had): the one theme that
// callers name, applied as a plain colour on the form and its containers.
using System.Drawing;
using System.Windows.Forms;

namespace WebControlCS
{
    public enum ThemeType
    {
        Sphere
    }

    public static class Theme
    {
        public static void ApplyTheme(Form form, ThemeType theme)
        {
            Color back = Color.FromArgb(236, 242, 250);
            form.BackColor = back;
            foreach (Control c in form.Controls)
            {
                if (c is Panel || c is GroupBox) c.BackColor = back;
            }
        }
    }
}
