// Stand-in for the maker's registration and trial library (RegistrationCommn), which is not to be
// had. Its checks stay in force: this stand-in knows no registration, so every trial has expired,
// nothing is stored as registered and no key decodes. It never lets a licence check pass.
namespace RegistrationCommn
{
    public class RegistrationClass
    {
        public RegistrationClass(string path, string registrationId)
        {
        }

        /// <summary>True: the trial is over and the application must exit; no hours remain.</summary>
        public bool IsExitApplication(string clientName, bool isInternetAvailable, ref long remainingHours)
        {
            remainingHours = 0;
            return true;
        }

        /// <summary>No registration is known: year 0, no users.</summary>
        public void ReadRegistrationInfo(ref double savedFyear, ref int savedNoOfUser, string checkNoOfUserFilePath)
        {
            savedFyear = 0;
            savedNoOfUser = 0;
        }

        public void ReadRegistrationInfo(ref double savedFyear, ref int savedNoOfUser)
        {
            ReadRegistrationInfo(ref savedFyear, ref savedNoOfUser, string.Empty);
        }

        /// <summary>Stores nothing: a registration is never recorded by the stand-in.</summary>
        public void SaveRegistrationInfo(double activedYear, int noOfUser, string checkNoOfUserFilePath)
        {
        }

        public void SaveRegistrationInfo(double activedYear)
        {
        }
    }

    /// <summary>The key decoder: no key decodes, so every result is empty.</summary>
    public class Class1
    {
        public string Decrypt(string text, int key1, int key2, int key3, int length)
        {
            return string.Empty;
        }

        public string Decrypt_TripleDES(string part1, string part2, string part3)
        {
            return string.Empty;
        }
    }
}
