Imports Mindjet.MindManager.Interop
Imports WinApp = System.Windows.Forms.Application
Imports WordX2.Forms
Imports WordX2.Modules

''' <summary>The templates dialog and applying a template with its progress form.</summary>
Public Class TemplatesTests

    ''' <summary>
    ''' Sorted by text, so the expected lists do not depend on the order of the tree nodes.
    ''' </summary>
    Private Shared Function Names(dialog As frmTemplates) As String()
        Return dialog.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>
    ''' Opens the dialog, lets work act on it, applies the selected template and waits for the
    ''' progress form to finish.
    ''' </summary>
    Private Shared Sub ApplyThroughDialog(work As Action(Of frmTemplates))
        ' As under a debugger: a control touched from another thread than its window's throws.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
        ' The Finally block switches the cross-thread check off again even when an assertion
        ' fails, so later tests do not run with it on.
        Try
            ' Handlers registered by the caller see the same dialogs, so this one returns on any
            ' form that is not the templates dialog.
            Using OnDialogs(Sub(f)
                                Dim templates = TryCast(f, frmTemplates)
                                If templates Is Nothing Then Exit Sub
                                work(templates)
                                templates.btn_Apply.PerformClick()
                            End Sub)
                Pane.btn_Templates.PerformClick()
            End Using
            ' Apply leaves a modeless progress form whose background worker applies the styles;
            ' the test waits until it is idle, then expects the completion text and a full bar.
            Dim progress = WinApp.OpenForms.OfType(Of frmApplyStylesProgress)().Single()
            WaitFor(Function() Not progress.BackgroundWorker1.IsBusy)
            Assert.Equal({"Completed - Good to go!", progress.pb1.Maximum.ToString()}, {progress.Label2.Text, progress.pb1.Value.ToString()})
            progress.btn_CloseApply.PerformClick()
        Finally
            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        End Try
    End Sub

    <Fact>
    Public Sub A4_TemplatesAreAddedDeletedAndAppliedWithHeadingStylesByLevel()
        Using host As New AddInHost
            ShowPane(host)
            ' A copy of the Normal template under another name is the file that gets added through
            ' the Open dialog.
            Dim folder = Path.Combine(host.Folder, "WordX2 Templates")
            Dim report = Path.Combine(host.Folder, "Report.dotx")
            File.Copy(Path.Combine(folder, "Normal (Word 2010).dotx"), report)
            Dim seen As New List(Of String)
            Dim doc = host.Open("example.mmap")
            ' Add through the file dialog, delete again (Normal cannot be deleted), default styles off.
            Using OnDialogs(Sub(f)
                                If TypeOf f Is frmTemplates Then Exit Sub
                                If f.Text <> "Open" Then seen.Add(f.Text) : f.DialogResult = DialogResult.OK : Exit Sub
                                Dim all = Flatten(f).ToList()
                                all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = report
                                all.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                            End Sub)
                ApplyThroughDialog(Sub(t)
                                       ' With only the Normal template listed, Delete starts
                                       ' disabled.
                                       seen.Add(t.btn_Delete.Enabled & " " & String.Join("|", Names(t)))
                                       t.btn_Add.PerformClick()
                                       seen.Add(String.Join("|", Names(t)))
                                       ' Selecting the added template enables Delete; after
                                       ' deleting it, the first node is selected again so that
                                       ' Apply has a template.
                                       t.TreeView1.SelectedNode = t.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Report.dotx")
                                       seen.Add(t.btn_Delete.Enabled.ToString())
                                       t.btn_Delete.PerformClick()
                                       t.TreeView1.SelectedNode = t.TreeView1.Nodes(0)
                                       seen.Add(String.Join("|", Names(t)))
                                       t.cbx_wx2UseDefaultWordStyles.Checked = False
                                   End Sub)
            End Using
            ' Only the four dialog states are in the list, so no message box was answered along
            ' the way.
            Assert.Equal({"False Normal (Word 2010).dotx", "Normal (Word 2010).dotx|Report.dotx", "True", "Normal (Word 2010).dotx"}, seen)
            ' Deleting removes the template file from the folder, not only from the tree.
            Assert.Equal({"Normal (Word 2010).dotx"}, Directory.GetFiles(folder).Select(Function(p) Path.GetFileName(p)))
            Dim central = doc.CentralTopic
            Dim template = Variables.ResourceDirectory & "WordX2 Templates\Normal (Word 2010).dotx"
            ' The applied template is recorded on the central topic: name, full path, file time,
            ' export value "1", and title page and TOC both "0".
            Assert.Equal({"Normal (Word 2010).dotx", template, New FileInfo(template).LastWriteTime.ToString(), "1", "0", "0"},
                         {"attrWordTemplateName", "attrWordTemplatePath", "attrTemplateTimeStamp", "attrWordExportValue", "attrTitlePage", "attrTOC"}.Select(Function(a) Attr(central, a)))
            Assert.StartsWith("Normal,", Attr(central, "attrStyleString"))
            Assert.Contains("Heading 1,", Attr(central, "attrStyleString"))
            Assert.Contains("Table Grid,", Attr(central, "attrTableString"))
            ' With default styles off, the main topic "Goals" gets no attributes in the add-in's
            ' namespace.
            Assert.False(Find(doc, "Goals").HasAttributesNamespace(Ns))

            ' The box is shown as left; the template picked is the one applied, not the first in
            ' the list; with default styles on, each main and subtopic gets the heading style of
            ' its level (callouts, floating and summary topics keep theirs).
            File.Copy(report, Path.Combine(folder, "Report.dotx"))
            ' Report is copied back so the list has two entries; node 1 is selected and its name
            ' kept, proving the picked template, not the first, is applied.
            Dim picked As String = Nothing
            ApplyThroughDialog(Sub(t)
                                   seen.Add(t.cbx_wx2UseDefaultWordStyles.Checked.ToString())
                                   t.cbx_wx2UseDefaultWordStyles.Checked = True
                                   t.TreeView1.SelectedNode = t.TreeView1.Nodes(1)
                                   picked = t.TreeView1.Nodes(1).Text
                               End Sub)
            ' The checkbox reopens showing the value it was applied with last time, False.
            Assert.Equal("False", seen.Last())
            Assert.Equal({picked, Variables.ResourceDirectory & "WordX2 Templates\" & picked},
                         {"attrWordTemplateName", "attrWordTemplatePath"}.Select(Function(a) Attr(central, a)))
            ' Levels map to styles: central topic Title, main topic Heading 1, subtopic Heading 2,
            ' next level Heading 3; the empty entries are topics that keep their own style.
            Assert.Equal({"Title", "Heading 1", "Heading 2", "", "Heading 3", "", "", "Heading 1"},
                         {"Project Plan", "Goals", "Reduce costs", "Review quarterly", "First review in April", "Cheaper and bigger", "Open questions", "Who signs off?"}.Select(Function(n) Attr(Find(doc, n), "attrWordStyleName")))
            Assert.True(Find(doc, "Reduce costs").Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
        End Using
    End Sub

End Class
