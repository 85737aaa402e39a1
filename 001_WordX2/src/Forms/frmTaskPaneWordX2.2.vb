Imports System.ComponentModel
Imports Syncfusion.Windows.Forms.Tools
Imports Mindjet.MindManager.Interop
Imports WordX2.Modules

Namespace Forms
Public Class frmTaskPaneWordX2

    ''' <summary>
    ''' Set by f_ValidateExport and read by btn_Export_Click to build its message. It is meaningful
    ''' only straight after a call to f_ValidateExport.
    ''' </summary>
    Dim i_invalidTopicCnt As Integer = 0

#Region "Combo Box Handlers"

    Private Sub cbo_SelectStyle_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_SelectStyle.SelectionChangeCommitted

        Dim o_Document As Document = Connect.WordXMm.ActiveDocument

        If (o_Document IsNot Nothing) Then

            Dim oCurrentSelection As Selection = o_Document.Selection

            ' With an empty selection nothing is tagged, but the document check and reselection
            ' below still run.
            If Not oCurrentSelection.IsEmpty Then

                For Each o_SelectedTopic As Topic In oCurrentSelection

                    'set or Remove Selected Word Style Name
                    If M_Functions.f_TopicIsWordX(o_SelectedTopic) Then
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordStyleName", cbo_SelectStyle.Text)
                    Else
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordStyleName", cbo_SelectStyle.Text)
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "1")
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrShowInMap", "1")

                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrHyperlinkText", GetRegistryKeyStringSetting("wx2HyperlinkText"))
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRelationshipText", GetRegistryKeyStringSetting("wx2RelationshipText"))

                        'set topic export options
                        If GetRegistryKeyBooleanSetting("wx2TaskInformationD") = True Then
                            ' Each per-topic option is copied from its registry default ("...D"
                            ' key) as "1" or "0". Changing a default later does not touch topics
                            ' tagged earlier.
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskInfo", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskInfo", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2NotesD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicNotes", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicNotes", "0")
                        End If

                        ' Read from wx2CallOutD, which the CallOutsD node writes.
                        If GetRegistryKeyBooleanSetting("wx2CallOutD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCallOut", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCallOut", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2RelationshipsD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRelationships", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRelationships", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2ImageD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicImage", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicImage", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2HyperlinksD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrHyperlinks", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrHyperlinks", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2SpreadsheetD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrSpreadSheets", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrSpreadSheets", "0")
                        End If

                        ' Read from wx2CustomPropertiesD, which the PropertiesD node writes.
                        If GetRegistryKeyBooleanSetting("wx2CustomPropertiesD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCustomProperties", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCustomProperties", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2CustomPropertiesD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCustomProperties", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCustomProperties", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2ReviewCommentsD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrReviewComments", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrReviewComments", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2AttachmentsD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrAttachments", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrAttachments", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2ColumnHeadersD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrColumnHeaders", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrColumnHeaders", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2RowHeadersD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRowHeaders", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRowHeaders", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2StandardIconsD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrStandardIcons", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrStandardIcons", "0")
                        End If

                        If GetRegistryKeyBooleanSetting("wx2TaskIconsD") = True Then
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskIcons", "1")
                        Else
                            o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskIcons", "0")
                        End If

                        ' A page break is never taken from the defaults; it always starts off for
                        ' a newly tagged topic.
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrPageBreak", "0")

                        ' The green marker is added only when the icon display option is on,
                        ' matching the green used for included topics in sub_UpdateWordXIcons.
                        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                            o_SelectedTopic.Icons(False).AddCustomIcon(ImageDirectory & "W_Green_32.png", True)
                        End If

                        'enable the Include checkbox
                        tvWordX.Nodes(1).Nodes(0).Enabled = True
                        ' Nodes(1).Nodes(0) is the "Include in Export" node only because of the
                        ' designer's node order: the second root, first child. Reordering the tree
                        ' nodes in the designer breaks this index and the Include state shown for
                        ' new topics.
                        tvWordX.Nodes(1).Nodes(0).CheckState = CheckState.Checked

                        nud_Indent.Enabled = True
                        ' Indent is reset to 0 and then written explicitly, because ValueChanged
                        ' does not fire when Value was already 0. In that case the attribute would
                        ' otherwise not be set.
                        nud_Indent.Value = 0
                        ' Value is a Decimal between 0 and 10, the designer's default Minimum and
                        ' its Maximum, and is stored as its string form, for example "0".
                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordIndentValue", nud_Indent.Value)
                    End If

                Next
            End If
        End If

        sub_checkWordXDocument(o_Document)
        ' Collapses a multi-topic selection down to its primary topic once the style has been
        ' applied.
        o_Document.Selection.PrimaryTopic.SelectOnly()

    End Sub

    ''' <summary>
    ''' The table style is written to every selected topic, whether or not it is a WordX topic, and
    ''' no default options are set.
    ''' </summary>
    Private Sub cbo_SetTableStyle_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_SetTableStyle.SelectionChangeCommitted

        Dim o_Document As Document = Connect.WordXMm.ActiveDocument

        If (o_Document IsNot Nothing) Then

            Dim o_CurrentSelection As Selection = o_Document.Selection

            If o_CurrentSelection IsNot Nothing Then
                For Each o_SelectedTopic As Topic In o_CurrentSelection
                    o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTableStyleName", cbo_SetTableStyle.Text)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fires both for user edits and for code that sets Value, as in the style handler. Either way
    ''' the value goes to every selected topic.
    ''' </summary>
    Private Sub nud_Indent_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nud_Indent.ValueChanged

        Dim o_Document As Document = Connect.WordXMm.ActiveDocument

        If (o_Document IsNot Nothing) Then

            Dim o_CurrentSelection As Selection = o_Document.Selection

            If (o_CurrentSelection IsNot Nothing) Then

                For Each o_SelectedTopic As Topic In o_CurrentSelection
                    o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordIndentValue", nud_Indent.Value)
                Next
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The button label names the action it will take: "Icons Off" while icons are shown.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'set key function table ui
        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") Then
            btn_Icons.Text = "Icons Off "
        Else
            btn_Icons.Text = "Icons On  "
        End If
    End Sub

#Region "Help Text Options Handler"


    ''' <summary>
    ''' Handles every check change in the options tree. Map options without a trailing D write to
    ''' the central topic and to the registry. Topic options write only to selected topics that are
    ''' already WordX topics. Options ending in D write only registry defaults. Nothing happens
    ''' unless the map is a WordX map, the selection is not empty and the primary object is not a
    ''' relationship.
    ''' </summary>
    Private Sub tvWordX_AfterCheck(ByVal sender As Object, ByVal e As TreeNodeAdvEventArgs) Handles tvWordX.AfterCheck

        'check for a valid topic selection
        If f_MapIsWordX(Connect.WordXMm.ActiveDocument) Then
            If Not Connect.WordXMm.ActiveDocument.Selection.IsEmpty Then
                ' A relationship as the primary object skips all option handling and the icon
                ' refresh.
                If Connect.WordXMm.ActiveDocument.Selection.PrimaryObject IsNot Nothing And Not Connect.WordXMm.ActiveDocument.Selection.PrimaryObject.Type = Mindjet.MindManager.Interop.MmDocumentObjectType.mmDocumentObjectTypeRelationship Then

                    ' Dispatch is on the node's Tag string set in the designer, so each Case must
                    ' match a Tag exactly. An indeterminate check state matches neither branch in
                    ' any case and writes nothing.
                    Select Case e.Node.Tag
                        Case Is = "DocumentTitle"
                            'include the document title
                            If e.Node.CheckState = CheckState.Checked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTitlePage", "1")
                                ' The map option is saved both on the central topic and in the
                                ' registry.
                                SetRegistryKeyBooleanSetting("wx2DocumentTitle", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTitlePage", "0")
                                SetRegistryKeyBooleanSetting("wx2DocumentTitle", False)
                            End If

                        Case Is = "TableOfContents"
                            'include the table of contents
                            If e.Node.CheckState = CheckState.Checked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTOC", "1")
                                SetRegistryKeyBooleanSetting("wx2TableOfContents", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTOC", "0")
                                SetRegistryKeyBooleanSetting("wx2TableOfContents", False)
                            End If

                        Case Is = "MapImage"
                            'export the map image
                            If e.Node.CheckState = CheckState.Checked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrMapImage", "1")
                                SetRegistryKeyBooleanSetting("wx2MapImage", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrMapImage", "0")
                                SetRegistryKeyBooleanSetting("wx2MapImage", False)
                            End If

                        Case Is = "MapOveridesWordStyle"
                            'topic style overrides the template
                            If e.Node.CheckState = CheckState.Checked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrMapOveridesWordStyle", "1")
                                ' The registry key name differs from the node tag and the
                                ' attribute name. Keep wx2MapStyleOverRide in step with whatever
                                ' reads it.
                                SetRegistryKeyBooleanSetting("wx2MapStyleOverRide", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrMapOveridesWordStyle", "0")
                                SetRegistryKeyBooleanSetting("wx2MapStyleOverRide", False)
                            End If

                        Case Is = "FloatingTopicAppendix"
                            'create an appendix for floating topics
                            If e.Node.CheckState = CheckState.Checked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrMapFloatingTopicAppendix", "1")
                                SetRegistryKeyBooleanSetting("wx2FloatingTopicAppendix", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrMapFloatingTopicAppendix", "0")
                                SetRegistryKeyBooleanSetting("wx2FloatingTopicAppendix", False)
                            End If
                        ' Only topics that are already WordX topics are changed. Untagged selected
                        ' topics are ignored and must be tagged via a style first.
                        Case Is = "Include"
                            'include the selected topics in the export
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0")

                                    End If
                                End If
                            Next
                        Case Is = "NewPage"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrPageBreak", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrPageBreak", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Notes"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic

                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicNotes", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicNotes", "0")

                                    End If
                                End If
                            Next
                        Case Is = "TaskInformation"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskInfo", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskInfo", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Image"

                            'export the image for the selected topics
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicImage", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTopicImage", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Hyperlinks"
                            'export the hyperlink(s)
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrHyperlinks", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrHyperlinks", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Attachments"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrAttachments", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrAttachments", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Relationships"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRelationships", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRelationships", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Properties"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCustomProperties", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCustomProperties", "0")

                                    End If
                                End If
                            Next
                        Case Is = "Spreadsheet"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrSpreadSheets", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrSpreadSheets", "0")

                                    End If
                                End If
                            Next
                        Case Is = "RowHeaders"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRowHeaders", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrRowHeaders", "0")

                                    End If
                                End If
                            Next
                        Case Is = "ColumnHeaders"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrColumnHeaders", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrColumnHeaders", "0")

                                    End If
                                End If
                            Next
                        Case Is = "CallOut"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCallOuts", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrCallOuts", "0")

                                    End If
                                End If
                            Next
                        Case Is = "ReviewComments"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrReviewComments", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrReviewComments", "0")

                                    End If
                                End If
                            Next
                        Case Is = "StandardIcons"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrStandardIcons", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrStandardIcons", "0")

                                    End If
                                End If
                            Next
                        Case Is = "TaskIcons"
                            For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                                If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                                    If e.Node.CheckState = CheckState.Checked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskIcons", "1")

                                    ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                        o_SelectedTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTaskIcons", "0")

                                    End If
                                End If
                            Next
                        ' Only the flag is stored; no defaults are copied onto topics here.
                        Case Is = "DefaultExportOptions"

                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2UseDefaultOptions", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2UseDefaultOptions", False)
                            End If
                            'set the default options

                            'document title
                        Case Is = "DocumentTitleD"

                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2DocumentTitleD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2DocumentTitleD", False)
                            End If

                            'table of contents
                        Case Is = "TableOfContentsD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2TableOfContentsD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2TableOfContentsD", False)
                            End If

                            'map image
                        Case Is = "MapImageD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2MapImageD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2MapImageD", False)
                            End If

                            'notes
                        Case Is = "NotesD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2NotesD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2NotesD", False)
                            End If

                            'task information
                        Case Is = "TaskInformationD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2TaskInformationD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2TaskInformationD", False)
                            End If

                            'image
                        Case Is = "ImageD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2ImageD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2ImageD", False)
                            End If

                            'hyperlinks
                        Case Is = "HyperlinksD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2HyperlinksD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2HyperlinksD", False)
                            End If

                            'attachments
                        Case Is = "AttachmentsD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2AttachmentsD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2AttachmentsD", False)
                            End If

                            'relationships
                        Case Is = "RelationshipsD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2RelationshipsD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2RelationshipsD", False)
                            End If

                            'properties
                        Case Is = "PropertiesD"
                            ' The PropertiesD node writes registry key wx2CustomPropertiesD, which
                            ' is the key read when a new topic is first tagged. The node tag and
                            ' the registry key name differ.
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2CustomPropertiesD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2CustomPropertiesD", False)
                            End If

                            'spreadsheet
                        Case Is = "SpreadsheetD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2SpreadsheetD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2SpreadsheetD", False)
                            End If

                            'row headers
                        Case Is = "RowHeadersD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2RowHeadersD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2RowHeadersD", False)
                            End If

                            'column headers
                        Case Is = "ColumnHeadersD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2ColumnHeadersD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2ColumnHeadersD", False)
                            End If

                            'call out
                        Case Is = "CallOutsD"
                            ' The CallOutsD node writes wx2CallOutD, the key read when a new topic
                            ' is first tagged. Keep both names in step if either changes.
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2CallOutD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2CallOutD", False)
                            End If
                        Case Is = "MapStyleOverRideD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2MapStyleOverRideD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2MapStyleOverRideD", False)
                            End If

                        Case Is = "FloatingTopicAppendixD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2FloatingTopicAppendixD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2FloatingTopicAppendixD", False)
                            End If
                            'review comments
                        Case Is = "ReviewCommentsD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2ReviewCommentsD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2ReviewCommentsD", False)
                            End If

                            'standard icons
                        Case Is = "StandardIconsD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2StandardIconsD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2StandardIconsD", False)
                            End If

                            'task icons
                        Case Is = "TaskIconsD"
                            If e.Node.CheckState = CheckState.Checked Then
                                SetRegistryKeyBooleanSetting("wx2TaskIconsD", True)
                            ElseIf e.Node.CheckState = CheckState.Unchecked Then
                                SetRegistryKeyBooleanSetting("wx2TaskIconsD", False)
                            End If


                    End Select

                    ' Icons are refreshed after every case, including the registry-only default
                    ' options, so a changed Include state shows its new colour straight away.
                    For Each o_SelectedTopic As Topic In Connect.WordXMm.ActiveDocument.Selection
                        If f_TopicIsWordX(o_SelectedTopic) Then 'Check if Topic is a WordX topic
                            sub_UpdateWordXIcons(o_SelectedTopic)
                        End If
                    Next
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes at most one WordX marker, checking red, then orange, then green. It then adds green
    ''' for an export value of "1" and orange for "0". Any other value, or icons switched off,
    ''' leaves the topic with no marker. Topics without WordX attributes are left alone.
    ''' </summary>
    Public Sub sub_UpdateWordXIcons(ByRef o_SelectedTopic As Mindjet.MindManager.Interop.Topic)

        If o_SelectedTopic.HasAttributesNamespace("http://brimevia.co.uk/oWord/") = True Then

            ' Because of the ElseIf chain, a topic carrying two markers loses only the first one
            ' found per call.
            If o_SelectedTopic.Icons(False).HasCustomIcon(SWordXMapMarkerRed) Then
                o_SelectedTopic.Icons(False).RemoveCustomIcon(SWordXMapMarkerRed)
            ElseIf o_SelectedTopic.Icons(False).HasCustomIcon(SWordXMapMarkerOrange) Then
                o_SelectedTopic.Icons(False).RemoveCustomIcon(SWordXMapMarkerOrange)
            ElseIf o_SelectedTopic.Icons(False).HasCustomIcon(SWordXMapMarkerGreen) Then
                o_SelectedTopic.Icons(False).RemoveCustomIcon(SWordXMapMarkerGreen)
            End If

            If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") Then
                If o_SelectedTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "1" Then
                    o_SelectedTopic.Icons(False).AddCustomIcon(ImageDirectory & "W_Green_32.png", True)
                ElseIf o_SelectedTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "0" Then
                    o_SelectedTopic.Icons(False).AddCustomIcon(ImageDirectory & "W_Orange_32.png", True)
                End If
            End If
        End If

    End Sub

    Private Sub btn_Icons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Icons.Click

        'set the display option state
        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") Then
            ' The flag is flipped before s_ShowWordX2Icons is called, and the label then names the
            ' opposite action.
            SetRegistryKeyBooleanSetting("wx2ShowWordXIcons", False)
            'hide the mm status icon
            s_ShowWordX2Icons()
            btn_Icons.Text = "Icons On"
        ElseIf Not GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") Then
            SetRegistryKeyBooleanSetting("wx2ShowWordXIcons", True)
            'show the mm status icon
            s_ShowWordX2Icons()
            btn_Icons.Text = "Icons Off"
        End If
        ' Saves My.Settings. The icon flag itself is stored through the registry helpers.
        My.Settings.Save()

    End Sub
#End Region

    Private Sub btn_Templates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Templates.Click

        ' The MindManager window rectangle is captured first because every placement below is
        ' computed from _rect.
        Connect.PtrMindManagerApplication = Connect.WordXMm.hWnd
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)

        'show templates form
        Dim frm_LoadTemplates As New frmTemplates
        'position the form over the MindManager app
        If Connect.WordXMm.Options.LeftHandedUserInterface Then
            ' Dialogs open 10 pixels inside MindManager's top-left corner for a left-handed
            ' layout, otherwise inside the top-right. Example: window Right = 1920, form width 400
            ' gives x = 1920 - 410 = 1510.
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (frm_LoadTemplates.Width + 10), Connect._rect.Top + 10)
        End If


        ' The centre-screen setting takes precedence over the position worked out above.
        If GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") Then
            frm_LoadTemplates.StartPosition = FormStartPosition.CenterScreen
        Else
            frm_LoadTemplates.Location = Connect.FormScreenPosition
        End If

        If frm_LoadTemplates.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' Reads the selected node after OK, so the templates form must return OK only with a
            ' node selected. Its Tag holds the template path.
            s_TemplateName = frm_LoadTemplates.TreeView1.SelectedNode.Text
            s_TemplatePath = frm_LoadTemplates.TreeView1.SelectedNode.Tag.ToString
            ' The templates dialog is disposed before the progress form opens.
            frm_LoadTemplates.Close()
            frm_LoadTemplates.Dispose()

            Dim frm_LoadStyles As New frmApplyStylesProgress

            'position the form over the MindManager app
            If Connect.WordXMm.Options.LeftHandedUserInterface Then
                Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
            Else
                Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (frm_LoadStyles.Width + 10), Connect._rect.Top + 10)
            End If

            If GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") Then
                frm_LoadStyles.StartPosition = FormStartPosition.CenterScreen
            Else
                frm_LoadStyles.Location = Connect.FormScreenPosition
            End If

            ' Shown modeless, so this handler returns while the styles form is still open.
            frm_LoadStyles.Show()
        Else
            frm_LoadTemplates.Close()
            frm_LoadTemplates.Dispose()
        End If

    End Sub

