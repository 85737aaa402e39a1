/*
 * Dialog listing the detected hosts with check boxes; pressing Install passes the checked hosts to
 * Program.Install for each architecture in turn and closes on success.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WordXUnifiedSetup {
  internal class SetupForm : Form {
    private readonly List<Host> hosts; private readonly CheckedListBox list=new CheckedListBox(); private readonly Button install=new Button(); private readonly Label status=new Label();
    /// <summary>
    /// Every detected host starts checked, and the items are Host objects, so the list shows
    /// Host.ToString().
    /// </summary>
    public SetupForm(List<Host> h){hosts=h;Text="WordX 4 Setup";ClientSize=new Size(520,330);FormBorderStyle=FormBorderStyle.FixedDialog;MaximizeBox=false;StartPosition=FormStartPosition.CenterScreen;Label title=new Label{Text="Install WordX 4 for MindManager",Font=new Font("Segoe UI",16,FontStyle.Bold),AutoSize=true,Location=new Point(24,20)};Label sub=new Label{Text="Select the installed MindManager versions where WordX 4 should appear.",AutoSize=true,Location=new Point(27,62)};list.Location=new Point(28,92);list.Size=new Size(462,130);list.CheckOnClick=true;foreach(var x in hosts)list.Items.Add(x,true);install.Text="Install";install.Location=new Point(390,270);install.Size=new Size(100,32);install.Click+=Run;status.Location=new Point(28,238);status.Size=new Size(345,48);Controls.AddRange(new Control[]{title,sub,list,status,install});}
    /// <summary>
    /// Installs run synchronously on the UI thread, so the button is disabled and Refresh paints
    /// the status first. x86 runs before x64 and both get the whole selection, so an architecture
    /// without checked hosts is uninstalled. The first result other than 0 or 3010 stops the loop
    /// and re-enables the button.
    /// </summary>
    private void Run(object s,EventArgs e){var sel=new List<Host>();foreach(var x in list.CheckedItems)sel.Add((Host)x);if(sel.Count==0){MessageBox.Show("Select at least one installed MindManager version.");return;}install.Enabled=false;status.Text="Updating the WordX 4 installation…";Refresh();foreach(string arch in new[]{"x86","x64"}){int r=Program.Install(arch,sel);if(r!=0 && r!=3010){MessageBox.Show("The "+arch+" installer returned error "+r+".","WordX 4",MessageBoxButtons.OK,MessageBoxIcon.Error);install.Enabled=true;return;}}MessageBox.Show("WordX 4 installation completed.","WordX 4",MessageBoxButtons.OK,MessageBoxIcon.Information);Close();}
  }
}
