/*
 * Chooses, from marker files in the startup folder and the command-line arguments, which form to
 * open, and sets the year flags (reg2014 to reg2026), file path, key and time fields on cls_static
 * before any form runs. A Config\core.txt file starts a payroll-launch mode that saves credentials
 * and opens Form2 at once. Otherwise a pending updater is swapped in, and an argument is read as
 * an encrypted launch key or, failing that, as a CD key checked with cls_static. With no
 * arguments, saved Settings\RegDefault*.ini files lead to an offline year check, and without them
 * the program activates online through the service before opening Form2 or a registration form.
 * Every branch reads or writes the same cls_static fields, so the flags it sets decide what Form2
 * enables.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using Ionic.Zip;
using Newtonsoft.Json;
using ExtExpress = WebExpress;

namespace WindowsApplication1
{
    /// <summary>
    /// Holds only Main; every other piece of state it sets lives in cls_static.
    /// </summary>
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            // With core.txt present, the rest of Main is skipped because this branch ends in its
            // own return.
            if (File.Exists(Application.StartupPath + "\\Config\\core.txt"))
            {
                // Two detail forms are made only to store credentials: one for TRACES (args[1],
                // args[2]) and one for INSIGHT (args[3], args[4]).
                frm_TracesDetails frm = new frm_TracesDetails();
                frm.DetailsFor = "TRACES";
                frm_TracesDetails frm1 = new frm_TracesDetails();
                frm1.DetailsFor = "INSIGHT";
                // A first argument that is missing, blank, or exactly two single quotes leaves
                // cls_static.filePath as it was; IsNullOrWhiteSpace already covers the empty case.
                if (args.Length > 0 && !string.IsNullOrEmpty(args[0]) && !string.IsNullOrWhiteSpace(args[0]) && !args[0].Equals("''"))
                {
                    cls_static.filePath = args[0];
                }
                // Length > 2 is needed before args[1] and args[2] are read, and Length > 4 before
                // args[3] and args[4]; with three or four arguments only the TRACES pair is saved.
                if (args.Length > 2)
                {
                    frm.SaveCredsInFiles(args[1], args[2]);
                }
                if (args.Length > 4)
                {
                    frm1.SaveCredsInFiles(args[3], args[4]);
                }

                // This mode turns on the 2025 and 2026 flags and marks the start as coming from
                // payroll, without any key or registration check.
                cls_static.reg2025 = true;
                cls_static.reg2026 = true;
                cls_static.IsStartFromPayroll = true;
                Application.EnableVisualStyles();
                Application.Run(new Form2());
                // Return here so the updater swap and key checks below never run in this mode.
                return;
            }

            // logADP.txt is removed on each normal start; if deleting it fails, the error is
            // swallowed and startup goes on.
            if (File.Exists(Application.StartupPath + "\\logADP.txt"))
                try
                {
                    File.Delete(Application.StartupPath + "\\logADP.txt");

                }
                catch
                {
                }


            // ADPLiveupdate1.exe is a waiting updater: the old ADPLiveupdate.exe is deleted, the
            // new one is copied over its name and then removed. A failure in the copy or delete is
            // logged and startup goes on.
            if (File.Exists(Application.StartupPath + "\\ADPLiveupdate1.exe"))
            {
                if (File.Exists(Application.StartupPath + "\\ADPLiveupdate.exe"))
                {
                    try
                    {
                        // This delete failing is ignored, because the Copy below overwrites the
                        // target anyway.
                        File.Delete(Application.StartupPath + "\\ADPLiveupdate.exe");
                    }
                    catch
                    {


                    }
                }
                try
                {
                    File.Copy(Application.StartupPath + "\\ADPLiveupdate1.exe", Application.StartupPath + "\\ADPLiveupdate.exe", true);
                    File.Delete(Application.StartupPath + "\\ADPLiveupdate1.exe");
                }
                catch (Exception ex)
                {
                    cls_static.WriteLog("ADPLiveupdate copy Error:" + ex.Message);


                }
            }
            cls_static.WriteLog("Argu = " +args.Length.ToString());

            // An argument means either a self-contained launch key or a CD key; the outer catch
            // decides which.
            if (args.Length > 0)
            {

                try
                {
                    
                    double remain1 = 0;

                    // The last 8 characters must parse as a number, or Convert throws and the
                    // catch treats the argument as a CD key. Example: "ABCDEFGH12345678" gives
                    // remain1 = 12345678 and k1 = "ABCDEFGH".
                    remain1 = Convert.ToDouble(Microsoft.VisualBasic.Strings.Right(args[0], 8));
                    // A 23-character argument goes straight to the CD-key path by throwing into
                    // the catch below.
                    if (args[0].Length == 23)
                    {
                        throw new FileNotFoundException("");
                    }
                    else
                    {

                        // Zero or a negative tail, such as "00000000", falls to the "Invalid Key."
                        // message and ends Main.
                        if (remain1 > 0)
                        {
                            string k1 = args[0].Substring(0, args[0].Length - 8);
                            // The decryption key is remain1 turned back into text, so leading
                            // zeros are lost: a tail of "00001234" decrypts with "1234".
                            string decrypt2 = EncriptDecript.Decrypt(k1, remain1.ToString());

                            // The decrypted text is '^'-separated: [0] is checked against a fixed
                            // word ignoring case, [1] is a year, and an optional [2] is a file
                            // path. Missing parts throw and land in the catch.
                            string[] adp1 = decrypt2.Split('^');


                            if (adp1[0].ToLower() == "brasatia")
                            {
                                // Only one year flag is set, matched exactly on the text from
                                // "2014" to "2026"; any other year leaves every flag as it was and
                                // Form2 still opens.
                                if (adp1[1] == "2014") cls_static.reg2014 = true;
                                else if (adp1[1] == "2015") cls_static.reg2015 = true;
                                else if (adp1[1] == "2016") cls_static.reg2016 = true;
                                else if (adp1[1] == "2017") cls_static.reg2017 = true;
                                else if (adp1[1] == "2018") cls_static.reg2018 = true;
                                else if (adp1[1] == "2019") cls_static.reg2019 = true;
                                else if (adp1[1] == "2020") cls_static.reg2020 = true;
                                else if (adp1[1] == "2021") cls_static.reg2021 = true;
                                else if (adp1[1] == "2022") cls_static.reg2022 = true;
                                else if (adp1[1] == "2023") cls_static.reg2023 = true;
                                else if (adp1[1] == "2024") cls_static.reg2024 = true;
                                else if (adp1[1] == "2025") cls_static.reg2025 = true;
                                else if (adp1[1] == "2026") cls_static.reg2026 = true;

                                if (adp1.Length > 2)
                                {
                                    // The path from the key is used only when that file exists.
                                    if (File.Exists(adp1[2])) cls_static.filePath = adp1[2];
                                }

                                // Form2 opens only when the first part matches; any other
                                // decrypted text returns with no form shown.
                                cls_static.IsStartFromPayroll = true;
                                Application.EnableVisualStyles();
                                try
                                {
                                    // SetCompatibleTextRenderingDefault throws once any window has
                                    // been created, so it is wrapped and its failure ignored. The
                                    // same pattern repeats before each Application.Run below.
                                    Application.SetCompatibleTextRenderingDefault(false);
                                }
                                catch
                                {

                                }
                                Application.Run(new Form2());

                            }
                            else
                                return;
                        }
                        else
                        {
                            MessageBox.Show("Invalid Key.");
                            return;
                        }
                    }
                }
                catch
                {
                    // The key itself is masked in the log.
                    cls_static.WriteLog("TDS KEY = ***");
                    cls_static.cdkey = args[0];
                    

                    // This holds whenever the catch runs, since the outer branch needs at least
                    // one argument. args[1] may be absent, which is why reading it has its own
                    // try.
                    if (args.Length >= 1)
                    {
                        try
                        {
                            if (File.Exists(args[1])) cls_static.filePath = args[1];
                        }
                        catch { }

                        double remain1 = 0;

                        // If regid is still null or empty after this lookup, it is taken from
                        // BasicAuth.getHashType instead.
                        cls_static.GetRegistrationDetail(cls_static.cdkey);
                        if (cls_static.regid == null || cls_static.regid.Length == 0)
                        {
                            string[] adpuser2 = { "<HASH_KEY>" };
                            ExtExpress.BasicAuth ba = new ExtExpress.BasicAuth(adpuser2);
                            cls_static.regid = ba.getHashType();
                        }

                        // GetYear gives the licensed year from the full key and regid; the value
                        // is logged next.
                        remain1 = cls_static.GetYear(cls_static.cdkeyFull, cls_static.regid);


                        cls_static.WriteLog("TDS KEY Fyear = " + remain1);
                        
                       
                           
                                // Form2 opens on this path only when the year is above 2000 and
                                // reg2026 is not already set; otherwise Main ends with no form.
                                if (remain1 > 2000 && !cls_static.reg2026)
                                {
                                    // All year flags are cleared first so exactly one, the
                                    // matching year, can be on. Example: 2024 sets only reg2024,
                                    // while a year outside 2014–2026 such as 2027 leaves all off.
                                    cls_static.reg2026 = false;
                                    cls_static.reg2025 = false;
                                    cls_static.reg2024 = false;
                                    cls_static.reg2023 = false;
                                    cls_static.reg2022 = false;
                                    cls_static.reg2021 = false;
                                    cls_static.reg2020 = false;
                                    cls_static.reg2019 = false;
                                    cls_static.reg2018 = false;
                                    cls_static.reg2017 = false;
                                    cls_static.reg2016 = false;
                                    cls_static.reg2015 = false;
                                    cls_static.reg2014 = false;
                                    if (remain1 == 2026) cls_static.reg2026 = true;
                                    else if (remain1 == 2025) cls_static.reg2025 = true;
                                    else if (remain1 == 2024) cls_static.reg2024 = true;
                                    else if (remain1 == 2023) cls_static.reg2023 = true;
                                    else if (remain1 == 2022) cls_static.reg2022 = true;
                                    else if (remain1 == 2021) cls_static.reg2021 = true;
                                    else if (remain1 == 2020) cls_static.reg2020 = true;
                                    else if (remain1 == 2019) cls_static.reg2019 = true;
                                    else if (remain1 == 2018) cls_static.reg2018 = true;
                                    else if (remain1 == 2017) cls_static.reg2017 = true;
                                    else if (remain1 == 2016) cls_static.reg2016 = true;
                                    else if (remain1 == 2015) cls_static.reg2015 = true;
                                    else if (remain1 == 2014) cls_static.reg2014 = true;
                                    Application.EnableVisualStyles();
                                    try
                                    {
                                        Application.SetCompatibleTextRenderingDefault(false);
                                    }
                                    catch
                                    {

                                    }
                                    Application.Run(new Form2());

                                }




                    }





                }
            }
            else
            {
                // Any of these five ini files means a registration was saved earlier, so the
                // offline check is used instead of online activation.
                if (File.Exists(Application.StartupPath + "\\Settings\\RegDefault.ini") || File.Exists(Application.StartupPath + "\\Settings\\RegDefault2015.ini") || File.Exists(Application.StartupPath + "\\Settings\\RegDefault2016.ini") || File.Exists(Application.StartupPath + "\\Settings\\RegDefault2017.ini") || File.Exists(Application.StartupPath + "\\Settings\\RegDefault2018.ini"))
                {
                    // If CheckRegistration fails, the online activation branch below runs.
                    if (cls_static.CheckRegistration())
                    {
                        double yearKey = 0;
                        

                        yearKey = cls_static.GetYear(cls_static.cdkeyFull, cls_static.regid);


                        cls_static.WriteLog("TDS KEY Fyear = " + yearKey);
                        // A year above 2000 means the key holds a year. This path deletes the
                        // offline time file ADP_F.dll and sets the single matching year flag. It
                        // is skipped when reg2026 is already on.
                        if (yearKey > 2000 && !cls_static.reg2026)
                        {

                            if (File.Exists(Application.StartupPath + "\\Settings\\ADP_F.dll"))
                            {
                                try
                                {
                                    File.Delete(Application.StartupPath + "\\Settings\\ADP_F.dll");
                                }
                                catch
                                {


                                }
                            }
                            cls_static.reg2026 = false;
                            cls_static.reg2025 = false;
                            cls_static.reg2024 = false;
                            cls_static.reg2023 = false;
                            cls_static.reg2022 = false;
                            cls_static.reg2021 = false;
                            cls_static.reg2020 = false;
                            cls_static.reg2019 = false;
                            cls_static.reg2018 = false;
                            cls_static.reg2017 = false;
                            cls_static.reg2016 = false;
                            cls_static.reg2015 = false;
                            cls_static.reg2014 = false;

                            if (yearKey == 2026) cls_static.reg2026 = true;
                            else if (yearKey == 2025) cls_static.reg2025 = true;
                            else if (yearKey == 2024) cls_static.reg2024 = true;
                            else if (yearKey == 2023) cls_static.reg2023 = true;
                            else if (yearKey == 2022) cls_static.reg2022 = true;
                            else if (yearKey == 2021) cls_static.reg2021 = true;
                            else if (yearKey == 2020) cls_static.reg2020 = true;
                            else if (yearKey == 2019) cls_static.reg2019 = true;
                            else if (yearKey == 2018) cls_static.reg2018 = true;
                            else if (yearKey == 2017) cls_static.reg2017 = true;
                            else if (yearKey == 2016) cls_static.reg2016 = true;
                            else if (yearKey == 2015) cls_static.reg2015 = true;
                            else if (yearKey == 2014) cls_static.reg2014 = true;
                        }
                        else
                        {
                            // Without a year, ADP_F.dll holds an encrypted counter decrypted with
                            // the last 8 characters of regid. TryParse sets tm to 0 when the text
                            // does not parse, and tm keeps its earlier value when the file is
                            // missing.
                            if (File.Exists(Application.StartupPath + "\\Settings\\ADP_F.dll"))
                            {
                                double.TryParse(EncriptDecript.Decrypt(File.ReadAllText(Application.StartupPath + "\\Settings\\ADP_F.dll"), Microsoft.VisualBasic.Strings.Right(cls_static.regid, 8)), out cls_static.tm);
                            }

                            // A counter above 36000 shows the "Max allow time" message and calls
                            // Application.Exit. At or below it, MyTimer is started, and it is kept
                            // by no field after Main.
                            if (cls_static.tm > 36000)
                            {
                                MessageBox.Show("Max allow time without server connectivity exceeded." + Environment.NewLine + "Please contact vendor.", "WEB-ADP");
                                Application.Exit();
                            }
                            else
                            {

                                MyTimer mt = new MyTimer();

                                mt.StartTimer();
                            }

                        }
                        // Form2 opens after both the year path and the counter path.
                        Application.EnableVisualStyles();
                        try
                        {
                            Application.SetCompatibleTextRenderingDefault(false);
                        }
                        catch
                        {

                        }

                        Application.Run(new Form2());

                    }
                    else
                    {

                        //Online Activation check
                        cls_static.WriteLog("Activating online");
                        // Online activation: a SOAP client is built with a header carrying the
                        // service user name and password.
                        WindowsApplication1.brasatia.AuthHeader authHeadder = new WindowsApplication1.brasatia.AuthHeader();
                        authHeadder.UserName = "<SERVICE_USER>";
                        authHeadder.Password = "<SERVICE_PASSWORD>";

                        WindowsApplication1.brasatia.Service1 s = new WindowsApplication1.brasatia.Service1();
                        // Turning off Expect100Continue makes the POST send its body at once
                        // instead of first waiting for an HTTP 100 Continue reply.
                        System.Net.ServicePointManager.Expect100Continue = false;
                        s.AuthHeaderValue = authHeadder;
                        string[] adpuser = { "<HASH_KEY>" };
                        string regid = "";
                        cls_static.WriteLog("Activating online Service Initialize");
                        try
                        {
                            Application.EnableVisualStyles();
                            try
                            {
                                Application.SetCompatibleTextRenderingDefault(false);
                            }
                            catch
                            {

                            }
                            // The wait form is shown before the call that may block, and nothing
                            // here closes it.
                            frm_wait fm = new frm_wait();

                            fm.Show();
                            ExtExpress.BasicAuth ba = new ExtExpress.BasicAuth(adpuser);
                            // This regid is kept in a local; if it is blank, the service is not
                            // called, result stays empty, and the flow ends at the registration
                            // form.
                            regid = ba.getHashType();

                            cls_static.WriteLog("Activating online regid=" + regid);
                            string result = "";
                            // The request is the CD key and regid joined by "@" and encrypted with
                            // a fixed key; the reply is decrypted with the same key.
                            if (regid.Trim().Length > 0) result = s.CheckSrvNew(cls_static.Encrypt(cls_static.cdkey + "@" + regid, "<ENCRYPTION_KEY>"));
                            cls_static.WriteLog("Activating online result=" + result);
                            string result1 = cls_static.Decrypt(result, "<ENCRYPTION_KEY>");
                            cls_static.WriteLog("Activating online result=" + result1);
                            // A reply containing "-" counts as success: the part before "@" (KKK)
                            // is split on "-" to give SSS, and the part after (GGG) is saved.
                            // Example: "705000-11-22@X" gives SSS[0] = 705000 and GGG = "X". Any
                            // other reply clears regid so the registration form opens.
                            if (result1.Contains("-"))
                            {
                                string[] result2 = result1.Split('@');
                                string KKK = result2[0];
                                string[] SSS = KKK.Split('-');
                                string GGG = result2[1];

                                string inipath = "";

                                // Settings is created before the ini file is written into it.
                                if (!Directory.Exists(Application.StartupPath + "\\Settings")) Directory.CreateDirectory(Application.StartupPath + "\\Settings");



                                // SSS[0] picks the ini file by range: [700000, 706050)
                                // RegDefault.ini, [706050, 712500) 2015, [712500, 719050) 2016,
                                // [719050, 726125) 2017, and anything else, including values below
                                // 700000, RegDefault2018.ini. Example: 713000 picks
                                // RegDefault2016.ini.
                                if (Convert.ToDouble(SSS[0]) >= 700000 && Convert.ToDouble(SSS[0]) < 706050) inipath = Application.StartupPath + "\\Settings\\RegDefault.ini";
                                else if (Convert.ToDouble(SSS[0]) >= 706050 && Convert.ToDouble(SSS[0]) < 712500) inipath = Application.StartupPath + "\\Settings\\RegDefault2015.ini";
                                else if (Convert.ToDouble(SSS[0]) >= 712500 && Convert.ToDouble(SSS[0]) < 719050) inipath = Application.StartupPath + "\\Settings\\RegDefault2016.ini";
                                else if (Convert.ToDouble(SSS[0]) >= 719050 && Convert.ToDouble(SSS[0]) < 726125) inipath = Application.StartupPath + "\\Settings\\RegDefault2017.ini";
                                else inipath = Application.StartupPath + "\\Settings\\RegDefault2018.ini";


                                // An existing file is deleted first; if that fails, WriteAllText
                                // below still overwrites it.
                                if (File.Exists(inipath))
                                {
                                    try
                                    {
                                        File.Delete(inipath);
                                    }
                                    catch
                                    {

                                    }

                                }
                                cls_static.WriteLog("Activating online INIFileName=" + inipath);
                                // The ini gets three lines: KKK, three random numbers joined by
                                // "-" (each from 152948 up to but not including 301432, since Next
                                // excludes its upper bound), then GGG.
                                Random g = new Random();
                                string fCreatorInfo = null;
                                fCreatorInfo = KKK + Environment.NewLine;
                                fCreatorInfo = fCreatorInfo + g.Next(152948, 301432) + "-" + g.Next(152948, 301432) + "-" + g.Next(152948, 301432) + Environment.NewLine;
                                fCreatorInfo = fCreatorInfo + GGG + Environment.NewLine;
                                File.WriteAllText(inipath, fCreatorInfo);



                                // TDSTYPE.ini is read with its newlines removed and trimmed; only
                                // the exact text "MULTIUSER" takes the server branch.
                                string Machinetype = "";

                                System.Xml.XmlDocument xmld = null;

                                if (Directory.Exists(Application.StartupPath + "\\Settings"))
                                {
                                    if (File.Exists(Application.StartupPath + "\\Settings\\TDSTYPE.ini"))
                                    {
                                        Machinetype = File.ReadAllText(Application.StartupPath + "\\Settings\\TDSTYPE.ini");
                                        Machinetype = Machinetype.Replace(Environment.NewLine, "").Trim();
                                    }
                                }
                                cls_static.WriteLog("Activating online TDSTYPE=" + Machinetype);
                                if (Machinetype == "MULTIUSER")
                                {
                                    if (Directory.Exists(Application.StartupPath + "\\Config"))
                                    {
                                        if (File.Exists(Application.StartupPath + "\\Config\\config.xml"))
                                        {
                                            xmld = new System.Xml.XmlDocument();
                                            xmld.Load(Application.StartupPath + "\\Config\\config.xml");
                                            // Item(0) is null when config.xml has no ServerName
                                            // element, and reading InnerText then throws into the
                                            // catch at the end of this activation block.
                                            System.Xml.XmlNodeList nodelist = xmld.GetElementsByTagName("ServerName");
                                            string pcname = nodelist.Item(0).InnerText;

                                            // The result of the active-user update is not acted on
                                            // here.
                                            if (cls_static.UpdateTableActivUser(pcname))
                                            {

                                            }
                                            cls_static.IsTdsServerRunning();
                                            // In multi-user mode no year flag is set: only the
                                            // marker file is made, ExpressDisk.Dll for the first
                                            // range and FExpress.Dll for all others.
                                            if (Convert.ToDouble(SSS[0]) >= 700000 && Convert.ToDouble(SSS[0]) < 706050)
                                            {
                                                if (!File.Exists(Application.StartupPath + "\\ExpressDisk.Dll")) File.Create(Application.StartupPath + "\\ExpressDisk.Dll");
                                            }
                                            else
                                            {
                                                if (!File.Exists(Application.StartupPath + "\\FExpress.Dll")) File.Create(Application.StartupPath + "\\FExpress.Dll");
                                            }
                                        }
                                    }
                                }
                                else
                                {

                                    // In single-user mode the marker file is made and the flag for
                                    // the range is set: 2014 for the first range, 2015, 2016, and
                                    // 2017 for everything else. GetYear below can replace that
                                    // choice.
                                    if (Convert.ToDouble(SSS[0]) >= 700000 && Convert.ToDouble(SSS[0]) < 706050)
                                    {
                                        if (!File.Exists(Application.StartupPath + "\\ExpressDisk.Dll")) File.Create(Application.StartupPath + "\\ExpressDisk.Dll");
                                        cls_static.reg2014 = true;
                                        cls_static.reg2015 = false;
                                    }
                                    else if (Convert.ToDouble(SSS[0]) >= 706050 && Convert.ToDouble(SSS[0]) < 712500)
                                    {
                                        if (!File.Exists(Application.StartupPath + "\\FExpress.Dll")) File.Create(Application.StartupPath + "\\FExpress.Dll");
                                        cls_static.reg2014 = false;
                                        cls_static.reg2015 = true;
                                    }
                                    else if (Convert.ToDouble(SSS[0]) >= 712500 && Convert.ToDouble(SSS[0]) < 719050)
                                    {
                                        if (!File.Exists(Application.StartupPath + "\\FExpress.Dll")) File.Create(Application.StartupPath + "\\FExpress.Dll");
                                        cls_static.reg2014 = false;
                                        cls_static.reg2015 = false;
                                        cls_static.reg2016 = true;
                                    }
                                    else
                                    {
                                        if (!File.Exists(Application.StartupPath + "\\FExpress.Dll")) File.Create(Application.StartupPath + "\\FExpress.Dll");
                                        cls_static.reg2014 = false;
                                        cls_static.reg2015 = false;
                                        cls_static.reg2016 = false;
                                        cls_static.reg2017 = true;
                                    }


                                    // The year from GetYear overrides the range-based flags when
                                    // it is above 2000; otherwise the ADP_F.dll counter check runs
                                    // as in the offline branch.
                                    double yearKey = 0;
                                    cls_static.WriteLog("CD KEY = ***, cls_static.regid = " + cls_static.regid);
                                    yearKey = cls_static.GetYear(cls_static.cdkeyFull, cls_static.regid);


                                    cls_static.WriteLog("TDS KEY Fyear = " + yearKey);
                                   
                                        // Unlike the offline branch, the reg2026 flag is not
                                        // tested here, so a year above 2000 always resets the
                                        // flags.
                                        if (yearKey > 2000)
                                        {
                                            if (File.Exists(Application.StartupPath + "\\Settings\\ADP_F.dll"))
                                            {
                                                try
                                                {
                                                    File.Delete(Application.StartupPath + "\\Settings\\ADP_F.dll");
                                                }
                                                catch
                                                {


                                                }
                                            }
                                            cls_static.reg2026 = false;
                                            cls_static.reg2025 = false;
                                            cls_static.reg2024 = false;
                                            cls_static.reg2023 = false;
                                            cls_static.reg2022 = false;
                                            cls_static.reg2021 = false;
                                            cls_static.reg2020 = false;
                                            cls_static.reg2019 = false;
                                            cls_static.reg2018 = false;
                                            cls_static.reg2017 = false;
                                            cls_static.reg2016 = false;
                                            cls_static.reg2015 = false;
                                            cls_static.reg2014 = false;

                                            if (yearKey == 2026) cls_static.reg2026 = true;
                                            else if (yearKey == 2025) cls_static.reg2025 = true;
                                            else if (yearKey == 2024) cls_static.reg2024 = true;
                                            else if (yearKey == 2023) cls_static.reg2023 = true;
                                            else if (yearKey == 2022) cls_static.reg2022 = true;
                                            else if (yearKey == 2021) cls_static.reg2021 = true;
                                            else if (yearKey == 2020) cls_static.reg2020 = true;
                                            else if (yearKey == 2019) cls_static.reg2019 = true;
                                            else if (yearKey == 2018) cls_static.reg2018 = true;
                                            else if (yearKey == 2017) cls_static.reg2017 = true;
                                            else if (yearKey == 2016) cls_static.reg2016 = true;
                                            else if (yearKey == 2015) cls_static.reg2015 = true;
                                            else if (yearKey == 2014) cls_static.reg2014 = true;
                                        }
                                        else
                                        {
                                            if (File.Exists(Application.StartupPath + "\\Settings\\ADP_F.dll"))
                                            {
                                                double.TryParse(EncriptDecript.Decrypt(File.ReadAllText(Application.StartupPath + "\\Settings\\ADP_F.dll"), Microsoft.VisualBasic.Strings.Right(cls_static.regid, 8)), out cls_static.tm);
                                            }

                                            if (cls_static.tm >36000)
                                            {
                                                MessageBox.Show("Max allow time without server connectivity exceeded." + Environment.NewLine + "Please contact vendor.", "WEB-ADP");
                                                Application.Exit();
                                            }
                                            else
                                            {

                                                MyTimer mt = new MyTimer();

                                                mt.StartTimer();
                                            }

                                        }

                                    }

                                    // Form2 opens after both the multi-user and the single-user
                                    // setup. Clearing regid once it closes makes the check below
                                    // then open frm_TDSRegister.
                                    Application.Run(new Form2());
                                    regid = "";

                                }
                            else
                                {
                                    regid = "";
                                }
                        }
                        catch (Exception ex)
                        {
                            cls_static.WriteLog("Exception = " + ex.Message.ToString());

                        }
                        // An empty regid comes from a blank hash, a reply without "-", or the
                        // Form2 run above, and leads to the activation form.
                        if (regid == "")
                        {
                            Application.EnableVisualStyles();
                            try
                            {
                                Application.SetCompatibleTextRenderingDefault(false);
                            }
                            catch
                            {

                            }
                            Application.Run(new frm_TDSRegister());

                        }

                    }
                    
                }
                else
                {
                    // No saved ini files and no arguments: the first-time registration path.
                    cls_static.WriteLog("Step 2");
                    // auto_run_stop.txt is a one-time stop signal: it is deleted and the process
                    // exits with code -1. If deleting it fails, the error is logged and
                    // frm_register opens as usual.
                    if (File.Exists(Application.StartupPath + "\\auto_run_stop.txt"))
                    {
                        try
                        {
                            cls_static.WriteLog("auto_run_stop.txt found");

                            File.Delete(Application.StartupPath + "\\auto_run_stop.txt");
                            Environment.Exit(-1);
                            return;
                        }
                        catch(Exception ex)
                        {
                            cls_static.WriteLog("auto_run_stop.txt Error:" + ex.Message);

                        }

                    }
                    Application.EnableVisualStyles();
                    try
                    {
                        Application.SetCompatibleTextRenderingDefault(false);
                    }
                    catch
                    {

                    }
                    Application.Run(new frm_register());

                }
            }
        }
    }
}