#Region "Export Button Handlers"


    'export options
    Private Sub btn_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Export.Click
        ' Validation must run first; it marks the invalid topics and sets i_invalidTopicCnt, which
        ' the message below reports.
        If f_ValidateExport() = True Then
            Export.u()
        Else
            ps_DisplayErrorMessage("The current export configuration includes " & i_invalidTopicCnt & " topic(s) with unsupported styles for the selected Word template." & vbCrLf & vbCrLf & _
                                   "These topics have been identified with a RED WordX icon.")
        End If

    End Sub

    ''' <summary>
    ''' Same style check as f_ValidateExport, but it reports through FrmMessagebox and removes only
    ''' the green marker, not the orange one.
    ''' </summary>
    Private Sub btn_Validate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim o_Document As Document
        Dim o_Topic As Topic
        ' This local count hides the class field, so the count used by the export message is not
        ' changed here.
        Dim i_invalidTopicCnt As Integer = 0

        o_Document = Connect.WordXMm.ActiveDocument
        o_Topic = o_Document.CentralTopic
        Dim s_WordTemplatePath As String = o_Topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordTemplatePath")

        If My.Computer.FileSystem.FileExists(s_WordTemplatePath.ToString) Then
            'check the Word Style exists
            For Each o_Topic In o_Document.Range(MmRange.mmRangeAllTopics, True)
                Dim s_WordStyleName As String = o_Topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName")
                ' Topics with an empty style name are not checked.
                If s_WordStyleName.Length > 0 Then
                    ' A style counts as valid only if its exact name is among the items currently
                    ' loaded in cbo_SelectStyle; the template file itself is not read here. If the
                    ' combo holds no items, every styled topic counts as invalid.
                    If Not cbo_SelectStyle.Items.Contains(s_WordStyleName) Then
                        'increment the invalid topic count
                        i_invalidTopicCnt = i_invalidTopicCnt + 1
                        ' Setting the export value to "0" is stored on the topic, so it stays
                        ' excluded after its style is corrected until Include is checked again.
                        o_Topic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0")
                        o_Topic.Icons(False).AddCustomIcon(ImageDirectory & "W_Red_32.png", True)

                        If o_Topic.Icons(False).ContainsCustomIcon(SWordXMapMarkerGreen) Then
                            o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerGreen)
                        End If


                    End If
                End If

            Next

            If i_invalidTopicCnt > 0 Then

                Dim f_Messagebox As New FrmMessagebox
                f_Messagebox.lblMessageText.Text = "The current export configuration includes " & i_invalidTopicCnt & " topic(s) with unsupported styles for the selected Word template. These topics have been identified with a RED WordX icon and will not be included in the export."

                If f_Messagebox.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    f_Messagebox.Close()
                    f_Messagebox.Dispose()
                Else
                    f_Messagebox.Close()
                    f_Messagebox.Dispose()
                End If
            End If


        Else

            Dim f_Messagebox As New FrmMessagebox
            f_Messagebox.lblMessageText.Text = "There is not a valid Word template associated with this map." & vbCrLf & vbCrLf & " Please clear the Central Topic and apply a style that exists"

            If f_Messagebox.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                f_Messagebox.Close()
                f_Messagebox.Dispose()
            Else
                f_Messagebox.Close()
                f_Messagebox.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the invalid count and returns True only when the template file exists and every topic
    ''' with a style name uses a style listed in cbo_SelectStyle. It has side effects: invalid
    ''' topics are excluded from export and marked red. Example: 3 styled topics, 1 unknown style
    ''' gives a count of 1 and returns False.
    ''' </summary>
    Function f_ValidateExport() As Boolean

        Dim o_Document As Document
        Dim o_Topic As Topic
        i_invalidTopicCnt = 0

        o_Document = Connect.WordXMm.ActiveDocument
        o_Topic = o_Document.CentralTopic
        Dim s_WordTemplatePath As String = o_Topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordTemplatePath")

        ' FileExists returns False for an empty or malformed path, so an untemplated map takes the
        ' error branch.
        If My.Computer.FileSystem.FileExists(s_WordTemplatePath.ToString) Then
            'check the Word Style exists
            For Each o_Topic In o_Document.Range(MmRange.mmRangeAllTopics, True)
                Dim s_WordStyleName As String = o_Topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName")
                ' Topics with no style name are skipped and never counted as invalid.
                If s_WordStyleName.Length > 0 Then
                    If Not cbo_SelectStyle.Items.Contains(s_WordStyleName) Then
                        'increment the invalid topic count
                        i_invalidTopicCnt = i_invalidTopicCnt + 1
                        o_Topic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0")
                        ' The red marker is added before green and orange are removed, so the
                        ' topic always carries a marker during the change.
                        o_Topic.Icons(False).AddCustomIcon(ImageDirectory & "W_Red_32.png", True)

                        If o_Topic.Icons(False).ContainsCustomIcon(SWordXMapMarkerGreen) Then
                            o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerGreen)
                        End If

                        If o_Topic.Icons(False).ContainsCustomIcon(SWordXMapMarkerOrange) Then
                            o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerOrange)
                        End If

                    End If
                End If
            Next
            If i_invalidTopicCnt > 0 Then
                Return False
            Else
                Return True
            End If
        Else
            ' The error is shown here, and the count stays 0 for this path.
            ps_DisplayErrorMessage("There is not a valid Word template associated with this map." & vbCrLf & vbCrLf & " Please clear the Central Topic and apply a Word template.")
            Return False
        End If

    End Function

    Private Sub btn_Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Options.Click
        Connect.PtrMindManagerApplication = Connect.WordXMm.hWnd
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)
        Dim f_TopicOptions As New FrmSettings

        f_TopicOptions.label_TitleText.Text = "WordX Options"

        'position the form over the MindManager app
        If Connect.WordXMm.Options.LeftHandedUserInterface Then
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (f_TopicOptions.Width + 10), Connect._rect.Top + 10)
        End If

        If GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") Then
            f_TopicOptions.StartPosition = FormStartPosition.CenterScreen
        Else
            f_TopicOptions.Location = Connect.FormScreenPosition
        End If

        ' Both results close and dispose the settings dialog the same way.
        If f_TopicOptions.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then

            f_TopicOptions.Close()
            f_TopicOptions.Dispose()
        Else
            f_TopicOptions.Close()
            f_TopicOptions.Dispose()
        End If


    End Sub

