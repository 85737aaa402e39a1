/*
 * Runs Program.Install and the /uninstall entry point against a fake msiexec found through PATH,
 * then checks the registry keys and files the setup leaves. The constructor walks up from the test
 * assembly's folder to the first folder holding stubs/msiexec, puts it first on PATH and points
 * MSIEXEC_PROGRAMFILES at a per-test temporary folder, so installDir falls under that folder.
 * Dispose puts the stub path back, runs Install with no hosts for both architectures to remove
 * what a test installed, then restores the original PATH. Test parallelization is off for the
 * whole assembly, so these process-wide PATH changes do not overlap between tests.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

// Windows Forms under Mono crashes when two test classes draw forms at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WordXUnifiedSetup.Tests {
  // Install and uninstall, with the msiexec stand-in (stubs/msiexec) on PATH. Its ProgramFiles root is a
  // temporary folder; registry and per-user files are the temporary ones build-and-test.sh gives the tests.
  public class InstallTests : IDisposable {
    const string X86 = "{AFBD703D-B3F0-4A1B-8DA9-9FDD776686D5}";
    const string AddIns = @"SOFTWARE\Mindjet\MindManager\";
    readonly string dir = Path.Combine(Path.GetTempPath(), "wx-install-" + Guid.NewGuid().ToString("N"));
    /// <summary>
    /// path keeps the PATH of the test process so Dispose can restore it; stubPath is that PATH
    /// with the stub folder in front.
    /// </summary>
    readonly string path = Environment.GetEnvironmentVariable("PATH"), stubPath;
    readonly string installDir, resourceDir;

    public InstallTests() {
      string repo = Path.GetDirectoryName(typeof(InstallTests).Assembly.Location);
      while (!Directory.Exists(Path.Combine(repo, "stubs", "msiexec"))) repo = Path.GetDirectoryName(repo);
      // ':' is the PATH separator on Unix, where these tests run under Mono.
      stubPath = Path.Combine(repo, "stubs", "msiexec") + ":" + path;
      Environment.SetEnvironmentVariable("PATH", stubPath);
      Environment.SetEnvironmentVariable("MSIEXEC_PROGRAMFILES", dir);
      installDir = Path.Combine(dir, "Contoso Tools", "WordX2");
      // resourceDir lies in per-user local data, outside dir, so the Directory.Delete in Dispose
      // does not reach it; it is left to the Install calls made in Dispose.
      resourceDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Contoso Tools", "WordX2");
    }

    public void Dispose() {
      // A test may have put a failing msiexec ahead on PATH, so the stub path is set again before
      // cleaning up.
      Environment.SetEnvironmentVariable("PATH", stubPath);
      // Install with an empty host list removes that architecture's product, as
      // RemovingAProductThatIsNotInstalledIsSuccess and UncheckedVersionsLoseTheirKey show.
      foreach (var arch in new[] { "x86", "x64" }) Program.Install(arch, new Host[0]);
      Environment.SetEnvironmentVariable("PATH", path);
      try { Directory.Delete(dir, true); } catch { }
    }

    static Host[] Hosts(params int[] versions) {
      var list = new List<Host>();
      // Every host is x86 with the same exe name; the tests vary only the version, which picks the
      // add-in key, e.g. 26 writes under MindManager\26\AddIns.
      foreach (int v in versions) list.Add(new Host { Version = v, Arch = "x86", Path = "MindManager.exe" });
      return list.ToArray();
    }

    static RegistryKey Key(string path) { return Registry.LocalMachine.OpenSubKey(path); }

    [Fact]
    public void InstallPutsTheAddInInPlaceAndRegistersIt() {
      // Install returns 0 on success, the same value checked by every other test that installs.
      Assert.Equal(0, Program.Install("x86", Hosts(26)));
      using (var k = Key(AddIns + @"26\AddIns\WordX2.Connect")) {
        Assert.Equal(2, k.GetValue("LoadBehavior"));
        Assert.Equal("WordX 4", k.GetValue("FriendlyName"));
        Assert.Equal("Extended MS Word export for MindManager", k.GetValue("Description"));
      }
      Assert.True(File.Exists(Path.Combine(installDir, "WordX2.dll")));
      Assert.True(File.Exists(Path.Combine(installDir, "Images", "W_Green_32.png")));
      Assert.True(File.Exists(Path.Combine(resourceDir, "WordX2 Templates", "Normal (Word 2010).dotx")));
      Assert.True(File.Exists(Path.Combine(resourceDir, "Images", "P1.png")));
      using (var k = Registry.ClassesRoot.OpenSubKey(@"WordX2.Connect\CLSID")) Assert.Equal("{5DC77FC5-C609-42DD-9B44-21B85029CAE3}", k.GetValue(null));
      using (var k = Registry.ClassesRoot.OpenSubKey(@"CLSID\{5DC77FC5-C609-42DD-9B44-21B85029CAE3}\InprocServer32"))
        Assert.Equal("file:///" + installDir + "/WordX2.dll", k.GetValue("CodeBase"));
      // The setup keeps a copy of itself in common application data, and the uninstall entry runs
      // that copy with the same "/uninstall x86" arguments that the next test passes to Main.
      string copy = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BrimeVia", "WordX2", "WordX_Setup.exe");
      Assert.True(File.Exists(copy));
      using (var k = Key(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + X86)) {
        Assert.Equal("WordX 4", k.GetValue("DisplayName"));
        Assert.Equal("\"" + copy + "\" /uninstall x86", k.GetValue("UninstallString"));
      }
    }

    [Fact]
    public void UninstallModeRemovesTheAddInKeysAndFiles() {
      Assert.Equal(0, Program.Install("x86", Hosts(24, 26)));
      // Main is non-public and static; it gets the arguments the UninstallString passes, and both
      // registered versions, 24 and 26, must lose their keys.
      typeof(Program).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { new[] { "/uninstall", "x86" } });
      Assert.Null(Key(AddIns + @"24\AddIns\WordX2.Connect"));
      Assert.Null(Key(AddIns + @"26\AddIns\WordX2.Connect"));
      Assert.Null(Key(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + X86));
      Assert.Null(Registry.ClassesRoot.OpenSubKey("WordX2.Connect"));
      Assert.False(Directory.Exists(installDir));
      Assert.False(Directory.Exists(resourceDir));
    }

    [Fact]
    public void UncheckedVersionsLoseTheirKey() {
      Assert.Equal(0, Program.Install("x86", Hosts(23, 26)));
      // The second run lists only 26, so the key written for 23 by the first run is removed.
      Assert.Equal(0, Program.Install("x86", Hosts(26)));
      Assert.Null(Key(AddIns + @"23\AddIns\WordX2.Connect"));
      Assert.NotNull(Key(AddIns + @"26\AddIns\WordX2.Connect"));
    }

    [Fact]
    public void FailingInstallerCodeIsReturnedAndStopsTheLoop() {
      // An msiexec earlier on PATH that logs its call and fails as Windows Installer's 1603 does here (8-bit).
      string bin = Path.Combine(dir, "failing"), log = Path.Combine(dir, "calls.txt");
      Directory.CreateDirectory(bin);
      // The script logs its arguments one call per line and exits with 67, which is 1603 modulo
      // 256.
      File.WriteAllText(Path.Combine(bin, "msiexec.exe"), "#!/bin/sh\necho \"$*\" >> '" + log + "'\nexit 67\n");
      // Without the execute bit, the script would not be run as msiexec.exe.
      System.Diagnostics.Process.Start("chmod", "+x " + bin + "/msiexec.exe").WaitForExit();
      // The failing folder comes before the stub folder, so its msiexec is the one found.
      Environment.SetEnvironmentVariable("PATH", bin + ":" + stubPath);
      Assert.Equal(67, Program.Install("x86", Hosts(26)));
      string box = null;
      // The form runs the same install a second time through its private Run handler, which shows
      // an error box for the failure.
      using (var form = new SetupForm(new List<Host>(Hosts(26))))
      using (var timer = new Timer { Interval = 200 }) {
        // The error box runs its own message loop; this closes it once it is open.
        timer.Tick += (s, e) => { foreach (Form f in Application.OpenForms) if (f != form) { box = f.Text; f.Close(); break; } };
        // The timer is started before Run because the error box's modal loop blocks the call until
        // the box is closed.
        timer.Start();
        typeof(SetupForm).GetMethod("Run", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
      }
      Assert.Equal("WordX 4", box);
      // Each of the two runs logged one call, the removal of the x86 product, and nothing was
      // called after the failing one.
      Assert.Equal(new[] { "/x " + X86 + " /qn /norestart", "/x " + X86 + " /qn /norestart" }, File.ReadAllLines(log));
      // The failure came before any add-in key for 26 was written.
      Assert.Null(Key(AddIns + @"26\AddIns\WordX2.Connect"));
    }

    [Fact]
    public void RemovingAProductThatIsNotInstalledIsSuccess() {
      // The x64 product was never installed here, yet removing it counts as success and leaves no
      // uninstall entry.
      Assert.Equal(0, Program.Install("x64", new Host[0]));
      Assert.Null(Key(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{2F734E0C-1B78-4007-83C2-E180E9C9FB1F}"));
    }
  }
}
