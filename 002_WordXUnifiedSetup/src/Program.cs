/*
 * Detects installed host versions 23 to 26 through type-library registry entries and installs or
 * removes the add-in MSI for each architecture. Main either runs a command-line removal or opens
 * SetupForm, which calls Install once per architecture. Install first removes the existing product
 * and reinstalls from an embedded MSI only for selected hosts. It then writes per-version add-in
 * keys in the matching registry view and registers a copy of this executable as the uninstaller,
 * which re-enters Main with /uninstall.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace WordXUnifiedSetup {
  internal static class Program {
    const string TypeLib = @"SOFTWARE\Classes\TypeLib\{1E1D4AF9-6640-49C1-A33B-8CE8B47C9785}";
    /// <summary>
    /// With /uninstall and an architecture, only removal runs and no setup form opens; a third
    /// argument /quiet (the registered quiet command) runs it without any window.
    /// </summary>
    [STAThread] static void Main(string[] args){ if(args.Length>=2 && args[0].Equals("/uninstall",StringComparison.OrdinalIgnoreCase)){ Uninstall(args[1], args.Length>=3 && args[2].Equals("/quiet",StringComparison.OrdinalIgnoreCase)); return; } Application.EnableVisualStyles(); var hosts=Detect(); if(hosts.Count==0){MessageBox.Show("MindManager 23, 24, 25 or 26 was not detected.","WordX 4",MessageBoxButtons.OK,MessageBoxIcon.Warning);return;} Application.Run(new SetupForm(hosts));}
    /// <summary>
    /// The architecture comes from the executable header, not from the win32/win64 leaf, and
    /// unreadable files are dropped. The same version and path seen through both registry views is
    /// kept once.
    /// </summary>
    static List<Host> Detect(){var list=new List<Host>();foreach(RegistryView view in new[]{RegistryView.Registry32,RegistryView.Registry64})foreach(int v in new[]{23,24,25,26})foreach(string leaf in new[]{"win32","win64"}){var p=Read(view,v,leaf); if(p==null)continue; var arch=Machine(p); if(arch!=null && !list.Exists(h=>h.Version==v && string.Equals(h.Path,p,StringComparison.OrdinalIgnoreCase)))list.Add(new Host{Version=v,Arch=arch,Path=p});}list.Sort((a,b)=>a.Version!=b.Version?a.Version.CompareTo(b.Version):a.Arch.CompareTo(b.Arch));return list;}
    /// <summary>
    /// The version is written in hex, so 23 probes 17.0\0\win32. The resolved file must match the
    /// version by file major, product major or a product version prefix such as "23.", and any
    /// error yields null.
    /// </summary>
    static string Read(RegistryView view,int v,string leaf){try{using(var root=RegistryKey.OpenBaseKey(RegistryHive.LocalMachine,view)){using(var k=root.OpenSubKey(TypeLib+"\\"+v.ToString("X")+".0\\0\\"+leaf)){if(k==null)return null;string p=FindExe(Convert.ToString(k.GetValue(null)).Trim('"')); if(p==null)return null;var vi=FileVersionInfo.GetVersionInfo(p); if(vi.FileMajorPart!=v && vi.ProductMajorPart!=v && !(vi.ProductVersion??"").StartsWith(v+".",StringComparison.Ordinal))return null; return Path.GetFullPath(p);}}}catch{}return null;}
    /// <summary>
    /// Otherwise it searches the file's folder, or the path taken as a folder, and up to three
    /// parents: C:\A\B\C\x.dll checks C:\A\B\C, C:\A\B, C:\A and C:\.
    /// </summary>
    static string FindExe(string p){if(string.IsNullOrWhiteSpace(p))return null;if(File.Exists(p)&&string.Equals(Path.GetFileName(p),"MindManager.exe",StringComparison.OrdinalIgnoreCase))return p;string d=File.Exists(p)?Path.GetDirectoryName(p):p;for(int i=0;i<4&&!string.IsNullOrEmpty(d);i++,d=Path.GetDirectoryName(d)){string c=Path.Combine(d,"MindManager.exe");if(File.Exists(c))return c;}return null;}
    /// <summary>
    /// Reads the PE header offset stored at 0x3C, then the machine field after the four-byte
    /// signature; machine types other than 0x14C and 0x8664 give null.
    /// </summary>
    static string Machine(string exe){try{using(var fs=File.OpenRead(exe))using(var br=new BinaryReader(fs)){fs.Position=0x3C;int off=br.ReadInt32();fs.Position=off+4;ushort m=br.ReadUInt16();if(m==0x14c)return "x86";if(m==0x8664)return "x64";}}catch{}return null;}
    /// <summary>
    /// Removal of the existing product always runs first; 1605 (not installed) and 3010 (restart
    /// needed) count as success. With no selected hosts of this architecture, it only deletes the
    /// add-in keys and returns 0, which leaves that architecture uninstalled. Registrations and the
    /// uninstall handler are written only after exit code 0 or 3010.
    /// </summary>
    internal static int Install(string arch,IEnumerable<Host> selected){var versions=new HashSet<int>();foreach(var h in selected)if(h.Arch==arch)versions.Add(h.Version);var product=Product(arch);var rem=new Process();rem.StartInfo=new ProcessStartInfo("msiexec.exe","/x "+product+" /qn /norestart"){UseShellExecute=true};rem.Start();rem.WaitForExit();if(rem.ExitCode!=0&&rem.ExitCode!=1605&&rem.ExitCode!=3010)return rem.ExitCode;if(versions.Count==0){ApplyRegistrations(arch,versions);return 0;}string temp=Path.Combine(Path.GetTempPath(),"WordX_Setup_"+Guid.NewGuid().ToString("N"));Directory.CreateDirectory(temp);string msi=Path.Combine(temp,"WordX_"+arch+".msi");using(var src=Assembly.GetExecutingAssembly().GetManifestResourceStream("WordX.Payload."+arch+".msi"))using(var dst=File.Create(msi))src.CopyTo(dst);string props=" MM23SELECTED="+(versions.Contains(23)?"1":"0")+" MM24SELECTED="+(versions.Contains(24)?"1":"0")+" MM25SELECTED="+(versions.Contains(25)?"1":"0")+" MM26SELECTED="+(versions.Contains(26)?"1":"0");var p=new Process();p.StartInfo=new ProcessStartInfo("msiexec.exe","/i \""+msi+"\" /passive /norestart"+props){UseShellExecute=true};p.Start();p.WaitForExit();if(p.ExitCode==0||p.ExitCode==3010){ApplyRegistrations(arch,versions);InstallUninstallHandler(arch);}try{Directory.Delete(temp,true);}catch{}return p.ExitCode;}
    static string Product(string arch){return arch=="x64"?"{2F734E0C-1B78-4007-83C2-E180E9C9FB1F}":"{AFBD703D-B3F0-4A1B-8DA9-9FDD776686D5}";}
    /// <summary>
    /// The copy is skipped when already running from the target, since copying a file onto itself
    /// fails. The product's uninstall key must already exist in the matching view, otherwise this
    /// throws.
    /// </summary>
    static void InstallUninstallHandler(string arch){string dir=Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),"BrimeVia","WordX2");Directory.CreateDirectory(dir);string dst=Path.Combine(dir,"WordX_Setup.exe");if(!string.Equals(Assembly.GetExecutingAssembly().Location,dst,StringComparison.OrdinalIgnoreCase))File.Copy(Assembly.GetExecutingAssembly().Location,dst,true);var view=arch=="x64"?RegistryView.Registry64:RegistryView.Registry32;using(var root=RegistryKey.OpenBaseKey(RegistryHive.LocalMachine,view))using(var k=root.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"+Product(arch),true)){if(k==null)throw new InvalidOperationException("WordX 4 uninstall registration was not found.");string cmd="\""+dst+"\" /uninstall "+arch;k.SetValue("UninstallString",cmd,RegistryValueKind.String);k.SetValue("QuietUninstallString",cmd+" /quiet",RegistryValueKind.String);}}
    /// <summary>
    /// Add-in keys are removed before msiexec runs, so they are gone even if it fails; messages
    /// appear only when not quiet.
    /// </summary>
    static void Uninstall(string arch,bool quiet){try{ApplyRegistrations(arch,new HashSet<int>());var p=new Process();p.StartInfo=new ProcessStartInfo("msiexec.exe","/x "+Product(arch)+(quiet?" /qn":" /passive")+" /norestart"){UseShellExecute=true};p.Start();p.WaitForExit();if(p.ExitCode!=0&&p.ExitCode!=1605&&p.ExitCode!=3010&&!quiet)MessageBox.Show("WordX 4 uninstall returned error "+p.ExitCode+".","WordX 4",MessageBoxButtons.OK,MessageBoxIcon.Error);}catch(Exception ex){if(!quiet)MessageBox.Show("WordX 4 could not be uninstalled.\r\n\r\n"+ex.Message,"WordX 4",MessageBoxButtons.OK,MessageBoxIcon.Error);}}
    /// <summary>
    /// Selected versions get the add-in key with LoadBehavior 2, and the rest lose their key tree
    /// with errors ignored, so an empty set clears all four.
    /// </summary>
    static void ApplyRegistrations(string arch,HashSet<int> selected){var view=arch=="x64"?RegistryView.Registry64:RegistryView.Registry32;using(var root=RegistryKey.OpenBaseKey(RegistryHive.LocalMachine,view))foreach(int v in new[]{23,24,25,26}){string p=@"SOFTWARE\Mindjet\MindManager\"+v+@"\AddIns\WordX2.Connect";if(selected.Contains(v))using(var k=root.CreateSubKey(p)){k.SetValue("LoadBehavior",2,RegistryValueKind.DWord);k.SetValue("FriendlyName","WordX 4",RegistryValueKind.String);k.SetValue("Description","Extended MS Word export for MindManager",RegistryValueKind.String);}else try{root.DeleteSubKeyTree(p,false);}catch{}}}
}}