#End Region

    'functions
    Private Sub pb_SelectAllMatchingStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_SelectAllMatchingStyles.Click

        Try

            Dim o_Document As Document = Connect.WordXMm.ActiveDocument

            If (o_Document IsNot Nothing) Then
                ' Matching topics are added to the current selection rather than replacing it.
                ' Matching compares the combo's current Text exactly.
                For Each o_Topic As Topic In o_Document.Range(MmRange.mmRangeAllTopics, False)
                    If o_Topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName") = cbo_SelectStyle.Text Then
                        o_Document.Selection.Add(o_Topic)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Any interop failure is reported and the selection is left as far as it got.
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub pb_SelectAllMatchingTableStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_SelectAllMatchingTableStyles.Click

        Try

            Dim o_Document As Document = Connect.WordXMm.ActiveDocument

            If (o_Document IsNot Nothing) Then
                ' Adds every topic whose table style equals the combo text to the existing
                ' selection.
                For Each o_Topic As Topic In o_Document.Range(MmRange.mmRangeAllTopics, False)
                    If o_Topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTableStyleName") = cbo_SetTableStyle.Text Then
                        o_Document.Selection.Add(o_Topic)
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every WordX attribute from each selected topic and removes one marker. Topics
    ''' without WordX attributes are skipped.
    ''' </summary>
    Private Sub btnClearTopic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearTopic.Click

        Dim o_Selection As Mindjet.MindManager.Interop.Selection
        o_Selection = Connect.WordXMm.ActiveDocument.Selection


        If (o_Selection IsNot Nothing) Then

            For Each o_Topic As Topic In o_Selection
                If o_Topic.HasAttributesNamespace("http://brimevia.co.uk/oWord/") = True Then
                    o_Topic("http://brimevia.co.uk/oWord/").DeleteAll()

                    If o_Topic.Icons(False).HasCustomIcon(SWordXMapMarkerRed) Then
                        o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerRed)
                    ElseIf o_Topic.Icons(False).HasCustomIcon(SWordXMapMarkerOrange) Then
                        o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerOrange)
                    ElseIf o_Topic.Icons(False).HasCustomIcon(SWordXMapMarkerGreen) Then
                        o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerGreen)
                    End If

                End If
            Next

            ' Runs after the loop whether or not any topic was actually cleared.
            s_WordXMenuIsInActive()

        End If


    End Sub

    ''' <summary>
    ''' Asks for confirmation, then strips WordX attributes and markers from every topic in the map.
    ''' </summary>
    Private Sub btnClearMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMap.Click

        Dim o_Document As Mindjet.MindManager.Interop.Document
        Dim o_Topic As Mindjet.MindManager.Interop.Topic

        o_Document = Connect.WordXMm.ActiveDocument

        'set the info box display position
        Connect.PtrMindManagerApplication = Connect.WordXMm.hWnd
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)

        Dim f_FrmConform As New FrmMessageboxYesNo
        f_FrmConform.label_TitleText.Text = "Clear Map"
        f_FrmConform.lblMessageText.Text = "Do you wish to REMOVE ALL WordX attributes from the current Map!" & vbCrLf & vbCrLf & _
                                                      "This may take a few minutes on large Maps!" & vbCrLf & vbCrLf & _
                                                      "The Map will collapse to display level 1 Topics when complete"

        If Connect.WordXMm.Options.LeftHandedUserInterface Then
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (f_FrmConform.Width + 10), Connect._rect.Top + 10)
        End If

        If GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") Then
            f_FrmConform.StartPosition = FormStartPosition.CenterScreen
        Else
            f_FrmConform.Location = Connect.FormScreenPosition
        End If

        ' Only Yes proceeds; any other result closes the dialog without changes.
        If f_FrmConform.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then

            Try

                Cursor.Current = Cursors.WaitCursor

                ' Unlike Clear Topic, this does not check for the WordX namespace first and calls
                ' DeleteAll on every topic.
                For Each o_Topic In o_Document.Range(MmRange.mmRangeAllTopics, False)
                    o_Topic("http://brimevia.co.uk/oWord/").DeleteAll()

                    If o_Topic.Icons(False).HasCustomIcon(SWordXMapMarkerRed) Then
                        o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerRed)
                    ElseIf o_Topic.Icons(False).HasCustomIcon(SWordXMapMarkerOrange) Then
                        o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerOrange)
                    ElseIf o_Topic.Icons(False).HasCustomIcon(SWordXMapMarkerGreen) Then
                        o_Topic.Icons(False).RemoveCustomIcon(SWordXMapMarkerGreen)
                    End If
                Next

                Cursor.Current = Cursors.Default


            Catch ex As Exception
                ' If a topic fails partway through, the loop stops there. Topics before it stay
                ' cleared, and the cursor is restored either way.
                Cursor.Current = Cursors.Default
                MsgBox(ex.Message)
            End Try

            ' Runs whether or not the loop completed.
            o_Document.CenterInView()
            f_FrmConform.Close()
            f_FrmConform.Dispose()

        Else
            f_FrmConform.Close()
            f_FrmConform.Dispose()
            ' Leaving here on No means the "cleared" notice below appears only after a Yes, even
            ' if the loop stopped early.
            Exit Sub
        End If

        Dim f_Messagebox As New FrmMessagebox
        f_Messagebox.label_TitleText.Text = "WordX Notification"
        f_Messagebox.lblMessageText.Text = "Map cleared of all WordX tags."

        'position the form over the MindManager app
        If Connect.WordXMm.Options.LeftHandedUserInterface Then
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New System.Drawing.Point(Connect._rect.Right - (f_Messagebox.Width + 10), Connect._rect.Top + 10)
        End If

        If GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") Then
            f_Messagebox.StartPosition = FormStartPosition.CenterScreen
        Else
            f_Messagebox.Location = Connect.FormScreenPosition
        End If

        If f_Messagebox.ShowDialog() <> System.Windows.Forms.DialogResult.Yes Then
            f_Messagebox.Close()
            f_Messagebox.Dispose()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' AppPath is concatenated directly, so it must end with a path separator. The .mmap file
        ' opens through its shell file association, and Process.Start throws if the file is
        ' missing.
        System.Diagnostics.Process.Start(AppPath & "WordX User Guide.mmap")
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ' Same action as the User Guide link.
        System.Diagnostics.Process.Start(AppPath & "WordX User Guide.mmap")
    End Sub
End Class
End Namespace
