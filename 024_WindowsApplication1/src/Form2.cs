using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>
    /// The main window of a registered (or payroll-started) copy: the default snapshot of the
    /// statement, without the demo's Register button.
    /// </summary>
    public class Form2 : Frm_Demo
    {
        public Form2()
        {
            Controls.Find("btn_register", true)[0].Visible = false;
            Text = "WEB-TDS ADP";
        }
    }
}
