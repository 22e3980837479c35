using System;
using System.IO;
using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>
    /// Counts the minutes the program runs without the licence service and keeps the total,
    /// encrypted with the registration id, in settings\ADP_F.dll (read back at start).
    /// </summary>
    public class MyTimer
    {
        private static System.Threading.Timer timer;

        public void StartTimer()
        {
            timer = new System.Threading.Timer(Tick, null, 60000, 60000);
        }

        private void Tick(object state)
        {
            cls_static.tm += 1;
            try
            {
                File.WriteAllText(Application.StartupPath + "\\Settings\\ADP_F.dll", EncriptDecript.Encrypt(cls_static.tm.ToString(), Microsoft.VisualBasic.Strings.Right(cls_static.regid, 8)));
            }
            catch (Exception ex)
            {
                cls_static.WriteLog("MyTimer : " + ex.Message);
            }
        }
    }
}
