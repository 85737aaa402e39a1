/*
 * Checks how the setup finds MindManager installs. Each test writes a type library key under HKLM
 * whose win32 default value points at a small compiled exe with a chosen file version. It then
 * calls the private Program.Detect by reflection and checks the hosts it returns or the list
 * SetupForm shows. The constructor and Dispose both delete the whole type library key, so a test
 * starts and ends without registrations, and each instance works in its own temporary folder.
 */
using Microsoft.CSharp;
using Microsoft.Win32;
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace WordXUnifiedSetup.Tests {
  // The setup finds MindManager through its type library key and lists it.
  public class DetectTests : IDisposable {
    const string TypeLib = @"SOFTWARE\Classes\TypeLib\{1E1D4AF9-6640-49C1-A33B-8CE8B47C9785}";
    /// <summary>
    /// A new GUID per test instance keeps the exes of different tests in separate folders.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "wx-detect-" + Guid.NewGuid().ToString("N"));

    public DetectTests() { Directory.CreateDirectory(dir); Registry.LocalMachine.DeleteSubKeyTree(TypeLib, false); }
    public void Dispose() { Registry.LocalMachine.DeleteSubKeyTree(TypeLib, false); try { Directory.Delete(dir, true); } catch { } }

    // A small .NET exe named MindManager.exe reporting the given file version.
    internal static string MakeHost(string folder, string version) {
      // CodeDom compiles the source at run time, and the AssemblyFileVersion attribute becomes the
      // exe's file version, the value the tests expect to come back as the host version; the
      // assertion stops the test if compilation reported errors.
      Directory.CreateDirectory(folder);
      string exe = Path.Combine(folder, "MindManager.exe");
      var options = new CompilerParameters { GenerateExecutable = true, OutputAssembly = exe };
      var result = new CSharpCodeProvider().CompileAssemblyFromSource(options,
        "[assembly: System.Reflection.AssemblyFileVersion(\"" + version + "\")] class P { static void Main() { } }");
      Assert.False(result.Errors.HasErrors);
      return exe;
    }

    /// <summary>
    /// The version key is hexadecimal, as type library keys are: "17.0" is 23, "18.0" is 24 and
    /// "1A.0" is 26, which is why the tests pair "18.0" with a 24.x exe.
    /// </summary>
    static void Register(string hexVersion, string path) {
      using (var k = Registry.LocalMachine.CreateSubKey(TypeLib + "\\" + hexVersion + @"\0\win32")) k.SetValue(null, path);
    }

    static List<Host> Detect() {
      // Detect is non-public and static, so it is reached by reflection; the cast expects it to
      // return a List<Host>.
      return (List<Host>)typeof(Program).GetMethod("Detect", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);
    }

    [Fact]
    public void DetectedHostIsListedCheckedWithVersionAndArchitecture() {
      string exe = MakeHost(dir, "24.1.0.0");
      Register("18.0", exe);
      using (var form = new SetupForm(Detect())) {
        var list = Find<CheckedListBox>(form);
        Assert.Equal(new[] { "MindManager 24 — 32-bit" }, ToStrings(list.Items));
        Assert.Equal(1, list.CheckedItems.Count);
        Assert.Equal(Path.GetFullPath(exe), ((Host)list.Items[0]).Path);
      }
    }

    [Fact]
    public void ExeReportingAnotherMajorVersionIsIgnored() {
      // Key "18.0" means 24 while the exe reports 25, so the mismatch leaves nothing detected.
      Register("18.0", MakeHost(dir, "25.0.0.0"));
      Assert.Empty(Detect());
    }

    [Fact]
    public void ExeUpToThreeFoldersAboveTheRegisteredPathIsAccepted() {
      MakeHost(dir, "26.0.0.0");
      // The exe sits in dir, three folders above dir/a/b/c, so it is found; from dir/a/b/c/d it is
      // four folders up and is not.
      Register("1A.0", Path.Combine(dir, "a", "b", "c"));
      Assert.Equal(26, Assert.Single(Detect()).Version);
      // The first registration is cleared so that only the deeper path is seen in the second half.
      Registry.LocalMachine.DeleteSubKeyTree(TypeLib, false);
      Register("1A.0", Path.Combine(dir, "a", "b", "c", "d"));
      Assert.Empty(Detect());
    }

    [Fact]
    public void OneInstallSeenInBothRegistryViewsGivesOneEntry() {
      string exe = MakeHost(dir, "23.0.0.0");
      // On 64-bit Windows the 32- and 64-bit views are separate keys, so the same exe is
      // registered twice and Detect must merge it into one host.
      foreach (var view in new[] { RegistryView.Registry32, RegistryView.Registry64 })
        using (var root = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view))
        using (var k = root.CreateSubKey(TypeLib + @"\17.0\0\win32")) k.SetValue(null, exe);
      Assert.Single(Detect());
    }

    static T Find<T>(Control parent) where T : Control {
      // Only direct children of parent are searched, and null comes back when none is of type T.
      foreach (Control c in parent.Controls) if (c is T) return (T)c;
      return null;
    }

    static string[] ToStrings(System.Collections.IList items) {
      var r = new List<string>();
      foreach (var x in items) r.Add(x.ToString());
      return r.ToArray();
    }
  }
}
