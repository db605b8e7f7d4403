using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using Xunit;

public class InstallerChoiceTests
{
    // Runs the program under Mono in a temp folder laid out as it expects, with the logging
    // stand-ins from stubs/DPInstxxSelector as installers. Here (Linux kernel >= 6.1, 64-bit Mono)
    // it must pick Win7_8_81\dpinst-amd64.exe. pnputil is not asserted: Mono's
    // Environment.SystemDirectory is "", so the program looks for /pnputil.exe.
    [Fact]
    public void StartsAmd64DpinstWithSilentArguments()
    {
        string stubs = Path.Combine(Path.GetDirectoryName(SourceFile()), "..", "..", "stubs", "DPInstxxSelector");
        string dir = Path.Combine(Path.GetTempPath(), "dpinst-test-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(dir, "Microchip", "not"));
        File.WriteAllText(Path.Combine(dir, "Microchip", "not", "mchpcdc.inf"), "");
        foreach (var sub in new[] { "Win7_8_81/dpinst-amd64.exe", "Win7_8_81/dpinst-x86.exe", "XP_Vista/dpinstx64.exe", "XP_Vista/dpinstx86.exe" })
        {
            Directory.CreateDirectory(Path.Combine(dir, Path.GetDirectoryName(sub)));
            File.Copy(Path.Combine(stubs, Path.GetFileName(sub)), Path.Combine(dir, sub)); // keeps the exec bit
        }
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DPInstxxSelector.exe"), Path.Combine(dir, "DPInstxxSelector.exe"));
        string log = Path.Combine(dir, "stand-ins.log");

        var psi = new ProcessStartInfo("mono", "DPInstxxSelector.exe") { WorkingDirectory = dir, UseShellExecute = false };
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        psi.EnvironmentVariables["DPINST_STUB_LOG"] = log;
        using (var p = Process.Start(psi)) Assert.True(p.WaitForExit(30000), "program did not exit");

        // The installers are started without waiting, so poll the log briefly.
        for (int i = 0; i < 100 && !File.Exists(log); i++) Thread.Sleep(100);
        Thread.Sleep(300); // let the line (and any other stand-in's) be written
        string[] lines = File.ReadAllLines(log);

        Assert.Equal(new[] { "dpinst-amd64.exe /s /se" }, lines.Where(l => l.StartsWith("dpinst")).ToArray());
        Directory.Delete(dir, true);
    }

    static string SourceFile([CallerFilePath] string path = "") => path;
}
