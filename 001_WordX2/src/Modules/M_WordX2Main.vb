' Keeps the WordX task pane in step with the active map. Style lists come from a comma-separated
' cache on the central topic, or are reloaded from the Word template when the cached timestamp no
' longer matches the file. sub_checkWordXDocument copies map-level and topic-level attributes into
' the pane's tree and controls, and picks one of three states: fully bound to the selected topic,
' map-only, or the inactive reset. Most pane updates run with FrmTaskPaneWordX2.SynchronisingTree
' raised and restore its earlier value in a Finally, so nested calls don't drop the flag.
' s_ShowWordX2Icons checks each topic's style against the topic style list, so that list must be
' populated first.
Option Explicit On

Imports System.IO
Imports Mindjet.MindManager.Interop
Imports WordX2.Configuration
Imports WordX2.Forms
Imports WordX2.Templates
Imports WordX2.Modules.M_Functions
Imports WordX2.Modules.MTaskPaneWordX2

Namespace Modules
    ''' <summary>
    ''' s_RefreshStyleComboBoxes and s_ShowWordX2Icons read Connect.WordXMm.ActiveDocument directly,
    ''' so they need an open map when called. sub_checkWordXDocument works only on the document
    ''' passed to it. Every member writes to the shared FrmTaskPaneWordX2 pane.
    ''' </summary>
    Friend Module M_WordX2Main
        ''' <summary>
        ''' Picks between the cached style lists and a fresh load from the template. The cache
        ''' counts as valid only when the stored attrTemplateTimeStamp text is exactly equal to the
        ''' template's LastWriteTime.ToString(). DateTime.ToString follows the current culture, so a
        ''' stamp written under another date format never matches, and that case simply forces a
        ''' reload.
        ''' </summary>
        Sub s_RefreshStyleComboBoxes()
            Dim sTemplateTimeStampFile As String = Connect.WordXMm.ActiveDocument.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTemplateTimeStamp")
            ' FileInfo does not throw for a path that doesn't exist, so this is safe before the
            ' existence check. A missing file gives a time that differs from any stored stamp,
            ' which sends control to the Else branch, where File.Exists decides.
            Dim oSystemTemplateFileInfo As New FileInfo(SCurrentWordTemplate)

            If sTemplateTimeStampFile = oSystemTemplateFileInfo.LastWriteTime.ToString Then
                Dim sStyleString As String = Connect.WordXMm.ActiveDocument.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrStyleString")
                Dim sTableString As String = Connect.WordXMm.ActiveDocument.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTableString")
                ' Cache hit: the lists are rebuilt from the two stored strings without opening the
                ' template, and nothing is written back to the map.
                PopulateStyleComboBoxes(sStyleString, sTableString)
                ' The pane's reset runs with SynchronisingTree raised, as the other resets do, so it
                ' writes nothing onto the topics still selected in the map that has just become active.
                Dim previousSuppressState As Boolean = FrmTaskPaneWordX2.SynchronisingTree
                FrmTaskPaneWordX2.SynchronisingTree = True
                Try
                    FrmTaskPaneWordX2.nud_Indent.Value = 0
                    FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
                    FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
                Finally
                    FrmTaskPaneWordX2.SynchronisingTree = previousSuppressState
                End Try
            Else
                ' Cache miss: the template is reloaded only if the file is still at
                ' SCurrentWordTemplate. Otherwise the warning below is shown, and the combo boxes
                ' keep whatever items they already had.
                If File.Exists(SCurrentWordTemplate) Then
                    Dim oRefreshForm As New FrmStyleRefresh

                    Try
                        oRefreshForm.Show()
                        ' Progress is reported as a percentage: 0 here, then 92, 97 and 100 after
                        ' the load. Load receives UpdateProgress as its callback, which leaves it
                        ' the range below 92 for its own reports.
                        oRefreshForm.UpdateProgress(0, "Preparing to refresh Word styles")

                        Dim oCatalog As WordTemplateStyleCatalog = WordTemplateStyleCatalog.Load(SCurrentWordTemplate, AddressOf oRefreshForm.UpdateProgress)

                        oRefreshForm.UpdateProgress(92, "Updating the WordX style lists")
                        ' The catalog's names are the same comma-separated strings that are stored
                        ' as the cache below. A later cache hit therefore rebuilds exactly the
                        ' lists shown now.
                        PopulateStyleComboBoxes(oCatalog.TopicStyleNames, oCatalog.TableStyleNames)

                        oRefreshForm.UpdateProgress(97, "Saving the refreshed style cache")
                        ' The stamp and both lists are written only after Load and
                        ' PopulateStyleComboBoxes have succeeded. If either throws, the old stamp
                        ' stays on the map, the stamps still differ, and the next call tries the
                        ' reload again.
                        Connect.WordXMm.ActiveDocument.CentralTopic(WordXAttributes.NamespaceUri).SetAttributeValue("attrTemplateTimeStamp", oSystemTemplateFileInfo.LastWriteTime.ToString)
                        Connect.WordXMm.ActiveDocument.CentralTopic(WordXAttributes.NamespaceUri).SetAttributeValue("attrStyleString", oCatalog.TopicStyleNames)
                        Connect.WordXMm.ActiveDocument.CentralTopic(WordXAttributes.NamespaceUri).SetAttributeValue("attrTableString", oCatalog.TableStyleNames)

                        ' In this branch the placeholder texts are set while SynchronisingTree
                        ' keeps its current value, and nud_Indent is left as it is.
                        FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
                        FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"

                        oRefreshForm.UpdateProgress(100, "WordX styles updated")
                    Finally
                        ' Runs whether or not Load or an attribute write throws, so the progress
                        ' form is always closed and disposed. Any exception still reaches the
                        ' caller.
                        oRefreshForm.CloseAfterCompletion()
                        oRefreshForm.Dispose()
                    End Try
                Else
                    MsgBox("The WordX Template associated with this map is missing or has moved." & vbCr &
                    "Please apply a new template to the map in order to export.", MsgBoxStyle.Information, "WordX Warning")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Replaces both lists, keeping the order of the names in each string. RemoveEmptyEntries
        ''' drops the gaps left by leading, trailing or doubled commas, so "Normal,,Heading 1,"
        ''' gives two items. Entries are not trimmed and duplicates are kept, so " Normal" keeps its
        ''' leading space. s_ShowWordX2Icons compares topic styles against these items with an exact
        ''' match.
        ''' </summary>
        Private Sub PopulateStyleComboBoxes(ByVal topicStyleNames As String, ByVal tableStyleNames As String)
            Dim sItem As String

            FrmTaskPaneWordX2.cbo_SelectStyle.Items.Clear()
            FrmTaskPaneWordX2.cbo_SetTableStyle.Items.Clear()

            For Each sItem In topicStyleNames.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                FrmTaskPaneWordX2.cbo_SelectStyle.Items.Add(sItem)
            Next

            For Each sTableItem As String In tableStyleNames.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                FrmTaskPaneWordX2.cbo_SetTableStyle.Items.Add(sTableItem)
            Next
        End Sub

        ''' <summary>
        ''' Chooses the pane state. If the map is WordX and the primary topic is too, every control
        ''' is bound to the topic and central-topic attributes. If the map is WordX but the topic is
        ''' not, only the map-level options are enabled. Otherwise the inactive reset runs. The
        ''' whole body runs with SynchronisingTree raised, like the resets.
        ''' </summary>
        Sub sub_checkWordXDocument(ByRef o_Document As Document)
            ' Saving and restoring the earlier value lets this call nest with
            ' s_WordXMenuIsInActive, which does the same. The flag returns to False only when the
            ' outermost caller finishes.
            Dim previousSuppressState As Boolean = FrmTaskPaneWordX2.SynchronisingTree

            FrmTaskPaneWordX2.SynchronisingTree = True
            Try
                If f_MapIsWordX(o_Document) = True Then 'A Map is selected
                    FrmTaskPaneWordX2.pb_SelectAllMatchingStyles.Enabled = True
                    FrmTaskPaneWordX2.pb_SelectAllMatchingTableStyles.Enabled = True
                    If f_TopicIsWordX(o_Document.Selection.PrimaryTopic) Then
                        FrmTaskPaneWordX2.btnClearMap.Enabled = True
                        FrmTaskPaneWordX2.btnClearTopic.Enabled = True
                        FrmTaskPaneWordX2.btn_Icons.Enabled = True
                        FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = True
                        ' Unlike the table style below, an empty topic style is shown as a blank
                        ' text and not replaced by the placeholder.
                        FrmTaskPaneWordX2.cbo_SelectStyle.Text = o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordStyleName")
                        FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = True
                        FrmTaskPaneWordX2.cbo_SetTableStyle.Text = o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTableStyleName")
                        ' An empty attrTableStyleName falls back to the "Set Table Style"
                        ' placeholder.
                        If FrmTaskPaneWordX2.cbo_SetTableStyle.Text.Length < 1 Then
                            FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
                        End If
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = True
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = True
                        FrmTaskPaneWordX2.nud_Indent.Enabled = True
                        ' Val reads an empty indent (a topic that has only a table style, set with
                        ' others selected) as 0. A number outside the control's Minimum and Maximum
                        ' throws ArgumentOutOfRangeException; the Finally still restores
                        ' SynchronisingTree.
                        FrmTaskPaneWordX2.nud_Indent.Value = CDec(Val(o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordIndentValue")))
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).Enabled = True
                        ' The map-level options, Nodes(0) children 0 to 4, are read from the
                        ' central topic. They show the same values whichever topic is selected.
                        ' Only the exact value "1" checks a node; an empty or any other value
                        ' unchecks it.
                        If o_Document.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTitlePage") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).Enabled = True
                        If o_Document.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTOC") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).Enabled = True
                        If o_Document.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrMapImage") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).Enabled = True
                        If o_Document.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrMapOveridesWordStyle") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).Enabled = True
                        If o_Document.CentralTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrMapFloatingTopicAppendix") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).Enabled = True
                        ' The topic-level options, Nodes(1) children 0 to 15, each pair a fixed
                        ' child index with one attribute of the primary topic and use the same "1"
                        ' rule. If the tree's nodes are reordered, these indices must change here,
                        ' in the map-only branch, in s_WordXMenuIsInActive and in
                        ' sub_UpdateTreeviewDefaults.
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordExportValue") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrPageBreak") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTopicNotes") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTaskInfo") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTopicImage") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrHyperlinks") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrAttachments") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrRelationships") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrCustomProperties") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrSpreadSheets") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrRowHeaders") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrColumnHeaders") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = Windows.Forms.CheckState.Unchecked
                        ' The callout node is usable only for a topic that is not the central
                        ' topic and has at least one callout. For example, with the central topic
                        ' selected it is disabled and unchecked even if its attrCallOuts is "1".
                        If o_Document.Selection.PrimaryTopic.IsCentralTopic = False Then
                            If o_Document.Selection.PrimaryTopic.AllCalloutTopics.Count > 0 Then
                                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = True
                                If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrCallOuts") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = Windows.Forms.CheckState.Unchecked
                            Else
                                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
                                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = Windows.Forms.CheckState.Unchecked
                            End If
                        Else
                            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
                            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = Windows.Forms.CheckState.Unchecked
                        End If
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrReviewComments") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrStandardIcons") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = Windows.Forms.CheckState.Unchecked
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).Enabled = True
                        If o_Document.Selection.PrimaryTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrTaskIcons") = "1" Then FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = Windows.Forms.CheckState.Checked Else FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = Windows.Forms.CheckState.Unchecked
                        ' The defaults group is refreshed from WordXSettings after the topic
                        ' values. In this file it is the only path that re-enables Nodes(2).
                        sub_UpdateTreeviewDefaults()
                        FrmTaskPaneWordX2.btn_Export.Enabled = True
                        FrmTaskPaneWordX2.btn_Templates.Enabled = True
                    Else
                        ' The map is WordX but the primary topic carries no WordX data. The
                        ' map-level nodes are enabled without reading attrTitlePage and the other
                        ' central-topic attributes, so they keep their earlier check states. The
                        ' topic-level nodes are disabled but not unchecked, and nud_Indent keeps
                        ' its value.
                        FrmTaskPaneWordX2.btnClearMap.Enabled = True
                        FrmTaskPaneWordX2.btnClearTopic.Enabled = True
                        FrmTaskPaneWordX2.btn_Icons.Enabled = True
                        FrmTaskPaneWordX2.pb_SelectAllMatchingStyles.Enabled = True
                        FrmTaskPaneWordX2.pb_SelectAllMatchingTableStyles.Enabled = True
                        ' Only the topic style box stays enabled here; the table style box and the
                        ' indent are disabled.
                        FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = True
                        FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
                        FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
                        FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = False
                        FrmTaskPaneWordX2.nud_Indent.Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).Enabled = True
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).Enabled = True
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).Enabled = True
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).Enabled = True
                        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).Enabled = True
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).Enabled = False
                        sub_UpdateTreeviewDefaults()
                        FrmTaskPaneWordX2.btn_Export.Enabled = True
                        FrmTaskPaneWordX2.btn_Templates.Enabled = True
                    End If
                Else 'No Map is selected
                    ' The same reset as when the menu is made inactive. btn_Templates is not touched,
                    ' so it keeps whatever state it had before; the defaults group is re-enabled only
                    ' through sub_UpdateTreeviewDefaults in the two WordX branches.
                    s_WordXMenuIsInActive()
                End If
            Finally
                FrmTaskPaneWordX2.SynchronisingTree = previousSuppressState
            End Try
        End Sub

        ''' <summary>
        ''' Mirrors WordXSettings.Current into Nodes(2). The parent node takes
        ''' UseDefaultExportOptions, and each child takes one default. Children 0 to 4 follow the
        ''' order of the map-level nodes Nodes(0) 0 to 4. Children 5 to 18 follow the topic-level
        ''' nodes Nodes(1) 2 to 15; for example, child 15 (callouts) pairs with Nodes(1).Nodes(12).
        ''' Topic nodes 0 and 1 have no default. The sub does not raise SynchronisingTree itself,
        ''' but its only callers in this file already have it raised.
        ''' </summary>
        Sub sub_UpdateTreeviewDefaults()
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Enabled = True
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Checked = WordXSettings.Current.UseDefaultExportOptions
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(0).Checked = WordXSettings.Current.IncludeDocumentTitleByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(1).Checked = WordXSettings.Current.IncludeTableOfContentsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(2).Checked = WordXSettings.Current.IncludeMapImageByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(3).Checked = WordXSettings.Current.OverrideWordStyleByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(4).Checked = WordXSettings.Current.CreateFloatingTopicAppendixByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(5).Checked = WordXSettings.Current.IncludeNotesByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(6).Checked = WordXSettings.Current.IncludeTaskInformationByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(7).Checked = WordXSettings.Current.IncludeTopicImagesByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(8).Checked = WordXSettings.Current.IncludeHyperlinksByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(9).Checked = WordXSettings.Current.IncludeAttachmentsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(10).Checked = WordXSettings.Current.IncludeRelationshipsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(11).Checked = WordXSettings.Current.IncludeCustomPropertiesByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(12).Checked = WordXSettings.Current.IncludeSpreadsheetsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(13).Checked = WordXSettings.Current.IncludeRowHeadersByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(14).Checked = WordXSettings.Current.IncludeColumnHeadersByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(15).Checked = WordXSettings.Current.IncludeCalloutsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(16).Checked = WordXSettings.Current.IncludeReviewCommentsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(17).Checked = WordXSettings.Current.IncludeStandardIconsByDefault
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(18).Checked = WordXSettings.Current.IncludeTaskIconsByDefault
        End Sub

        ''' <summary>
        ''' Resets the pane to its inactive state; the no-map branch of sub_checkWordXDocument runs
        ''' it too. SynchronisingTree is raised, so the reset writes nothing back onto the topics, the
        ''' central topic or the default options.
        ''' </summary>
        Sub s_WordXMenuIsInActive()
            Dim previousSuppressState As Boolean = FrmTaskPaneWordX2.SynchronisingTree
            FrmTaskPaneWordX2.SynchronisingTree = True
            Try
                FrmTaskPaneWordX2.btnClearMap.Enabled = False
                FrmTaskPaneWordX2.btnClearTopic.Enabled = False
                FrmTaskPaneWordX2.btn_Icons.Enabled = False
                FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = False
                FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = False
                FrmTaskPaneWordX2.nud_Indent.Enabled = False
                FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
                FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
                FrmTaskPaneWordX2.nud_Indent.Value = 0
                ' Every option node is both disabled and unchecked here, unlike the map-only
                ' branch of sub_checkWordXDocument, which changes only Enabled.
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = Windows.Forms.CheckState.Unchecked
                ' Only the parent of the defaults group is unchecked. Its children keep their
                ' Checked values until sub_UpdateTreeviewDefaults sets them from the settings
                ' again.
                FrmTaskPaneWordX2.tvWordX.Nodes(2).Enabled = False
                FrmTaskPaneWordX2.tvWordX.Nodes(2).CheckState = Windows.Forms.CheckState.Unchecked
                FrmTaskPaneWordX2.btn_Export.Enabled = False
            Finally
                FrmTaskPaneWordX2.SynchronisingTree = previousSuppressState
            End Try
        End Sub


        ''' <summary>
        ''' Recomputes each topic's marker across all topics. The three markers are removed first,
        ''' so a topic never ends up with two of them. Export value "1" with a known style gives
        ''' green, "0" with a known style gives orange, and an empty or unknown style with either
        ''' value gives red and forces the value to "0". Any other export value, such as empty,
        ''' leaves the topic unmarked and unchanged.
        ''' </summary>
        Sub s_ShowWordX2Icons()
            For Each o_Topic As Topic In Connect.WordXMm.ActiveDocument.Range(MmRange.mmRangeAllTopics, False)
                If o_Topic.Icons.HasCustomIcon(SWordXMapMarkerRed) Then o_Topic.Icons.RemoveCustomIcon(SWordXMapMarkerRed)
                If o_Topic.Icons.HasCustomIcon(SWordXMapMarkerOrange) Then o_Topic.Icons.RemoveCustomIcon(SWordXMapMarkerOrange)
                If o_Topic.Icons.HasCustomIcon(SWordXMapMarkerGreen) Then o_Topic.Icons.RemoveCustomIcon(SWordXMapMarkerGreen)
                If o_Topic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordExportValue") = "1" Then
                    Dim TopicStyle As String = o_Topic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordStyleName")
                    If TopicStyle.Length > 0 Then
                        ' Items.Contains compares strings exactly, so the case and spaces must
                        ' match an entry produced by PopulateStyleComboBoxes.
                        If Not FrmTaskPaneWordX2.cbo_SelectStyle.Items.Contains(TopicStyle) Then
                            If WordXSettings.Current.ShowWordXIcons Then o_Topic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png", True)
                            ' The export value is downgraded even when ShowWordXIcons is off, so
                            ' this sub changes export data as well as icons. For example, a topic
                            ' with value "1" whose style has been dropped from a refreshed
                            ' template becomes "0" and red. If the style comes back later, the
                            ' topic turns orange, not green, because its value stays "0".
                            o_Topic(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordExportValue", "0")
                        Else
                            If WordXSettings.Current.ShowWordXIcons Then o_Topic.Icons.AddCustomIcon(ImageDirectory & "W_Green_32.png", True)
                        End If
                    Else
                        If WordXSettings.Current.ShowWordXIcons Then o_Topic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png", True)
                        o_Topic(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordExportValue", "0")
                    End If
                Else
                    ' The value is read again here. Only "0" is handled, so topics that were never
                    ' set up for export are left alone.
                    If o_Topic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordExportValue") = "0" Then
                        Dim TopicStyle As String = o_Topic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordStyleName")
                        If TopicStyle.Length > 0 Then
                            If Not FrmTaskPaneWordX2.cbo_SelectStyle.Items.Contains(TopicStyle) Then
                                If WordXSettings.Current.ShowWordXIcons Then o_Topic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png", True)
                                o_Topic(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordExportValue", "0")
                            Else
                                ' Orange marks a topic with a valid style whose export value is
                                ' "0"; the value itself is not changed.
                                If WordXSettings.Current.ShowWordXIcons Then o_Topic.Icons.AddCustomIcon(ImageDirectory & "W_Orange_32.png", True)
                            End If
                        Else
                            If WordXSettings.Current.ShowWordXIcons Then o_Topic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png", True)
                            o_Topic(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordExportValue", "0")
                        End If
                    End If
                End If
            Next
        End Sub

    End Module
End Namespace
