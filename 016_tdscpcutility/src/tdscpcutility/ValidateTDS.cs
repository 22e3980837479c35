using System.Windows.Forms;

namespace tdscpcutility
{
    /// <summary>Input helpers of the TDS forms.</summary>
    public static class ValidateTDS
    {
        /// <summary>Turns Caps Lock off, by pressing it once when it is on.</summary>
        public static void TurnOFFCapsLockKey()
        {
            if (Control.IsKeyLocked(Keys.CapsLock))
            {
                SendKeys.Send("{CAPSLOCK}");
            }
        }
    }
}
