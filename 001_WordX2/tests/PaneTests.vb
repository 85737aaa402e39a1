Imports Mindjet.MindManager.Interop
Imports WinApp = System.Windows.Forms.Application
Imports WordX2.Forms
Imports WordX2.Modules

''' <summary>
''' Drives the task pane as the user does: the host shows the pane, the user clicks its controls,
''' and the host raises its events (activation, selection, close).
''' </summary>
Friend Module PaneDriver

    ''' <summary>
    ''' Every WordX attribute on a topic lives under this namespace. All topic(Ns) reads and writes
    ''' here depend on it matching the add-in's.
    ''' </summary>
    Friend Const Ns = "http://olympic-limited.co.uk/oWord/"

    ''' <summary>
    ''' One pane form, held by MTaskPaneWordX2, serves every test, so state left on it carries over
    ''' between tests.
    ''' </summary>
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
        ' The returned object must be disposed to stop watching; its Dispose also reports any
        ' handler failure.
        Return New DialogDriver(handle)
    End Function

    Private NotInheritable Class DialogDriver
        Implements IDisposable

        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, and only while messages are pumped: inside
        ''' a dialog's modal loop, DoEvents or WaitFor.
        ''' </summary>
        Private ReadOnly _timer As New System.Windows.Forms.Timer With {.Interval = 100}
        ''' <summary>
        ''' HashSet.Add returns False for a form already present, so the Where clause both filters
        ''' out and records each dialog. Each dialog is handled once.
        ''' </summary>
        Private ReadOnly _seen As New HashSet(Of Form)
        ''' <summary>
        ''' Only the first failure is kept; later ones still cancel their dialogs.
        ''' </summary>
        Private _failure As Exception

        Friend Sub New(handle As Action(Of Form))
            AddHandler _timer.Tick, Sub()
                                        ' ToList takes a snapshot before any handler runs, because
                                        ' handlers open and close forms and change OpenForms.
                                        For Each dialog In WinApp.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible AndAlso _seen.Add(f)).ToList()
                                            ' Later, so that the timer also sees the dialogs this one opens.
                                            dialog.BeginInvoke(New Action(Sub() Run(handle, dialog)))
                                        Next
                                    End Sub
            _timer.Start()
        End Sub

        ''' <summary>
        ''' A failing handler sets the dialog's result to Cancel, which ends its modal loop, so the
        ''' test does not hang on an unanswered dialog.
        ''' </summary>
        Private Sub Run(handle As Action(Of Form), dialog As Form)
            Try
                handle(dialog)
            Catch ex As Exception
                If _failure Is Nothing Then _failure = ex
                dialog.DialogResult = DialogResult.Cancel
            End Try
        End Sub

        ''' <summary>
        ''' The timer stops first. Dialogs that open after disposal are not handled, and the saved
        ''' failure is rethrown wrapped.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
            If _failure IsNot Nothing Then Throw New InvalidOperationException("A dialog's handler failed.", _failure)
        End Sub
    End Class

    ''' <summary>
    ''' Depth-first, with the control itself ahead of its children at each level.
    ''' </summary>
    Friend Function Flatten(control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        Return {control}.Concat(control.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(AddressOf Flatten))
    End Function

    ''' <summary>
    ''' The condition is checked before each pump, so one that already holds returns at once.
    ''' Otherwise messages are pumped every 20 ms until it holds, or the test fails after 30
    ''' seconds.
    ''' </summary>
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
        ' The add-in is connected first, so the pane's handlers find the application when the pane
        ' is shown.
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
        ' Per its summary, host.Open gives this map as a fresh copy, so the map file is not
        ' touched.
        Dim doc = host.Open("example.mmap")
        ' Default Word styles are ticked before Apply, so the map gets the template's default
        ' style set.
        Using OnDialogs(Sub(f)
                            Dim templates = CType(f, frmTemplates)
                            templates.cbx_wx2UseDefaultWordStyles.Checked = True
                            templates.btn_Apply.PerformClick()
                        End Sub)
            Pane.btn_Templates.PerformClick()
        End Using
        ' Exactly one progress form must be open, or Single fails the test.
        Dim progress = WinApp.OpenForms.OfType(Of frmApplyStylesProgress)().Single()
        ' Close is enabled before the worker selects the central topic and refreshes the lists.
        WaitFor(Function() Not progress.BackgroundWorker1.IsBusy)
        ' Checked after the worker finishes, so a Close that never became enabled fails here
        ' instead of being clicked.
        Assert.True(progress.btn_CloseApply.Enabled)
        progress.btn_CloseApply.PerformClick()
        Return doc
    End Function

    ''' <summary>The user picks text from the combo box's list, as Mono's list does on the click.</summary>
    Friend Sub Choose(combo As ComboBox, text As String)
        ' SetSelectedIndex(index, True) changes the selection. SelectionChangeCommitted is not
        ' raised by a selection made in code, so OnSelectionChangeCommitted is invoked as well,
        ' which is what the pane reacts to. A text missing from Items gives IndexOf -1.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(ComboBox).GetMethod("SetSelectedIndex", flags, Nothing, {GetType(Integer), GetType(Boolean)}, Nothing).Invoke(combo, {combo.Items.IndexOf(text), True})
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", flags).Invoke(combo, {EventArgs.Empty})
    End Sub

    ''' <summary>A click on a control that has no PerformClick (picture boxes, link labels).</summary>
    Friend Sub Click(control As System.Windows.Forms.Control)
        ' A LinkLabel is clicked through OnLinkClicked with its first link. Any other control goes
        ' through the protected OnClick, which raises its Click handlers.
        Dim link = TryCast(control, LinkLabel)
        If link IsNot Nothing Then
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Else
            GetType(System.Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        End If
    End Sub

    Friend Function Selected(doc As Document) As String()
        ' Sorted by text, so assertions do not depend on the order of the selection.
        Return doc.Selection.Cast(Of Topic)().Select(Function(t) t.Text).OrderBy(Function(t) t).ToArray()
    End Function

    Friend Function Attr(topic As Topic, name As String) As String
        Return topic(Ns).GetAttributeValue(name)
    End Function

    Friend Function Find(doc As Document, text As String) As Topic
        ' The text must be unique among all topics; Single throws for none or more than one.
        Return doc.Range(MmRange.mmRangeAllTopics).Cast(Of Topic)().Single(Function(t) t.Text = text)
    End Function

End Module

Public Class PaneTests

    <Fact>
    Public Sub A2_RibbonButtonTogglesThePaneAndItsMenuOpensThroughTheShell()
        Using host As New AddInHost
            ShowPane(host)
            ' In this host, the add-in's group is the only one on the Home tab.
            Dim group = host.App.Ribbon.Tabs.FindRibbonTabByUri("http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab").Groups.All.Single()
            Assert.Equal("WordX 4", group.Caption)
            Dim button = group.GroupControls.All.Single()
            Assert.True(button.TwoPart)
            ' From a hidden pane, the first click must show it and check the button, and the
            ' second must hide it and clear the check.
            Dim enabled, checked As Boolean
            For Each shown In {True, False}
                button.Command.RaiseClick()
                button.Command.QueryState(enabled, checked)
                Assert.Equal(shown, MTaskPaneWordX2.TpWordX2.Visible)
                Assert.Equal(shown, checked)
            Next
            ' The drop-down holds exactly these three commands, in this order.
            Assert.Equal({"WordX 4 User Guide (Map format)", "Check for Updates", "More MindManager Add-ins from Contoso"},
                         button.Controls.All.Select(Function(c) c.Command.Caption))
            ' The guide map ships beside the add-in; Mono's shell finds it but cannot run it.
            File.Copy(Path.Combine(AddInHost.Root, "001_WordX2", "src", "WordX User Guide.mmap"), Variables.AppPath & "WordX User Guide.mmap")
            ' The shell's failure surfaces as a Win32Exception carrying code 5; the addresses
            ' below give code 2.
            Dim shell = Assert.Throws(Of ComponentModel.Win32Exception)(Sub() WordXRibbonMenu.CmdGuide.RaiseClick())
            Assert.Equal(5, shell.NativeErrorCode)
            ' Addresses too go to the shell, which has no browser here.
            For Each command In {WordXRibbonMenu.CmdUpdates, WordXRibbonMenu.CmdWebsite}
                Assert.Equal(2, Assert.Throws(Of ComponentModel.Win32Exception)(Sub() command.RaiseClick()).NativeErrorCode)
            Next
            ' Loaded again after an unload that left the group on the Home tab: the group is reused.
            WordXRibbonMenu.DeinitialiseWx2Ribbon()
            WordXRibbonMenu.InitialiseWx2Ribbon()
            Assert.Same(WordXRibbonMenu.CtrlWordX, group.GroupControls.All.Last())
        End Using
    End Sub

    <Fact>
    Public Sub A3_PaneFollowsActivationSelectionAndClose()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Find(doc, "Goals").SelectOnly()
            ' The pane shows Goals' style, enables the style box, and checks Nodes(1).Nodes(0),
            ' the first topic node, which the tree test shows writes attrWordExportValue.
            Assert.Equal({"Heading 1", "True", "True"}, {Pane.cbo_SelectStyle.Text, Pane.cbo_SelectStyle.Enabled.ToString(), Pane.tvWordX.Nodes(1).Nodes(0).Checked.ToString()})
            ' A topic of a map that is not a WordX map leaves nothing to set.
            Dim other = host.Open("example.mmap")
            Find(other, "Goals").SelectOnly()
            Assert.False(Pane.cbo_SelectStyle.Enabled)
            ' Items are emptied so that the Contains below proves the activation reloaded the
            ' list.
            Pane.cbo_SelectStyle.Items.Clear()
            ' Activating a WordX map selects its central topic, fills and enables the style list,
            ' and shows the green marker on the central topic.
            host.App.Activate(doc)
            Assert.Contains("Heading 1", Pane.cbo_SelectStyle.Items.Cast(Of String)())
            Assert.Same(doc.CentralTopic, doc.Selection.PrimaryTopic)
            Assert.True(Pane.cbo_SelectStyle.Enabled)
            Assert.True(doc.CentralTopic.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
            ' Closing resets the pane and leaves the selected (central) topic's options as they were.
            Dim options = Function() {"attrWordExportValue", "attrTitlePage", "attrTaskInfo", "attrStandardIcons", "attrWordIndentValue"}.Select(Function(a) Attr(doc.CentralTopic, a)).ToList()
            Dim before = options()
            ' Closing must not write pane values back onto the central topic, and it must reset
            ' the style box to its caption.
            host.App.Close(doc)
            Assert.Equal(before, options())
            Assert.False(Pane.cbo_SelectStyle.Enabled)
            Assert.Equal("Set Topic Style", Pane.cbo_SelectStyle.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StyleListsComeFromTheMapsCacheOnlyWhileTheTemplatesTimeStampMatches()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            ' A map refreshed from its cache keeps the indent of its selected topic, whatever the pane showed before.
            Find(doc, "Goals").SelectOnly()
            ' Goals gets indent 1 in doc and indent 2 in the other map. Activating doc must not
            ' write the pane's 2 onto doc's Goals.
            Pane.nud_Indent.Value = 1
            Dim other = OpenWordXMap(host)
            Find(other, "Goals").SelectOnly()
            Pane.nud_Indent.Value = 2
            host.App.Activate(doc)
            Assert.Equal("1", Attr(Find(doc, "Goals"), "attrWordIndentValue"))
            Dim central = doc.CentralTopic
            Dim template = Attr(central, "attrWordTemplatePath")
            ' A comma-ended list. While the template's time stamp matches the stored one, the pane
            ' shows only this cached list.
            central(Ns).SetAttributeValue("attrStyleString", "Cached,")
            host.App.Activate(doc)
            Assert.Equal({"Cached"}, Pane.cbo_SelectStyle.Items.Cast(Of String)())
            ' Moving the write time an hour back makes it differ from attrTemplateTimeStamp. The
            ' list is then read from the template, and both the time stamp and the cached string
            ' are rewritten.
            File.SetLastWriteTime(template, Date.Now.AddHours(-1))
            host.App.Activate(doc)
            Assert.Contains("Heading 1", Pane.cbo_SelectStyle.Items.Cast(Of String)())
            Assert.Equal(New FileInfo(template).LastWriteTime.ToString(), Attr(central, "attrTemplateTimeStamp"))
            Assert.Contains("Heading 1,", Attr(central, "attrStyleString"))
            ' A template path to a missing file makes activation warn, answered here with OK.
            central(Ns).SetAttributeValue("attrWordTemplatePath", template & ".moved")
            Using answers = AddInHost.AnswerDialogs(DialogResult.OK)
                host.App.Activate(doc)
                Assert.Equal({"WordX Warning: The WordX Template associated with this map is missing or has moved." & vbCr &
                              "Please apply a new template to the map in order to export."}, answers.Seen)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub A5_StylesTableStyleAndIndentGoOnTheSelectedTopicsAndMatchingOnesCanBeSelected()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim goals = Find(doc, "Goals")
            goals.SelectOnly()
            ' Two topics are selected; each pane change below goes onto both.
            doc.Selection.Add(Find(doc, "Owner"))
            Choose(Pane.cbo_SetTableStyle, "Table Grid")
            Pane.nud_Indent.Value = 2
            Choose(Pane.cbo_SelectStyle, "Heading 4")
            For Each name In {"Goals", "Owner"}
                Assert.Equal({"Heading 4", "Table Grid", "2"}, {"attrWordStyleName", "attrTableStyleName", "attrWordIndentValue"}.Select(Function(a) Attr(Find(doc, name), a)))
            Next
            ' Once the style is committed, only Goals is selected, so the button below has to add
            ' Owner itself.
            Assert.Equal({"Goals"}, Selected(doc))
            ' Selects every topic whose style matches Heading 4.
            Click(Pane.pb_SelectAllMatchingStyles)
            Assert.Equal({"Goals", "Owner"}, Selected(doc))
            goals.SelectOnly()
            Find(doc, "Budget")(Ns).SetAttributeValue("attrTableStyleName", "Table Grid")
            Click(Pane.pb_SelectAllMatchingTableStyles)
            ' The table-style button matches Budget, given Table Grid directly, as well as the two
            ' topics set through the pane.
            Assert.Equal({"Budget", "Goals", "Owner"}, Selected(doc))
            ' A topic new to WordX given only a table style, with others, loads into the pane on its own.
            Dim callout = Find(doc, "Review quarterly")
            doc.Selection.Add(callout)
            Choose(Pane.cbo_SetTableStyle, "Table Grid")
            Using answers = AddInHost.AnswerDialogs(DialogResult.OK)
                ' Selecting the callout alone must load it into the pane without any message.
                callout.SelectOnly()
                Assert.Empty(answers.Seen)
            End Using
            ' The callout shows Table Grid, indent 0 and an enabled include node.
            Assert.Equal({"Table Grid", "0", "True"}, {Pane.cbo_SetTableStyle.Text, Pane.nud_Indent.Value.ToString(), Pane.tvWordX.Nodes(1).Nodes(0).Enabled.ToString()})
            ' A style committed with a topic new to WordX among those selected: the excluded
            ' topic keeps its include value and indent.
            goals(Ns).SetAttributeValue("attrWordExportValue", "0")
            goals.SelectOnly()
            doc.Selection.Add(Find(doc, "Open questions"))
            Choose(Pane.cbo_SelectStyle, "Heading 2")
            ' Goals takes the new style but keeps export "0" and its indent of 2.
            Assert.Equal({"Heading 2", "0", "2"}, {"attrWordStyleName", "attrWordExportValue", "attrWordIndentValue"}.Select(Function(a) Attr(goals, a)))
            ' A click on the map's background leaves nothing selected; a style then changes nothing.
            doc.Selection.GetType().GetMethod("Set", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(doc.Selection, {New List(Of Topic), Nothing})
            Choose(Pane.cbo_SelectStyle, "Heading 3")
            ' With nothing selected, the style choice writes nothing, so Goals keeps Heading 2.
            Assert.Equal("Heading 2", Attr(goals, "attrWordStyleName"))
        End Using
    End Sub

    ''' <summary>
    ''' A topic new to WordX gets the whole attribute set with a style, each include option from
    ''' its own default: one default on at a time.
    ''' </summary>
    <Fact>
    Public Sub TopicNewToWordXTakesEachOptionFromItsDefault()
        Dim settings = Configuration.WordXSettings.Current
        ' Maps each topic attribute to its non-public default property on the settings object,
        ' looked up by reflection.
        Dim defaults As New Dictionary(Of String, Reflection.PropertyInfo)
        For Each pair In {"attrTaskInfo:IncludeTaskInformationByDefault", "attrTopicNotes:IncludeNotesByDefault", "attrCallOuts:IncludeCalloutsByDefault",
                          "attrRelationships:IncludeRelationshipsByDefault", "attrTopicImage:IncludeTopicImagesByDefault", "attrHyperlinks:IncludeHyperlinksByDefault",
                          "attrSpreadSheets:IncludeSpreadsheetsByDefault", "attrCustomProperties:IncludeCustomPropertiesByDefault", "attrReviewComments:IncludeReviewCommentsByDefault",
                          "attrAttachments:IncludeAttachmentsByDefault", "attrColumnHeaders:IncludeColumnHeadersByDefault", "attrRowHeaders:IncludeRowHeadersByDefault",
                          "attrStandardIcons:IncludeStandardIconsByDefault", "attrTaskIcons:IncludeTaskIconsByDefault"}
            defaults(pair.Split(":"c)(0)) = settings.GetType().GetProperty(pair.Split(":"c)(1), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Next
        ' The current defaults, in the same order as defaults.Values, are restored by index in
        ' Finally.
        Dim kept = defaults.Values.Select(Function(p) p.GetValue(settings)).ToList()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim callout = Find(doc, "Review quarterly")
            Try
                For Each attribute In defaults.Keys
                    ' Only the default paired with this attribute is on; all the others are off.
                    For Each d In defaults
                        d.Value.SetValue(settings, d.Key = attribute)
                    Next
                    callout.SelectOnly()
                    ' Clearing the topic removes its WordX attributes, so it counts as new to
                    ' WordX again for the style below.
                    Pane.btnClearTopic.PerformClick()
                    callout.SelectOnly()
                    Choose(Pane.cbo_SelectStyle, "Heading 5")
                    ' Exactly the attribute whose default is on is "1".
                    Assert.Equal({attribute}, defaults.Keys.Where(Function(a) Attr(callout, a) = "1"))
                    ' Every new topic also gets these fixed values and the settings' captions,
                    ' whatever the defaults are.
                    Assert.Equal({"Heading 5", "1", "1", "0", "0", settings.HyperlinkText, settings.RelationshipText},
                                 {"attrWordStyleName", "attrWordExportValue", "attrShowInMap", "attrPageBreak", "attrWordIndentValue", "attrHyperlinkText", "attrRelationshipText"}.Select(Function(a) Attr(callout, a)))
                    Assert.True(callout.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
                Next
            Finally
                For i = 0 To kept.Count - 1
                    defaults.Values(i).SetValue(settings, kept(i))
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub A6_OptionsTreeWritesMapTopicAndDefaultOptionsAndReadsThemBack()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim goals = Find(doc, "Goals")
            goals.SelectOnly()
            ' Budget keeps the notes option the template gave it (the default), Goals gets the other.
            Dim notesDefault = Configuration.WordXSettings.Current.IncludeNotesByDefault
            ' Nodes(0) writes map options on the central topic, Nodes(1) writes topic options on
            ' the selection, and Nodes(2) writes the defaults to the registry; the tree test below
            ' shows each node's target. Goals' notes and the notes default are both set against
            ' the current default.
            Pane.tvWordX.Nodes(0).Nodes(0).Checked = True
            Pane.tvWordX.Nodes(1).Nodes(2).Checked = Not notesDefault
            Pane.tvWordX.Nodes(2).Nodes(5).Checked = Not notesDefault
            Assert.Equal({"1", If(notesDefault, "0", "1")}, {Attr(doc.CentralTopic, "attrTitlePage"), Attr(goals, "attrTopicNotes")})
            ' The default node's change goes to the registry value wx2NotesD.
            Assert.Equal(Not notesDefault, M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2NotesD"))
            Find(doc, "Budget").SelectOnly()
            ' Budget shows the map's title page, its own notes (still the default), and the
            ' registry default just written.
            Assert.Equal({True, notesDefault, Not notesDefault}, {Pane.tvWordX.Nodes(0).Nodes(0).Checked, Pane.tvWordX.Nodes(1).Nodes(2).Checked, Pane.tvWordX.Nodes(2).Nodes(5).Checked})
            goals.SelectOnly()
            Assert.Equal(Not notesDefault, Pane.tvWordX.Nodes(1).Nodes(2).Checked)
            ' Puts the registry default back to its value before the test.
            Pane.tvWordX.Nodes(2).Nodes(5).Checked = notesDefault
        End Using
    End Sub

    ''' <summary>
    ''' Each node of each group writes its own attribute (or registry value) and shows it again
    ''' when the topic is selected anew.
    ''' </summary>
    <Fact>
    Public Sub EachTreeNodeWritesAndReadsBackItsOwnValue()
        ' One array per top-level tree group, in node order. Group 0 is map attributes on the
        ' central topic, group 1 topic attributes on Goals, and group 2 registry defaults.
        Dim groups As String()() = {
            New String() {"attrTitlePage", "attrTOC", "attrMapImage", "attrMapOveridesWordStyle", "attrMapFloatingTopicAppendix"},
            New String() {"attrWordExportValue", "attrPageBreak", "attrTopicNotes", "attrTaskInfo", "attrTopicImage", "attrHyperlinks", "attrAttachments", "attrRelationships",
             "attrCustomProperties", "attrSpreadSheets", "attrRowHeaders", "attrColumnHeaders", "attrCallOuts", "attrReviewComments", "attrStandardIcons", "attrTaskIcons"},
            New String() {"wx2DocumentTitleD", "wx2TableOfContentsD", "wx2MapImageD", "wx2MapStyleOverRideD", "wx2FloatingTopicAppendixD", "wx2NotesD", "wx2TaskInformationD", "wx2ImageD",
             "wx2HyperlinksD", "wx2AttachmentsD", "wx2RelationshipsD", "wx2CustomPropertiesD", "wx2SpreadsheetD", "wx2RowHeadersD", "wx2ColumnHeadersD", "wx2CallOutD",
             "wx2ReviewCommentsD", "wx2StandardIconsD", "wx2TaskIconsD"}}
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim goals = Find(doc, "Goals")
            ' The registry defaults are saved and written back in Finally, since the registry
            ' outlives the test.
            Dim kept = groups(2).Select(Function(n) M_Registry_Functions.GetRegistryKeyBooleanSetting(n)).ToList()
            ' Reads each group's value from where it is stored: the central topic, Goals or the
            ' registry.
            Dim value = Function(group As Integer, name As String) As Boolean
                            Select Case group
                                Case 0 : Return Attr(doc.CentralTopic, name) = "1"
                                Case 1 : Return Attr(goals, name) = "1"
                                Case Else : Return M_Registry_Functions.GetRegistryKeyBooleanSetting(name)
                            End Select
                        End Function
            Try
                For group = 0 To 2
                    Dim nodes = Pane.tvWordX.Nodes(group).Nodes
                    Dim names = groups(group)
                    For k = 0 To names.Length - 1
                        goals.SelectOnly()
                        For j = 0 To names.Length - 1
                            ' Setting True before the target value means every node holds a value
                            ' different from the one last checked in each pass. Node k ends alone
                            ' at True.
                            nodes(j).Checked = True
                            nodes(j).Checked = (j = k)
                        Next
                        ' Only the value behind node k is True.
                        Assert.Equal(names.Select(Function(n, j) j = k), names.Select(Function(n) value(group, n)))
                        ' Selecting another topic and back makes the pane reload the nodes from
                        ' the stored values.
                        doc.CentralTopic.SelectOnly()
                        goals.SelectOnly()
                        Assert.Equal(names.Select(Function(n, j) j = k), names.Select(Function(n, j) nodes(j).Checked))
                    Next
                Next
            Finally
                For i = 0 To kept.Count - 1
                    M_Registry_Functions.SetRegistryKeyBooleanSetting(groups(2)(i), kept(i))
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub A7_IconsButtonHidesAndShowsTheMarkers()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim goals = Find(doc, "Goals")
            goals.SelectOnly()
            ' The first click hides the markers, and the button then offers "Icons On".
            Pane.btn_Icons.PerformClick()
            Assert.Equal("Icons On", Pane.btn_Icons.Text)
            Assert.DoesNotContain(doc.Range(MmRange.mmRangeAllTopics).Cast(Of Topic)(), Function(t) t.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
            Pane.btn_Icons.PerformClick()
            Assert.Equal("Icons Off", Pane.btn_Icons.Text)
            Assert.True(goals.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
        End Using
    End Sub

    ''' <summary>
    ''' Exported with a known style: green; not exported with a known style: orange; no style or
    ''' one the template lacks: red, and no longer exported, also while the icons are hidden.
    ''' </summary>
    <Fact>
    Public Sub MarkersFollowExportAndStyleAndAnUnknownStyleStopsTheExport()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            ' Each case is "topic:export value:style"; an empty style means no style.
            Dim cases = {"Goals:1:Heading 1", "Budget:0:Heading 1", "Owner:1:No Such Style", "Documents:1:", "Reduce costs:0:No Such Style"}
            ' Joins the names of the markers present, so "" means none and "greenred" would mean
            ' two.
            Dim marker = Function(t As Topic) String.Join("", {"green", "orange", "red"}.Where(Function(c, i) t.Icons.HasCustomIcon(
                             {Variables.SWordXMapMarkerGreen, Variables.SWordXMapMarkerOrange, Variables.SWordXMapMarkerRed}(i))))
            For Each shown In {True, False}
                Configuration.WordXSettings.Current.ShowWordXIcons = shown
                For Each c In cases.Select(Function(x) x.Split(":"c))
                    Find(doc, c(0))(Ns).SetAttributeValue("attrWordExportValue", c(1))
                    Find(doc, c(0))(Ns).SetAttributeValue("attrWordStyleName", c(2))
                Next
                ' Activating the map re-evaluates every topic's marker.
                host.App.Activate(doc)
                ' Review quarterly, left untouched, has no marker. With icons hidden, no topic has
                ' one.
                Assert.Equal(If(shown, {"green", "orange", "red", "red", "red", ""}, {"", "", "", "", "", ""}),
                             {"Goals", "Budget", "Owner", "Documents", "Reduce costs", "Review quarterly"}.Select(Function(n) marker(Find(doc, n))))
                ' Topics that turned red are set to "0" even while icons are hidden, and Budget
                ' stays at "0".
                Assert.Equal({"1", "0", "0", "0", "0"}, cases.Select(Function(x) Attr(Find(doc, x.Split(":"c)(0)), "attrWordExportValue")))
            Next
            ' Restores the shared setting that ShowPane also sets, for the tests that follow.
            Configuration.WordXSettings.Current.ShowWordXIcons = True
        End Using
    End Sub

    <Fact>
    Public Sub A8_ClearTopicAndClearMapRemoveWordXAttributesAndMarkers()
        Using host As New AddInHost
            ShowPane(host)
            Dim doc = OpenWordXMap(host)
            Dim goals = Find(doc, "Goals")
            Dim settings = Configuration.WordXSettings.Current
            ' The shared flag is on while the topic is cleared, then turned off again in Finally.
            settings.UseDefaultExportOptions = True
            Try
                ' A topic with an indent: the pane's reset writes nothing onto it, the map or the defaults.
                goals.SelectOnly()
                Pane.nud_Indent.Value = 2
                Pane.tvWordX.Nodes(0).Nodes(0).Checked = True
                Pane.btnClearTopic.PerformClick()
                ' No attribute is left in the namespace, and no green, orange or red marker
                ' remains.
                Assert.False(goals.HasAttributesNamespace(Ns) OrElse {Variables.SWordXMapMarkerGreen, Variables.SWordXMapMarkerOrange, Variables.SWordXMapMarkerRed}.Any(AddressOf goals.Icons.HasCustomIcon))
                Assert.False(Pane.cbo_SelectStyle.Enabled)
                ' The central topic's title page and the defaults flag are untouched by the clear.
                Assert.Equal({"1", "True"}, {Attr(doc.CentralTopic, "attrTitlePage"), settings.UseDefaultExportOptions.ToString()})
            Finally
                settings.UseDefaultExportOptions = False
            End Try
            Find(doc, "Budget").SelectOnly()
            Dim shown As New List(Of String)
            ' A FrmMessagebox is answered OK and its text recorded; any other dialog gets this
            ' pass's answer. With No, Budget keeps its attributes; with Yes, the map is cleared.
            For Each answer In {DialogResult.No, DialogResult.Yes}
                Using OnDialogs(Sub(f)
                                    Dim box = TryCast(f, FrmMessagebox)
                                    If box IsNot Nothing Then shown.Add(box.lblMessageText.Text)
                                    f.DialogResult = If(box Is Nothing, answer, DialogResult.OK)
                                End Sub)
                    Pane.btnClearMap.PerformClick()
                End Using
                Assert.Equal(answer = DialogResult.No, Find(doc, "Budget").HasAttributesNamespace(Ns))
            Next
            ' Only the Yes pass shows a message.
            Assert.Equal({"Map cleared of all WordX tags."}, shown)
            ' After the clear, no topic keeps WordX attributes or a green marker.
            Assert.DoesNotContain(doc.Range(MmRange.mmRangeAllTopics).Cast(Of Topic)(), Function(t) t.HasAttributesNamespace(Ns) OrElse t.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen))
        End Using
    End Sub

End Class
