using System;
using System.IO;
using System.Reflection;

namespace IdentifyFramework
{
    class Program
    {
        static void Main(string[] args)
        {
            bool is45 = false;
            // Takes the drive root from the system directory, e.g. "C:\Windows\system32" gives
            // "C:\", then appends the fixed framework folder path. Mono on Linux has no system
            // directory: there the root of the program's own path ("/") stands for the drive.
            string frameworkDir = (Environment.SystemDirectory != "" ? Environment.SystemDirectory.Substring(0, 3) : Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory)) + @"Windows\Microsoft.NET\Framework";
            string[] directories = Directory.GetDirectories(frameworkDir);
            foreach (string d in directories)
            {
                if (d.Contains("v4"))
                {
                    string dllname = d + @"\System.Web.dll";
                    if (!File.Exists(dllname))
                    {
                        break;
                    }
                    Assembly webasm = Assembly.LoadFile(dllname);
                    foreach (Type t in webasm.GetTypes())
                    {
                        // Finding ModelBinderDictionary in System.Web marks the 4.5 update; its
                        // absence means plain 4.0.
                        if(t.Name.Contains("ModelBinderDictionary"))
                        {
                            is45 = true;
                            break;
                        }
                    }
                    // Only the first folder whose name contains "v4" is examined; a missing
                    // System.Web.dll there also ends the search, so the result is "0".
                    break; //v4.0 some version
                }
            }

            //No ModelBinderDictionary means this is v4.0.30319 framework
            if(is45)
            {
                Console.Write("4.5");
                WriteOutput("4.5");
                return;
            }

            //v4.0.30319
            Console.Write("0");
            WriteOutput("0");
        }

        private static void WriteOutput(string Outstr)
        {
            try
            {
                // The false argument overwrites any earlier result, and all write failures are
                // swallowed, so the console output may be the only result.
                StreamWriter stmw = new StreamWriter(AppDomain.CurrentDomain.BaseDirectory + "fvout.txt", false);
                stmw.Write(Outstr);
                stmw.Flush();
                stmw.Close();
                stmw.Dispose();
            }
            catch{}
        }

    }
}
