Imports System.IO
Imports System.Runtime.InteropServices
Imports Mindjet.MindManager.Interop
Imports System.Windows.Forms
Imports Word = Microsoft.Office.Interop.Word

Namespace Modules
''' <summary>
''' Keeps the task pane in step with the active map: the style lists, the option tree and the topic
''' markers. Every routine writes straight to the controls of FrmTaskPaneWordX2, so it has to run on
''' the thread that created the pane.
''' </summary>
Module M_WordX2Main

    ''' <summary>
    ''' Fills the topic and table style lists from the template linked to the map. A cached copy on
    ''' the central topic is used when the template has not changed since the last import.
    ''' </summary>
    Public Sub s_RefreshStyleComboBoxes()

        Dim li As String
        li = Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTemplateTimeStamp")

        ' ---------------------- Compare to see if the template has previously been imported
        Dim LastWordXImportDate = New FileInfo(SCurrentWordTemplate)

        ' The stored stamp and the template's write time are compared as text. A change of culture
        ' or date format therefore counts as a changed template and reopens Word. A map that has
        ' never been imported has no stamp, so it always takes the reload path. When the two
        ' match, Word is not started and both lists are rebuilt from the names cached on the
        ' central topic.
        If li = LastWordXImportDate.LastWriteTime.ToString Then
            ' set the string array to hold the custom word styles that are a member of the map
            ' reset the style ComboBox on the taskpane
            FrmTaskPaneWordX2.cbo_SelectStyle.Items.Clear()
            FrmTaskPaneWordX2.cbo_SetTableStyle.Items.Clear()
            ' Every comma splits the text, so a cached list must be comma separated with no comma
            ' inside a name. An empty stored string still yields one empty item in the list.
            For Each Anarray As String In Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrStyleString").Split(CChar(","))
                Dim ms As String
                ms = Anarray
                FrmTaskPaneWordX2.cbo_SelectStyle.Items.Add(ms)
            Next
            For Each Anarray As String In Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTableString").Split(CChar(","))
                Dim ms As String
                ms = Anarray
                FrmTaskPaneWordX2.cbo_SetTableStyle.Items.Add(ms)
            Next
            ' On the fast path the indent and both boxes are reset to their prompts, so no earlier
            ' selection is left showing.
            FrmTaskPaneWordX2.nud_Indent.Value = 0
            FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
            FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"

        Else
            ' When the template is missing, the lists are not cleared, so the pane keeps whatever
            ' styles it showed before the message.
            If System.IO.File.Exists(SCurrentWordTemplate) Then

                ' Both lists are emptied first because the loop below only appends.
                FrmTaskPaneWordX2.cbo_SelectStyle.Items.Clear()
                FrmTaskPaneWordX2.cbo_SetTableStyle.Items.Clear()

                ' Show is not modal, so the progress form stays up while the work below runs and
                ' is closed after Word quits.
                Dim RefreshStyles = New WordX2.Forms.FrmStyleRefresh
                RefreshStyles.Label1.Text = "Opening Microsoft Word"
                RefreshStyles.Show()
                Dim ReturnStyle As Word.Style

                Dim wordApp As New Microsoft.Office.Interop.Word.Application
                Dim wordDoc As Microsoft.Office.Interop.Word.Document
                ' Adding a document based on the template leaves the template file itself
                ' unchanged. The new document's Styles include Word's built-in styles as well as
                ' those the template defines.
                wordDoc = wordApp.Documents.Add(Template:=SCurrentWordTemplate.ToString)
                RefreshStyles.Label1.Text = "Refreshing Styles"
                For Each ReturnStyle In wordDoc.Styles
                    ' Word has five style types. The four text types go to the topic list and
                    ' table styles go to the table list, so every style lands in exactly one list.
                    If ReturnStyle.Type = Word.WdStyleType.wdStyleTypeCharacter Or ReturnStyle.Type = Word.WdStyleType.wdStyleTypeLinked Or ReturnStyle.Type = Word.WdStyleType.wdStyleTypeList Or ReturnStyle.Type = Word.WdStyleType.wdStyleTypeParagraph Then
                        ' NameLocal is the name in Word's interface language. Style names stored
                        ' on topics are compared against this text.
                        FrmTaskPaneWordX2.cbo_SelectStyle.Items.Add(ReturnStyle.NameLocal)
                    ElseIf ReturnStyle.Type = Word.WdStyleType.wdStyleTypeTable Then
                        FrmTaskPaneWordX2.cbo_SetTableStyle.Items.Add(ReturnStyle.NameLocal)
                    End If
                Next

                RefreshStyles.Label1.Text = "Closing Microsoft Word"
                ' The document is closed without saving before Word quits, so Quit never stops to
                ' ask about changes. The Application object is released last so that the Word
                ' process can exit.
                wordDoc.Close(SaveChanges:=Word.WdSaveOptions.wdDoNotSaveChanges)
                wordApp.Quit()
                Marshal.ReleaseComObject(wordApp)
                RefreshStyles.Close()
                RefreshStyles.Dispose()

                ' -------------------update the date value on the map
                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTemplateTimeStamp", LastWordXImportDate.LastWriteTime.ToString)
                ' The cache is written only after Word has closed. The stamp set just above and
                ' these two lists together let the next call take the fast path. Whatever these
                ' builders return has to be comma separated, because the fast path splits on
                ' commas.
                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrStyleString", M_Functions.f_StringBuilderStyle.ToString)
                Connect.WordXMm.ActiveDocument.CentralTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrTableString", M_Functions.f_StringBuilderTable.ToString)
                'set the form to default values
                'DON'T DO THIS IF YOU WANT TO KEEP THE UNDO CHANGE MAP AS SELECTED CHANGE CHNAGE TO SELECTED CHANGE
                FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
                ' After a reload both boxes show their prompts rather than a style from the new
                ' list.
                FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"

            Else
                ' Chr(13) breaks the message onto a second line.
                MsgBox("The WordX Template associated with this map is missing or has moved." & Chr(13) & "Please apply a new template to the map in order to export.", MsgBoxStyle.Information, "WordX Warning")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The pane has three states. If the map is not WordX aware, everything is disabled and
    ''' cleared. If the map is aware but the selected topic is not, map options are enabled and
    ''' topic options are disabled. If both are aware, every option mirrors the stored attributes.
    ''' </summary>
    Public Sub sub_checkWordXDocument(ByRef o_Document As Document)

        ' ------------------ this is based around the stataement is the document WordX aware
        ' ------------------ is the selected topic aware as well
        ' ------------------ the user can still select a new non WordXAware Style 

        If f_MapIsWordX(o_Document) Then
            ' The match selection buttons depend only on the map being aware, not on the selected
            ' topic.
            FrmTaskPaneWordX2.pb_SelectAllMatchingStyles.Enabled = True
            FrmTaskPaneWordX2.pb_SelectAllMatchingTableStyles.Enabled = True
            ' Only the primary topic of the selection is read, even when several topics are
            ' selected.
            If f_TopicIsWordX(o_Document.Selection.PrimaryTopic) Then
                ' When at least 1 topic is WordX then enable all controls
                FrmTaskPaneWordX2.btnClearMap.Enabled = True
                FrmTaskPaneWordX2.btnClearTopic.Enabled = True
                FrmTaskPaneWordX2.btn_Icons.Enabled = True

                FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = True

                FrmTaskPaneWordX2.cbo_SelectStyle.Text = o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName")
                FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = True
                SetRegistryKeyBooleanSetting("StyleTableSelect", True)
                FrmTaskPaneWordX2.cbo_SetTableStyle.Text = o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTableStyleName")
                ' A topic with no table style shows the prompt text instead of an empty box.
                If FrmTaskPaneWordX2.cbo_SetTableStyle.Text.Length < 1 Then
                    FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = True
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = True

                FrmTaskPaneWordX2.nud_Indent.Enabled = True
                ' CDec throws if the stored indent is empty or not a number. A value outside the
                ' control's Minimum to Maximum range throws ArgumentOutOfRangeException.
                FrmTaskPaneWordX2.nud_Indent.Value = CDec(o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordIndentValue")) ' reset numeric up down

                ' Nodes(0) holds map options, read from the central topic, so they look the same
                ' whatever topic is selected. Nodes(1) holds options of the selected topic.
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).Enabled = True
                'set treeview to match the map
                If o_Document.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTitlePage") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).Enabled = True
                If o_Document.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTOC") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).Enabled = True
                If o_Document.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrMapImage") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).Enabled = True
                If o_Document.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrMapOveridesWordStyle") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).Enabled = True
                If o_Document.CentralTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrMapFloatingTopicAppendix") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = CheckState.Unchecked
                End If

                ' An attribute ticks its node only when it is exactly "1". Any other value,
                ' including an empty one, shows the node unticked.
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrPageBreak") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTopicNotes") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTaskInfo") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTopicImage") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrHyperlinks") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrAttachments") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrRelationships") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrCustomProperties") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrSpreadSheets") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrRowHeaders") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrColumnHeaders") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = CheckState.Unchecked
                End If
                ' The callout option applies only to a topic other than the central topic that has
                ' at least one callout. Otherwise it is disabled and also unticked, so a tick left
                ' from the previously selected topic is not shown.
                If Not o_Document.Selection.PrimaryTopic.IsCentralTopic Then
                    'calloutcheckbox
                    If o_Document.Selection.PrimaryTopic.AllCalloutTopics.Count > 0 Then
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = True
                        If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrCallOuts") = "1" Then
                            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = CheckState.Checked
                        Else
                            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = CheckState.Unchecked
                        End If
                    Else
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
                        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = CheckState.Unchecked
                    End If
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrReviewComments") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrStandardIcons") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = CheckState.Unchecked
                End If
                FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).Enabled = True
                If o_Document.Selection.PrimaryTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTaskIcons") = "1" Then
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = CheckState.Checked
                Else
                    FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = CheckState.Unchecked
                End If
                ' The defaults are refreshed in both aware branches, so they stay current
                ' whichever kind of topic is selected.
                sub_UpdateTreeviewDefaults()
                FrmTaskPaneWordX2.btn_Export.Enabled = True
                FrmTaskPaneWordX2.btn_Templates.Enabled = True
            Else
                'THE SELECTED TOPIC IS NOT WORDXAWARE
                FrmTaskPaneWordX2.btnClearMap.Enabled = True
                FrmTaskPaneWordX2.btnClearTopic.Enabled = True
                FrmTaskPaneWordX2.btn_Icons.Enabled = True
                FrmTaskPaneWordX2.pb_SelectAllMatchingStyles.Enabled = True
                FrmTaskPaneWordX2.pb_SelectAllMatchingTableStyles.Enabled = True

                FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = True
                SetRegistryKeyBooleanSetting("StyleTopicSelect", False)
                FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
                FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
                ' Table style and indent stay disabled until the topic has been given a topic
                ' style, while the topic style box stays open for that.
                FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = False
                FrmTaskPaneWordX2.nud_Indent.Enabled = False

                ' Map options stay usable and topic options are disabled. Check states are not
                ' changed here.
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
        Else
            'THE DOCUMENT IS NOT WORD X AWARE. NOTHING CAN BE SELECTED DISABLE CONTROLS
            FrmTaskPaneWordX2.btnClearMap.Enabled = False
            FrmTaskPaneWordX2.btnClearTopic.Enabled = False
            FrmTaskPaneWordX2.btn_Icons.Enabled = False
            FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = False
            FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = False
            FrmTaskPaneWordX2.nud_Indent.Enabled = False

            ' These registry flags are reset along with the boxes they accompany.
            SetRegistryKeyBooleanSetting("StyleTopicSelect", False)
            SetRegistryKeyBooleanSetting("StyleTableSelect", False)
            FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
            FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
            FrmTaskPaneWordX2.nud_Indent.Value = 0

            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = CheckState.Unchecked

            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = CheckState.Unchecked

            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = CheckState.Unchecked
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = CheckState.Unchecked

            ' The whole default branch is disabled and unticked as one node.
            FrmTaskPaneWordX2.tvWordX.Nodes(2).Enabled = False
            FrmTaskPaneWordX2.tvWordX.Nodes(2).CheckState = CheckState.Unchecked

            ' btn_Templates is not touched here and keeps its previous state.
            FrmTaskPaneWordX2.btn_Export.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The default branch holds 19 children. Children 0 to 4 pair with the map options in Nodes(0).
    ''' From child 5 on, Nodes(2).Nodes(n + 3) pairs with Nodes(1).Nodes(n); for example, Notes is
    ''' Nodes(1).Nodes(2) and Nodes(2).Nodes(5). The export value and page break options have no
    ''' default here.
    ''' </summary>
    Public Sub sub_UpdateTreeviewDefaults()
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Enabled = True
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(0).Checked = GetRegistryKeyBooleanSetting("wx2DocumentTitleD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(1).Checked = GetRegistryKeyBooleanSetting("wx2TableOfContentsD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(2).Checked = GetRegistryKeyBooleanSetting("wx2MapImageD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(3).Checked = GetRegistryKeyBooleanSetting("wx2MapStyleOverRideD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(4).Checked = GetRegistryKeyBooleanSetting("wx2FloatingTopicAppendixD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(5).Checked = GetRegistryKeyBooleanSetting("wx2NotesD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(6).Checked = GetRegistryKeyBooleanSetting("wx2TaskInformationD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(7).Checked = GetRegistryKeyBooleanSetting("wx2ImageD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(8).Checked = GetRegistryKeyBooleanSetting("wx2HyperlinksD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(9).Checked = GetRegistryKeyBooleanSetting("wx2AttachmentsD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(10).Checked = GetRegistryKeyBooleanSetting("wx2RelationshipsD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(11).Checked = GetRegistryKeyBooleanSetting("wx2CustomPropertiesD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(12).Checked = GetRegistryKeyBooleanSetting("wx2SpreadsheetD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(13).Checked = GetRegistryKeyBooleanSetting("wx2RowHeadersD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(14).Checked = GetRegistryKeyBooleanSetting("wx2ColumnHeadersD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(15).Checked = GetRegistryKeyBooleanSetting("wx2CallOutD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(16).Checked = GetRegistryKeyBooleanSetting("wx2ReviewCommentsD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(17).Checked = GetRegistryKeyBooleanSetting("wx2StandardIconsD")
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Nodes(18).Checked = GetRegistryKeyBooleanSetting("wx2TaskIconsD")
    End Sub
    ''' <summary>
    ''' This applies the same reset as the branch for a map that is not WordX aware. Keep the two in
    ''' step when a control or tree node is added.
    ''' </summary>
    Public Sub s_WordXMenuIsInActive()
        FrmTaskPaneWordX2.btnClearMap.Enabled = False
        FrmTaskPaneWordX2.btnClearTopic.Enabled = False
        FrmTaskPaneWordX2.btn_Icons.Enabled = False
        FrmTaskPaneWordX2.cbo_SelectStyle.Enabled = False
        FrmTaskPaneWordX2.cbo_SetTableStyle.Enabled = False
        FrmTaskPaneWordX2.nud_Indent.Enabled = False

        SetRegistryKeyBooleanSetting("StyleTopicSelect", False)
        SetRegistryKeyBooleanSetting("StyleTableSelect", False)
        FrmTaskPaneWordX2.cbo_SelectStyle.Text = "Set Topic Style"
        FrmTaskPaneWordX2.cbo_SetTableStyle.Text = "Set Table Style"
        FrmTaskPaneWordX2.nud_Indent.Value = 0

        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(0).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(1).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(2).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(3).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(0).Nodes(4).CheckState = CheckState.Unchecked

        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(0).CheckState = CheckState.Unchecked

        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(1).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(2).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(3).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(4).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(5).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(6).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(7).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(8).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(9).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(10).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(11).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(12).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(13).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(14).CheckState = CheckState.Unchecked
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(1).Nodes(15).CheckState = CheckState.Unchecked

        ' The defaults branch is disabled and unticked as one node.
        FrmTaskPaneWordX2.tvWordX.Nodes(2).Enabled = False
        FrmTaskPaneWordX2.tvWordX.Nodes(2).CheckState = CheckState.Unchecked

        FrmTaskPaneWordX2.btn_Export.Enabled = False


    End Sub
    Public Sub s_ShowWordX2Icons()
        'check if there are any of our icons showing if there then remove them
        For Each SingleTopic As Topic In Connect.WordXMm.ActiveDocument.Range(MmRange.mmRangeAllTopics)
            ' Only one marker is removed per topic on each pass, the first one found in red,
            ' orange, green order. Removal runs even when the icon setting is off, so turning the
            ' setting off clears the markers on the next run. The names checked here have to match
            ' the icons added below, or a rerun stacks a second marker.
            If SingleTopic.Icons.HasCustomIcon(SWordXMapMarkerRed) Then
                SingleTopic.Icons.RemoveCustomIcon(SWordXMapMarkerRed)
            ElseIf SingleTopic.Icons.HasCustomIcon(SWordXMapMarkerOrange) Then
                SingleTopic.Icons.RemoveCustomIcon(SWordXMapMarkerOrange)
            ElseIf SingleTopic.Icons.HasCustomIcon(SWordXMapMarkerGreen) Then
                SingleTopic.Icons.RemoveCustomIcon(SWordXMapMarkerGreen)
            End If

            'set icons based on export value
            If SingleTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "1" Then
                ' An exported topic with a known style gets green. An empty or unknown style gets
                ' red.
                Dim s_style As String
                s_style = SingleTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName")
                If s_style.Length > 0 Then
                    ' This is an exact match against the topic style list, so it relies on
                    ' s_RefreshStyleComboBoxes having filled that list first. If the list is
                    ' empty, every tagged topic is marked red and has its export value cleared to
                    ' "0".
                    If Not FrmTaskPaneWordX2.cbo_SelectStyle.Items.Contains(s_style) Then 'if does not exists in the combobox then turn the map marker off
                        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                            SingleTopic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png")
                        End If
                        ' The export value is cleared whether or not icons are shown, so the map
                        ' data changes even with the icon setting off.
                        SingleTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0") ' sets the export value to false 
                    Else
                        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                            SingleTopic.Icons.AddCustomIcon(ImageDirectory & "W_Green_32.png")
                        End If
                    End If
                Else
                    If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                        SingleTopic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png")
                    End If
                    SingleTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0") ' sets the export value to false 
                End If
            ElseIf SingleTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "0" Then
                ' A topic tagged but not exported gets orange when its style is still known. A
                ' topic whose export value is neither "1" nor "0" gets no marker and is left
                ' unchanged.
                Dim s_Style As String
                s_Style = SingleTopic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName")
                If s_Style.Length > 0 Then
                    If Not FrmTaskPaneWordX2.cbo_SelectStyle.Items.Contains(s_Style) Then 'if does not exists in the combobox then turn the map marker off
                        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                            SingleTopic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png")
                        End If
                        SingleTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0") ' sets the export value to false 
                    Else
                        If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                            SingleTopic.Icons.AddCustomIcon(ImageDirectory & "W_Orange_32.png")
                        End If
                    End If
                Else
                    If GetRegistryKeyBooleanSetting("wx2ShowWordXIcons") = True Then
                        SingleTopic.Icons.AddCustomIcon(ImageDirectory & "W_Red_32.png")
                    End If
                    SingleTopic("http://brimevia.co.uk/oWord/").SetAttributeValue("attrWordExportValue", "0") ' sets the export value to false 
                End If
            End If
        Next
    End Sub

End Module
End Namespace
