using System;
using System.IO;
using System.Text;
using DalvaZa;
using Ionic.Zip;
using Xunit;

namespace DalvaZaTests
{
    /// <summary>
    /// The plugin class that the tests call by name, from the assembly that PluginZip packs.
    /// </summary>
    public class Greeter
    {
        public string Hello(string name)
        {
            return "Hello " + name;
        }
    }

    /// <summary>Runs PostActivity in a domain whose base folder ends with a separator, as a
    /// program's does (the test runner's lacks it).</summary>
    public class Host : MarshalByRefObject
    {
        public object Run(string dll, string cls, string product, string method, object[] args)
        {
            return new PostActivity(dll, cls, product).CallMethod(method, args);
        }

        /// <summary>
        /// Trimming and then appending leaves exactly one trailing '/'.
        /// </summary>
        public static readonly string Base = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/') + "/";

        public static Host Create()
        {
            AppDomainSetup setup = new AppDomainSetup();
            setup.ApplicationBase = Base;
            // Each call makes a new domain named with a Guid, so each run loads the plugin in a
            // domain of its own.
            AppDomain domain = AppDomain.CreateDomain("PostActivity" + Guid.NewGuid(), null, setup);
            // Host derives from MarshalByRefObject, so it is built inside the new domain and used
            // here through a proxy. Arguments and results cross between the two domains.
            return (Host)domain.CreateInstanceAndUnwrap(typeof(Host).Assembly.FullName, typeof(Host).FullName);
        }
    }

    public class PostActivityTests : IDisposable
    {
        private const string Product = "DalvaTestProduct";
        private const string Dll = "DalvaZaTests";
        private readonly string baseDir = Host.Base;
        private readonly string folder = Path.Combine(Path.GetTempPath(), "updatehost-" + Guid.NewGuid().ToString("N"));
        private readonly UpdateHost.Host host;

        /// <summary>Starts the update host stand-in (stubs/UpdateHost) on a port above 32767 and points
        /// the proxy setting beside the program at it.</summary>
        public PostActivityTests()
        {
            // Deleting the product folder removes any Version.ini and DLL an earlier test
            // installed, so each test starts with nothing installed.
            if (Directory.Exists(baseDir + Product)) Directory.Delete(baseDir + Product, true);
            Put("www.updates-main.example/LiveUpdate/CheckNet.xml", Encoding.ASCII.GetBytes("<ok/>"));
            int port = new Random().Next(40000, 60000);
            // A taken port throws HttpListenerException, and the loop then tries the next port
            // with a new host instead of reusing the failed one.
            for (host = new UpdateHost.Host(folder); ; port++, host = new UpdateHost.Host(folder))
                try { host.Start(port); break; } catch (System.Net.HttpListenerException) { }
            Directory.CreateDirectory(Path.Combine(baseDir, "Settings"));
            File.WriteAllText(Path.Combine(baseDir, "Settings", "proxySetting.xml"), "<root><name>127.0.0.1</name><port>" + port + "</port></root>");
        }

        public void Dispose()
        {
            host.Stop();
            File.Delete(Path.Combine(baseDir, "Settings", "proxySetting.xml"));
            Directory.Delete(folder, true);
        }

        private void Put(string hostAndPath, byte[] body)
        {
            string path = Path.Combine(folder, hostAndPath);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllBytes(path, body);
        }

        private byte[] PluginZip()
        {
            MemoryStream ms = new MemoryStream();
            using (ZipFile zip = new ZipFile())
            {
                // The assembly goes at the root of the zip under its own file name.
                zip.AddFile(typeof(Greeter).Assembly.Location, "");
                zip.Save(ms);
            }
            return ms.ToArray();
        }

        private void Publish(string updateHost, string version)
        {
            // Version.txt lies beside the zip, which is named after the DLL.
            string root = updateHost + "/liveupdate/BrasatiaPost/" + Product + "/";
            Put(root + "Version.txt", Encoding.ASCII.GetBytes(version));
            Put(root + Dll + ".zip", PluginZip());
        }

        [Fact]
        public void NewerVersionIsDownloadedLoadedAndCalled()
        {
            Publish("liveupdate.updates-main.example", "1.5");
            Assert.Equal("Hello A", Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "Hello", new object[] { "A" }));
            // The installed version is kept in Version.ini in the product folder.
            Assert.Equal("1.5", File.ReadAllText(baseDir + Product + "/Version.ini"));
            // A method the class lacks gives null, not an exception.
            Assert.Null(Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "NoSuchMethod", new object[0]));
        }

        [Fact]
        public void BackupHostServesWhenMainHostFails()
        {
            // Only the backup host has the product, so the call can succeed only by falling back
            // to it.
            Publish("liveupdate.updates-backup.example", "2");
            Assert.Equal("Hello C", Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "Hello", new object[] { "C" }));
            Assert.Contains("liveupdate.updates-backup.example/liveupdate/BrasatiaPost/" + Product + "/" + Dll + ".zip", host.Requests);
        }

        [Fact]
        public void SameVersionKeepsTheInstalledDll()
        {
            Publish("liveupdate.updates-main.example", "3");
            Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "Hello", new object[] { "B" });
            // Requests is cleared under its lock, because the host may add to it while running.
            lock (host.Requests) host.Requests.Clear();
            Assert.Equal("Hello B", Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "Hello", new object[] { "B" }));
            Assert.DoesNotContain("liveupdate.updates-main.example/liveupdate/BrasatiaPost/" + Product + "/" + Dll + ".zip", host.Requests);
        }

        [Fact]
        public void IncompleteZipKeepsTheInstalledDllAndVersion()
        {
            Publish("liveupdate.updates-main.example", "1");
            Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "Hello", new object[] { "D" });
            Publish("liveupdate.updates-main.example", "2");
            byte[] zip = PluginZip();
            // Half an archive cannot be read, while Version.txt already says 2.
            Array.Resize(ref zip, zip.Length / 2);
            Put("liveupdate.updates-main.example/liveupdate/BrasatiaPost/" + Product + "/" + Dll + ".zip", zip);
            Assert.Equal("Hello D", Host.Create().Run(Dll, "DalvaZaTests.Greeter", Product, "Hello", new object[] { "D" }));
            // The failed update leaves the recorded version at 1.
            Assert.Equal("1", File.ReadAllText(baseDir + Product + "/Version.ini"));
        }
    }
}
