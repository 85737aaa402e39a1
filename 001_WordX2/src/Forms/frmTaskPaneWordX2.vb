Imports Syncfusion.Windows.Forms.Tools
Imports WordX2.Configuration
Imports WordX2.Modules
Imports WordX2.TaskPaneControllers

Namespace Forms
''' <summary>
''' Provides a Task Pane style interface for the WordX add-in
''' </summary>
Partial Public Class frmTaskPaneWordX2


    ''' <summary>
    ''' Count of invalid topics found with unsupported Word styles (from the selected template)
    ''' </summary>
    Private i_invalidTopicCnt As Integer = 0

    ''' <summary>
    ''' While True, tvWordX_AfterCheck and nud_Indent_ValueChanged ignore every change, so code can
    ''' set checkboxes and the indent to mirror a topic without those changes being written back
    ''' onto the selected topics.
    ''' </summary>
    Friend Property SynchronisingTree As Boolean = False

    ''' <summary>
    ''' These three controllers are tried in this order by ApplyTreeOption; each owns a distinct set
    ''' of node tags.
    ''' </summary>
    Private ReadOnly _defaultOptionsController As TaskPaneDefaultOptionsController
    Private ReadOnly _mapOptionsController As TaskPaneMapOptionsController
    Private ReadOnly _selectedTopicOptionsController As TaskPaneSelectedTopicOptionsController

    ''' <summary>
    ''' Commits the chosen paragraph style to every selected topic. A topic that already carries
    ''' WordX attributes only gets its style changed; any other topic is given the full WordX
    ''' attribute set, with defaults taken from the current settings.
    ''' </summary>
    Private Sub cbo_SelectStyle_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_SelectStyle.SelectionChangeCommitted
        Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument

        If o_Document IsNot Nothing Then
            Dim o_Selection As Mindjet.MindManager.Interop.Selection = o_Document.Selection
            If o_Selection IsNot Nothing AndAlso Not o_Selection.IsEmpty Then
                For Each o_SelectedTopic As Mindjet.MindManager.Interop.Topic In o_Selection
                    ' Apply the style
                    If M_Functions.f_TopicIsWordX(o_SelectedTopic) Then
                        ' Just set the style
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordStyleName", CStr(cbo_SelectStyle.SelectedItem))
                    Else
                        ' Add all the WordX attributes and icons here.
                        ' Setting a style is the main event, so let's go ahead and do it.
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordStyleName", CStr(cbo_SelectStyle.SelectedItem))

                        ' Set the export value like a template does, against the topic
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordExportValue", ("1"))

                        ' Show WordX attributes in Map
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrShowInMap", ("1"))

                        ' Set Hyperlink & Relationship conventions
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrHyperlinkText", (WordX2.Configuration.WordXSettings.Current.HyperlinkText))
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrRelationshipText", (WordX2.Configuration.WordXSettings.Current.RelationshipText))

                        ' Set the WordX Export options according to the settings
                        If WordX2.Configuration.WordXSettings.Current.IncludeTaskInformationByDefault Then
                            ' All WordX flags are stored as the strings "1" and "0", not as
                            ' booleans, and sub_UpdateWordXIcons compares against these exact
                            ' strings.
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTaskInfo", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTaskInfo", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeNotesByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTopicNotes", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTopicNotes", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeCalloutsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrCallOuts", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrCallOuts", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeRelationshipsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrRelationships", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrRelationships", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeTopicImagesByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTopicImage", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTopicImage", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeHyperlinksByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrHyperlinks", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrHyperlinks", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeSpreadsheetsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrSpreadSheets", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrSpreadSheets", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeCustomPropertiesByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrCustomProperties", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrCustomProperties", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeReviewCommentsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrReviewComments", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrReviewComments", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeAttachmentsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrAttachments", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrAttachments", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeColumnHeadersByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrColumnHeaders", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrColumnHeaders", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeRowHeadersByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrRowHeaders", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrRowHeaders", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeStandardIconsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrStandardIcons", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrStandardIcons", ("0"))
                        End If
                        If WordX2.Configuration.WordXSettings.Current.IncludeTaskIconsByDefault Then
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTaskIcons", ("1"))
                        Else
                            o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrTaskIcons", ("0"))
                        End If

                        ' Include all topics, and set page break to zero. 
                        ' Unassigned Topics will be inherited the include value of the Parent.
                        ' Page break needs to be set to Zero here, because the Word templates
                        ' infer that if it is 1, then try and set a page break! For topics other than the ones set here explicitly.
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrPageBreak", ("0"))

                        ' Set Icons here for the selected Topic
                        If WordX2.Configuration.WordXSettings.Current.ShowWordXIcons Then
                            ' The green marker matches the "1" export value set above, which is
                            ' the same icon sub_UpdateWordXIcons would choose for this topic.
                            o_SelectedTopic.Icons.AddCustomIcon(Variables.ImageDirectory & "W_Green_32.png", True)
                        End If
                        ' Nodes(1).Nodes(0) is the "Include in Export" node under "Selected Topic
                        ' Export Options", found by position, so reordering the nodes in the
                        ' designer changes which option is ticked here.
                        Me.tvWordX.Nodes(1).Nodes(0).Enabled = True
                        ' The pane only mirrors this topic here: with SynchronisingTree raised,
                        ' AfterCheck and ValueChanged write nothing onto the other selected topics.
                        Dim previousSuppressState As Boolean = SynchronisingTree
                        SynchronisingTree = True
                        Try
                            Me.tvWordX.Nodes(1).Nodes(0).CheckState = CheckState.Checked
                            Me.nud_Indent.Enabled = True
                            Me.nud_Indent.Value = 0
                        Finally
                            SynchronisingTree = previousSuppressState
                        End Try
                        ' The new topic's indent attribute is written here alone.
                        o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordIndentValue", CStr(nud_Indent.Value))
                    End If
                Next
            End If
        End If
        ' Select the Primary Topic on exiting the dropdown to give the User greater feedback.
        ' With no map or nothing selected there is nothing to show.
        If o_Document IsNot Nothing AndAlso o_Document.Selection.PrimaryTopic IsNot Nothing Then
            WordX2.Modules.M_WordX2Main.sub_checkWordXDocument(o_Document)
            ' SelectOnly narrows the selection to the primary topic, so later changes made in the
            ' pane (indent, table style, tree options) apply to that topic alone until the user
            ' selects again.
            o_Document.Selection.PrimaryTopic.SelectOnly()
        End If
    End Sub

    ''' <summary>
    ''' Sets the table style on every selected topic, whether or not it is a WordX topic; unlike the
    ''' paragraph style, no other WordX attributes are added.
    ''' </summary>
    Private Sub cbo_SetTableStyle_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_SetTableStyle.SelectionChangeCommitted
        Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
        If o_Document IsNot Nothing Then
            Dim o_Selection As Mindjet.MindManager.Interop.Selection = o_Document.Selection
            If o_Selection IsNot Nothing Then
                For Each o_SelectedTopic As Mindjet.MindManager.Interop.Topic In o_Selection
                    o_SelectedTopic.Attributes((WordXAttributes.NamespaceUri)).SetAttributeValue("attrTableStyleName", CStr(cbo_SetTableStyle.SelectedItem))
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires for user edits and for values set from code. The control allows 0 to 10, and the value
    ''' is stored as text, for example 3 becomes "3".
    ''' </summary>
    Private Sub nud_Indent_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nud_Indent.ValueChanged
        If SynchronisingTree Then Return
        Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
        If o_Document IsNot Nothing Then
            Dim o_Selection As Mindjet.MindManager.Interop.Selection = o_Document.Selection
            If o_Selection IsNot Nothing Then
                For Each o_Topic As Mindjet.MindManager.Interop.Topic In o_Selection
                    o_Topic.Attributes((WordXAttributes.NamespaceUri)).SetAttributeValue("attrWordIndentValue", CStr(nud_Indent.Value))
                Next
            End If
        End If
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' The default-options controller works against the shared settings object rather than
        ' against the map.
        Me._defaultOptionsController = New TaskPaneDefaultOptionsController(WordX2.Configuration.WordXSettings.Current)
        Me._mapOptionsController = New TaskPaneMapOptionsController()
        Me._selectedTopicOptionsController = New TaskPaneSelectedTopicOptionsController()

        ' Icons are switched on each time the pane is created, whatever value the settings held
        ' before. The button text names the opposite action, which is why it reads "Icons Off".
        WordX2.Configuration.WordXSettings.Current.ShowWordXIcons = True
        btn_Icons.Text = "Icons Off "
    End Sub

    Private Sub tvWordX_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles tvWordX.PreviewKeyDown
        ' Arrow keys should not toggle the checkboxes but allow the tree to navigate.
        Select Case e.KeyCode
            Case Keys.Down, Keys.Up, Keys.Left, Keys.Right, Keys.PageDown, Keys.PageUp, Keys.Home, Keys.End
                ' Marking these keys as input keys passes them to the tree for navigation.
                e.IsInputKey = True
        End Select
    End Sub


    ''' <summary>
    ''' Toggle a checkbox against the selected Topic(s). E.g. "spreadsheet"
    ''' </summary>
    Private Sub tvWordX_AfterCheck(ByVal sender As Object, ByVal e As TreeNodeAdvEventArgs) Handles tvWordX.AfterCheck

        ' Only Checked or Unchecked go further, so the indeterminate state of a parent node is
        ' never applied to topics.
        If SynchronisingTree Then Return
        ' If a click has occurred on the Tree Node text (not the CheckBox)
        ' below causes an unwanted double click
        If (e.Node.CheckState = CheckState.Checked) OrElse e.Node.CheckState = CheckState.Unchecked Then
            Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
            If o_Document IsNot Nothing Then
                ' On a map that is not a WordX map, ticking a box changes only the tree and writes
                ' nothing to topics.
                If M_Functions.f_MapIsWordX(o_Document) Then
                    Dim o_Selection As Mindjet.MindManager.Interop.Selection = o_Document.Selection
                    If o_Selection IsNot Nothing Then
                        If Not o_Selection.IsEmpty Then
                            ' When the primary object is a relationship, the whole selection is
                            ' skipped, including any topics that are also selected.
                            If Not o_Selection.PrimaryObject Is Nothing Then
                                ' Is the Primary object a relationship ? If so skip.
                                If o_Selection.PrimaryObject.Type <> Mindjet.MindManager.Interop.MmDocumentObjectType.mmDocumentObjectTypeRelationship Then
                                    ' Apply the selected option using typed controllers.
                                    Dim optionTag As String = System.Convert.ToString(e.Node.Tag)
                                    Dim isChecked As Boolean = (e.Node.CheckState = CheckState.Checked)
                                    Me.ApplyTreeOption(o_Document, o_Selection, optionTag, isChecked)
                                    ' Icons are refreshed after the option is applied, because the
                                    ' option may have changed the topic's export value.
                                    Me.RefreshSelectedTopicIcons(o_Selection)
                                End If ' Skip relationship topics to be processed

                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the option to the first controller whose TryApply returns True; the others are not
    ''' tried. Tag strings come from the designer, so a Tag renamed there must also be renamed in
    ''' the controller that owns it.
    ''' </summary>
    Private Sub ApplyTreeOption(
        document As Mindjet.MindManager.Interop.Document,
        selection As Mindjet.MindManager.Interop.Selection,
        optionTag As String,
        isChecked As Boolean)

        If Me._defaultOptionsController.TryApply(optionTag, isChecked) Then
            Return
        End If

        If Me._mapOptionsController.TryApply(document, optionTag, isChecked) Then
            Return
        End If

        If Me._selectedTopicOptionsController.TryApply(selection, optionTag, isChecked) Then
            ' Only the "Include" option forces a tree redraw.
            If optionTag = "Include" Then
                Me.tvWordX.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Non-WordX topics in the selection keep their icons unchanged.
    ''' </summary>
    Private Sub RefreshSelectedTopicIcons(selection As Mindjet.MindManager.Interop.Selection)
        For Each selectedTopic As Mindjet.MindManager.Interop.Topic In selection
            If M_Functions.f_TopicIsWordX(selectedTopic) Then
                Me.sub_UpdateWordXIcons(selectedTopic)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes all three markers and then re-adds one from the topic's current export value: green
    ''' for "1", orange for "0". Any other value, and any topic while icons are hidden, ends up with
    ''' no marker. Red is never re-added here, so any option change clears a red marker set by
    ''' f_ValidateExport.
    ''' </summary>
    Private Sub sub_UpdateWordXIcons(ByVal o_SelectedTopic As Mindjet.MindManager.Interop.Topic)
        ' Improved to set the icon based on the Export value has changed (see issue 1460)
        ' Sub depends on the current value set in the Selected Topic (not the value of the Option change)
        If o_SelectedTopic.HasAttributesNamespace(WordXAttributes.NamespaceUri) Then
            ' Either way, always remove all three icons, to keep things clean
            If o_SelectedTopic.Icons.HasCustomIcon(Variables.SWordXMapMarkerRed) Then
                o_SelectedTopic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerRed)
            End If
            If o_SelectedTopic.Icons.HasCustomIcon(Variables.SWordXMapMarkerOrange) Then
                o_SelectedTopic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerOrange)
            End If
            If o_SelectedTopic.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen) Then
                o_SelectedTopic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerGreen)
            End If

            ' Now re-add the icons dependent on whether they are shown or hidden.
            ' Lastly add the WordX icons if required
            If WordX2.Configuration.WordXSettings.Current.ShowWordXIcons Then
                Select Case o_SelectedTopic.Attributes(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordExportValue")
                    Case "1" ' Topic is being Exported
                        o_SelectedTopic.Icons.AddCustomIcon(Variables.ImageDirectory & "W_Green_32.png", True)
                    Case "0" ' Style invalid, or Topics explicitly excluded from the export.
                        o_SelectedTopic.Icons.AddCustomIcon(Variables.ImageDirectory & "W_Orange_32.png", True)
                End Select
            End If
        End If
    End Sub


    Private Sub btn_Icons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Icons.Click
        ' Toggle Icons on/off
        WordX2.Configuration.WordXSettings.Current.ShowWordXIcons = Not WordX2.Configuration.WordXSettings.Current.ShowWordXIcons
        ' Applies the new show or hide state to the map as a whole, not just to the selection.
        M_WordX2Main.s_ShowWordX2Icons()

        ' Change button text accordingly
        If WordX2.Configuration.WordXSettings.Current.ShowWordXIcons Then
            btn_Icons.Text = "Icons Off"
        Else
            btn_Icons.Text = "Icons On"
        End If


        My.Settings.Save()

    End Sub

    Private Sub btn_Templates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Templates.Click
        ' The MindManager window rectangle is read first, because every dialog below is placed
        ' relative to it.
        Connect.PtrMindManagerApplication = Connect.WordXMm.hWnd
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)

        Dim THE_FORM As New frmTemplates
        If Connect.WordXMm.Options.LeftHandedUserInterface = False Then
            ' With a right-handed layout the dialog sits 10 px inside the top-right corner. For
            ' example, Right = 1600 and Width = 400 give X = 1600 - 410 = 1190, with Y = Top + 10.
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (THE_FORM.Width + 10), Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        End If

        ' Centre-screen placement overrides the computed position, but FormScreenPosition is still
        ' updated in Connect.
        If WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen Then
            THE_FORM.StartPosition = FormStartPosition.CenterScreen
        Else
            THE_FORM.Location = Connect.FormScreenPosition
        End If

        ' Show dialog as calling Form must be parented!
        If THE_FORM.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'Build Required template filepath            
            Variables.s_TemplateName = THE_FORM.sn_SelectedNode.Text
            ' The template name comes from the node text and its file path from the node Tag, so
            ' OK requires a selected node whose Tag is set.
            Variables.s_TemplatePath = THE_FORM.sn_SelectedNode.Tag.ToString

            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly.
            THE_FORM.Close()
            THE_FORM.Dispose()

            ' Now open a dialog for users to control the Template availability process with.
            Dim THE_FORM2 As New frmApplyStylesProgress
            If Connect.WordXMm.Options.LeftHandedUserInterface = False Then
                ' This reuses the window rectangle read before the first dialog opened.
                Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (THE_FORM2.Width + 10), Connect._rect.Top + 10)
            Else
                Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
            End If

            If WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen Then
                THE_FORM2.StartPosition = FormStartPosition.CenterScreen
            Else
                THE_FORM2.Location = Connect.FormScreenPosition
            End If

            ' The progress form is modeless, so this handler returns before the template has been
            ' applied.
            THE_FORM2.Show()
        Else
            ' User has cancelled the dialogue. Do nothing.
            THE_FORM.Close()
            THE_FORM.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' Export runs only when f_ValidateExport returns True; otherwise the invalid-topic count it
    ''' left behind is reported, unless it stopped at the missing template with its own message.
    ''' </summary>
    Private Sub btn_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Export.Click
        ' Run first test
        If f_ValidateExport() Then
            ' If all our tests are good, run the export.
            WordX2.Modules.Export.WordX_EXPORT()
        ElseIf i_invalidTopicCnt > 0 Then

            M_Functions.ps_DisplayErrorMessage("The current export configuration includes " & i_invalidTopicCnt & " topic(s) with unsupported styles for the selected Word template." & vbCrLf & vbCrLf & _
                                                         "These topics have been identified with a RED WordX icon.")
        End If
    End Sub

    ''' <summary>
    ''' Resets the invalid count on every call. Returns False either when the map's template file is
    ''' missing or when any topic names a style absent from the style dropdown.
    ''' </summary>
    Private Function f_ValidateExport() As Boolean
        i_invalidTopicCnt = 0

        ' 1. Check if a Word template is associated with this map
        Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
        ' The template path is stored on the central topic, so clearing that topic removes the
        ' map's template link.
        Dim s_WordTemplate As String = o_Document.CentralTopic.Attributes((WordXAttributes.NamespaceUri)).GetAttributeValue("attrWordTemplatePath")
        ' An empty or unset path also fails this test.
        If My.Computer.FileSystem.FileExists(s_WordTemplate) = False Then

            ' Inform User, writing-out first to the msg passed into the function.
            M_Functions.ps_DisplayErrorMessage("There is not a valid Word template associated with this map." & vbCrLf & vbCrLf & _
                                                         " Please clear the Central Topic and apply a Word template.")
            Return False
        End If

        ' 2. Flag topics whose style is not in the selected template (can't check for existing styles using VBA - COM error)
        For Each o_Topic As Mindjet.MindManager.Interop.Topic In o_Document.Range(Mindjet.MindManager.Interop.MmRange.mmRangeAllTopics, True)
            Dim s_WordStyle As String = o_Topic.Attributes((WordXAttributes.NamespaceUri)).GetAttributeValue("attrWordStyleName")
            ' Is there a style assigned?
            ' If yes, but its name is not in the dropdown list items, exclude the topic from the export and set the icon.
            If Not s_WordStyle.Length = 0 Then
                ' Validity is judged against the style dropdown's items, so the dropdown must
                ' already hold the current template's styles. The match is exact equality on the
                ' item.
                If Not Me.cbo_SelectStyle.Items.Contains(s_WordStyle) Then
                    ' Can't find the style in the selected template, so set an ERROR with an icon.
                    i_invalidTopicCnt = i_invalidTopicCnt + 1
                    ' Setting the export value to "0" takes the topic out of the export. The value
                    ' stays "0" after the style is corrected, until it is set again.
                    o_Topic.Attributes((WordXAttributes.NamespaceUri)).SetAttributeValue("attrWordExportValue", ("0"))
                    ' The red marker is added even when WordX icons are switched off.
                    o_Topic.Icons.AddCustomIcon(Variables.ImageDirectory & "W_Red_32.png", True)

                    ' Remove Green/Orange icon
                    If o_Topic.Icons.ContainsCustomIcon(Variables.SWordXMapMarkerGreen) Then
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerGreen)
                    End If
                    If o_Topic.Icons.ContainsCustomIcon(Variables.SWordXMapMarkerOrange) Then
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerOrange)
                    End If
                End If
            End If

        Next

        ' True only when no topic was flagged in this pass.
        Return (i_invalidTopicCnt = 0)
    End Function

    Private Sub btn_Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Options.Click
        ' Get dimensions of the parent form for use with positioning on screen of the MessageBox
        Connect.PtrMindManagerApplication = Connect.WordXMm.hWnd
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)

        ' Modal settings dialog, placed by the same handed-layout rule as the other dialogs.
        Dim THE_FORM As New FrmSettings
        THE_FORM.label_TitleText.Text = "WordX Options"
        ' Now position the Form depending on Handed UI
        If Connect.WordXMm.Options.LeftHandedUserInterface = False Then
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (THE_FORM.Width + 10), Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        End If
        If WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen Then
            THE_FORM.StartPosition = FormStartPosition.CenterScreen
        Else
            THE_FORM.Location = Connect.FormScreenPosition
        End If
        ' Show dialog as calling Form must be parented!
        THE_FORM.ShowDialog()

        THE_FORM.Close()
        THE_FORM.Dispose()
    End Sub

    ''' <summary>
    ''' Adds matching topics to the current selection without clearing it first, so topics already
    ''' selected stay selected.
    ''' </summary>
    Private Sub pb_SelectAllMatchingStyles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_SelectAllMatchingStyles.Click
        Try
            Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
            If o_Document IsNot Nothing Then
                ' Add all the Topics matching the current Style to the Selection.
                For Each o_Topic As Mindjet.MindManager.Interop.Topic In o_Document.Range(Mindjet.MindManager.Interop.MmRange.mmRangeAllTopics, False)
                    ' Just add the ones that match!
                    If o_Topic.Attributes(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordStyleName") = cbo_SelectStyle.Text Then
                        ' If this throws, the loop stops and any later matching topics are not
                        ' added.
                        o_Document.Selection.Add(o_Topic)
                    End If
                Next
            End If
        Catch ex As Exception
            'Highlighting unsupported along with a hidden topic causes an error which should be trapped.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as pb_SelectAllMatchingStyles_Click, but matches on the table style name.
    ''' </summary>
    Private Sub pb_SelectAllMatchingTableStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_SelectAllMatchingTableStyles.Click
        Try
            Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
            If o_Document IsNot Nothing Then
                ' Add all the Topics matching the current Style to the Selection.
                For Each o_Topic As Mindjet.MindManager.Interop.Topic In o_Document.Range(Mindjet.MindManager.Interop.MmRange.mmRangeAllTopics, False)
                    ' Just add the ones that match!
                    If o_Topic.Attributes(WordXAttributes.NamespaceUri).GetAttributeValue("attrTableStyleName") = cbo_SetTableStyle.Text Then
                        o_Document.Selection.Add(o_Topic)
                    End If
                Next
            End If
        Catch ex As Exception
            'Highlighting unsupported along with a hidden topic causes an error which should be trapped.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears WordX data only from selected topics that carry the WordX namespace; other topics are
    ''' left untouched.
    ''' </summary>
    Private Sub btnClearTopic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearTopic.Click
        ' Removes all WordX attributes and Icons from the selected topic(s)
        Dim o_Selection As Mindjet.MindManager.Interop.Selection = Connect.WordXMm.ActiveDocument.Selection
        If o_Selection IsNot Nothing Then
            For Each o_Topic As Mindjet.MindManager.Interop.Topic In o_Selection
                If o_Topic.HasAttributesNamespace(WordXAttributes.NamespaceUri) Then
                    ' The ConfirmDelete technique does not work in MM6,
                    ' so the attributes are removed with DeleteAll instead.
                    ' Delete all the WordX Attributes
                    o_Topic.Attributes((WordXAttributes.NamespaceUri)).DeleteAll()
                    ' Now delete all the WordX Icons (v6 workaround)
                    If o_Topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerRed) Then
                        ' Only the first marker found is removed, checking red, then orange, then
                        ' green, so a topic carrying two markers keeps the other one.
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerRed)
                    ElseIf o_Topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerOrange) Then
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerOrange)
                    ElseIf o_Topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen) Then
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerGreen)
                    End If

                End If

            Next
        End If
        M_WordX2Main.s_WordXMenuIsInActive()
    End Sub

    ''' <summary>
    ''' After confirmation, removes WordX attributes and one marker from every topic in the map,
    ''' then reports success.
    ''' </summary>
    Private Sub btnClearMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMap.Click
        ' Removes all WordX attributes and Icons from all topics in the map
        Dim o_Document As Mindjet.MindManager.Interop.Document = Connect.WordXMm.ActiveDocument
        Dim o_Topic As Mindjet.MindManager.Interop.Topic

        Connect.PtrMindManagerApplication = Connect.WordXMm.hWnd
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)

        ' Get users confirmation first
        Dim THE_FORM As New FrmMessageboxYesNo
        THE_FORM.label_TitleText.Text = "Clear Map"
        THE_FORM.lblMessageText.Text = "Do you wish to REMOVE ALL WordX attributes from the current Map!" & vbCrLf & vbCrLf & "This may take a few minutes on large Maps!" & vbCrLf & vbCrLf & "The Map will collapse to display level 1 Topics when complete"

        ' Now position the Form depending on Handed UI
        If Connect.WordXMm.Options.LeftHandedUserInterface = False Then
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (THE_FORM.Width + 10), Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        End If
        If WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen Then
            THE_FORM.StartPosition = FormStartPosition.CenterScreen
        Else
            THE_FORM.Location = Connect.FormScreenPosition
        End If
        ' Show dialog as calling Form must be parented!
        If THE_FORM.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
            'Proceed!
            Try
                ' The wait cursor is reset on both the success and the exception paths.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                For Each o_Topic In o_Document.Range(Mindjet.MindManager.Interop.MmRange.mmRangeAllTopics, False)

                    ' Delete all the WordX Attributes
                    o_Topic.Attributes((WordXAttributes.NamespaceUri)).DeleteAll()

                    ' Now delete all the WordX Icons (v6 workaround)
                    If o_Topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerRed) Then
                        ' Only the first marker found is removed, checking red, then orange, then
                        ' green, as in btnClearTopic_Click.
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerRed)
                    ElseIf o_Topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerOrange) Then
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerOrange)
                    ElseIf o_Topic.Icons.HasCustomIcon(Variables.SWordXMapMarkerGreen) Then
                        o_Topic.Icons.RemoveCustomIcon(Variables.SWordXMapMarkerGreen)
                    End If
                Next

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Catch ex As Exception
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(ex.Message)
                ' A map cleared only in part is not reported as cleared.
                THE_FORM.Close()
                THE_FORM.Dispose()
                Exit Sub
            End Try

            ' Collapse to one level
            o_Document.CenterInView()
            ' Using Windows ShowDialog from within MindManager must be parented by the MindManager application
            THE_FORM.Close()
            ' The confirmation form stays open until the clearing loop has run, and is disposed
            ' afterwards.
            THE_FORM.Dispose()
        Else
            ' User Answered "NO"
            ' User has cancelled the dialogue. Do nothing.
            THE_FORM.Close()
            THE_FORM.Dispose()
            ' Returning here keeps the success message from appearing when the user declines.
            Exit Sub
        End If


        ' Inform User of success
        Dim THE_FORM2 As New FrmMessagebox
        THE_FORM2.label_TitleText.Text = "WordX Notification"
        THE_FORM2.lblMessageText.Text = "Map cleared of all WordX tags."
        ' Now position the Form depending on Handed UI
        If Connect.WordXMm.Options.LeftHandedUserInterface = False Then
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (THE_FORM2.Width + 10), Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        End If
        If WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen Then
            THE_FORM2.StartPosition = FormStartPosition.CenterScreen
        Else
            THE_FORM2.Location = Connect.FormScreenPosition
        End If

        ' Show dialog as calling Form must be parented!
        If THE_FORM2.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
            ' Clicking YES simply closes the Message. [Button set to invisible in form.]
            THE_FORM2.Close()
            THE_FORM2.Dispose()
        Else
            THE_FORM2.Close()
            THE_FORM2.Dispose()
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' AppPath is joined directly to the file name, so it must end with a path separator. The
        ' guide opens in whatever application is associated with the file type.
        Process.Start(Variables.AppPath & "WordX User Guide.mmap")
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Process.Start(Variables.AppPath & "WordX User Guide.mmap")
    End Sub


End Class

End Namespace
