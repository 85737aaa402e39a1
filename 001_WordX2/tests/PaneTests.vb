Imports Mindjet.MindManager.Interop
Imports WinApp = System.Windows.Forms.Application
Imports WordX2.Forms
Imports WordX2.Modules

''' <summary>
''' Drives the task pane as the user does: the host shows the pane, the user clicks its controls,
''' and the host raises its events (activation, selection, close).
''' </summary>
Friend Module PaneDriver

    Friend Const Ns = "http://olympic-limited.co.uk/oWord/"

    Friend ReadOnly Property Pane As frmTaskPaneWordX2
        Get
            Return MTaskPaneWordX2.FrmTaskPaneWordX2
        End Get
    End Property

    ''' <summary>
    ''' Runs handle once on each modal dialog that opens while the result lives. A failure in
    ''' handle cancels that dialog and is thrown again when the result is disposed.
    ''' </summary>
    Friend Function OnDialogs(handle As Action(Of Form)) As IDisposable
        Return New DialogDriver(handle)
    End Function

    Private NotInheritable Class DialogDriver
        Implements IDisposable

        Private ReadOnly _timer As New System.Windows.Forms.Timer With {.Interval = 100}
        Private ReadOnly _seen As New HashSet(Of Form)
        Private _failure As Exception

        Friend Sub New(handle As Action(Of Form))
            AddHandler _timer.Tick, Sub()
                                        For Each dialog In WinApp.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible AndAlso _seen.Add(f)).ToList()
                                            ' Later, so that the timer also sees the dialogs this one opens.
                                            dialog.BeginInvoke(New Action(Sub() Run(handle, dialog)))
                                        Next
                                    End Sub
            _timer.Start()
        End Sub

        Private Sub Run(handle As Action(Of Form), dialog As Form)
            Try
                handle(dialog)
            Catch ex As Exception
                If _failure Is Nothing Then _failure = ex
                dialog.DialogResult = DialogResult.Cancel
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
            If _failure IsNot Nothing Then Throw New InvalidOperationException("A dialog's handler failed.", _failure)
        End Sub
    End Class

    Friend Function Flatten(control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        Return {control}.Concat(control.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(AddressOf Flatten))
    End Function

    Friend Sub WaitFor(condition As Func(Of Boolean))
        Dim giveUp = Date.Now.AddSeconds(30)
        Do Until condition()
            Assert.True(Date.Now < giveUp, "timed out")
            WinApp.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The host shows the pane; the add-in is set up behind the licence check.</summary>
    Friend Sub ShowPane(host As AddInHost)
        host.ConnectBehindLicence()
        ' As when the pane is made at start (one pane serves every test here).
        Configuration.WordXSettings.Current.ShowWordXIcons = True
        Pane.Show()
    End Sub

    ''' <summary>
    ''' Opens a copy of example.mmap and makes it a WordX map the user's way: Templates, Apply with
    ''' the selected (first) template and default styles, then Close on the progress form once it is done.
    ''' </summary>
    Friend Function OpenWordXMap(host As AddInHost) As Document
        Dim doc = host.Open("example.mmap")
        Using OnDialogs(Sub(f)
                            Dim templates = CType(f, frmTemplates)
                            templates.cbx_wx2UseDefaultWordStyles.Checked = True
                            templates.btn_Apply.PerformClick()
                        End Sub)
            Pane.btn_Templates.PerformClick()
        End Using
        Dim progress = WinApp.OpenForms.OfType(Of frmApplyStylesProgress)().Single()
        ' Close is enabled before the worker selects the central topic and refreshes the lists.
        WaitFor(Function() Not progress.BackgroundWorker1.IsBusy)
        Assert.True(progress.btn_CloseApply.Enabled)
        progress.btn_CloseApply.PerformClick()
        Return doc
    End Function

    Friend Function Attr(topic As Topic, name As String) As String
        Return topic(Ns).GetAttributeValue(name)
    End Function

    Friend Function Find(doc As Document, text As String) As Topic
        Return doc.Range(MmRange.mmRangeAllTopics).Cast(Of Topic)().Single(Function(t) t.Text = text)
    End Function

End Module

Public Class PaneTests

    <Fact>
    Public Sub A2_RibbonButtonTogglesThePaneAndItsMenuOpensThroughTheShell()
        Using host As New AddInHost
            ShowPane(host)
            Dim group = host.App.Ribbon.Tabs.FindRibbonTabByUri("http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab").Groups.All.Single()
            Assert.Equal("WordX 4", group.Caption)
            Dim button = group.GroupControls.All.Single()
            Assert.True(button.TwoPart)
            Dim enabled, checked As Boolean
            For Each shown In {True, False}
                button.Command.RaiseClick()
                button.Command.QueryState(enabled, checked)
                Assert.Equal(shown, MTaskPaneWordX2.TpWordX2.Visible)
                Assert.Equal(shown, checked)
            Next
            Assert.Equal({"WordX 4 User Guide (Map format)", "Check for Updates", "More MindManager Add-ins from Contoso"},
                         button.Controls.All.Select(Function(c) c.Command.Caption))
            ' The guide map ships beside the add-in; Mono's shell finds it but cannot run it.
            File.Copy(Path.Combine(AddInHost.Root, "001_WordX2", "src", "WordX User Guide.mmap"), Variables.AppPath & "WordX User Guide.mmap")
            Dim shell = Assert.Throws(Of ComponentModel.Win32Exception)(Sub() WordXRibbonMenu.CmdGuide.RaiseClick())
            Assert.Equal(5, shell.NativeErrorCode)
        End Using
    End Sub

    <Fact>
    Public Sub A3_PaneFollowsActivationSelectionAndClose()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim goals = Find(doc, "Goals")
            goals.SelectOnly()
            Assert.Equal("Heading 1", Pane.cbo_SelectStyle.Text)
            Dim other = host.Open("example.mmap")
            Pane.cbo_SelectStyle.Items.Clear()
            host.App.Activate(doc)
            Assert.Contains("Heading 1", Pane.cbo_SelectStyle.Items.Cast(Of String)())
            Assert.Same(doc.CentralTopic, doc.Selection.PrimaryTopic)
            Assert.True(doc.CentralTopic.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
            host.App.Close(doc)
            Assert.False(Pane.cbo_SelectStyle.Enabled)
            Assert.Equal("Set Topic Style", Pane.cbo_SelectStyle.Text)
        End Using
    End Sub

End Class
