/*
 * Runs IdentifyFramework.exe under mono against a framework tree at the drive root and checks the
 * version it reports. The constructor creates v2.0.50727 and v4.0.30319 folders. A test may save a
 * generated System.Web.dll into v4 holding one System.Web.ModelBinding type. Run starts the
 * program and requires its standard output to equal the fvout.txt it writes. Dispose removes the
 * v4 folder, or all of /Windows when it was not there before.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Reflection.Emit;
using Xunit;

namespace IdentifyFramework.Tests
{
    // Under Mono the program reads /Windows/Microsoft.NET/Framework (the root of its own drive),
    // so these tests lay out such a folder there and remove what they made.
    public class IdentifyFrameworkTests : IDisposable
    {
        private const string Framework = "/Windows/Microsoft.NET/Framework";
        /// <summary>
        /// A field initializer runs before the constructor body, so this records whether /Windows
        /// existed before this test made folders.
        /// </summary>
        private readonly bool hadWindows = Directory.Exists("/Windows");
        private static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;

        public IdentifyFrameworkTests()
        {
            Directory.CreateDirectory(Path.Combine(Framework, "v2.0.50727"));
            Directory.CreateDirectory(Path.Combine(Framework, "v4.0.30319"));
        }

        public void Dispose()
        {
            if (hadWindows) Directory.Delete(Path.Combine(Framework, "v4.0.30319"), true);
            else Directory.Delete("/Windows", true);
        }

        // Writes a System.Web.dll into the v4 folder that holds one type of the given name.
        private static void SystemWeb(string typeName)
        {
            var dir = Path.Combine(Framework, "v4.0.30319");
            var ab = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("SystemWeb" + typeName), AssemblyBuilderAccess.Save, dir);
            ab.DefineDynamicModule("System.Web.dll", "System.Web.dll").DefineType("System.Web.ModelBinding." + typeName, TypeAttributes.Public).CreateType();
            ab.Save("System.Web.dll");
        }

        private static string Run()
        {
            // Deleted first, so the comparison below cannot pass on a file left by an earlier run.
            File.Delete(Path.Combine(Bin, "fvout.txt"));
            var p = new Process();
            p.StartInfo.FileName = "mono";
            p.StartInfo.Arguments = Path.Combine(Bin, "IdentifyFramework.exe");
            p.StartInfo.UseShellExecute = false;
            p.StartInfo.RedirectStandardOutput = true;
            // MONO_IOMAP=all makes Mono match Windows-style paths regardless of case and
            // separator, so the program finds this folder.
            p.StartInfo.EnvironmentVariables["MONO_IOMAP"] = "all";
            p.Start();
            var output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            Assert.Equal(output, File.ReadAllText(Path.Combine(Bin, "fvout.txt")));
            return output;
        }

        [Fact]
        public void Reports45WhenSystemWebHoldsModelBinderDictionary()
        {
            SystemWeb("ModelBinderDictionary");
            Assert.Equal("4.5", Run());
        }

        [Fact]
        public void ReportsZeroForPlain40OrAMissingSystemWeb()
        {
            Assert.Equal("0", Run());
            SystemWeb("ModelBinder");
            Assert.Equal("0", Run());
        }
    }
}
