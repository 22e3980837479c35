// Stand-in for host programs that can't run here: the Windows .NET Framework 4.5 offline
// installer that 020 runs, and (copied as PatchUpdater.exe or Liveupdate.exe) the updaters that 008
// and 019 run. It does nothing but note its arguments in <its name>.log beside itself and exit 0 as
// a finished run does.
using System;
using System.IO;

class Program
{
    static int Main(string[] args)
    {
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetEntryAssembly().Location) + ".log"), string.Join(" ", args) + Environment.NewLine);
        return 0;
    }
}
