Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Text.RegularExpressions

Namespace Modules
    Module Export
        Public ExportTopics As ArrayList
        Public ExportFloatingTopics As ArrayList
        Public WithEvents Tc1 As Mindjet.MindManager.Interop.TopicFinder
        Dim _oWord As Word.Application
        Dim _oDoc As Word.Document
        Public DocLocation As String
        Private cTemp As Color
        Private wdc As Word.WdColor
        Private ReadOnly FrmExport As WordX2.Forms.FrmExportProgress = New WordX2.Forms.FrmExportProgress()
        Public ImageUsed As Boolean = False

        Sub TopicExportCounter_TopicFound(ByVal topic As Mindjet.MindManager.Interop.Topic)
            Try
                ' Only topics whose export attribute is exactly "1" are collected. Floating topics
                ' go to their own list so they can be handled apart from the main tree. Both lists
                ' must be created before the finder raises this event, because nothing here
                ' creates them.
                If topic.HasAttributesNamespace("http://brimevia.co.uk/oWord/") Then
                    If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "1" Then
                        If topic.IsFloatingTopic Then
                            ExportFloatingTopics.Add(topic)
                        Else
                            ExportTopics.Add(topic)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' An error is shown and the topic is skipped, but the finder keeps raising events
                ' for the remaining topics.
                MsgBox(ex.Message)
            End Try
        End Sub

        Sub ExportSelectedTopicX(ByVal topic As Mindjet.MindManager.Interop.Topic)
            Dim oStyleName As String
            Dim oTableStyleName As String
            Dim oPrefix As String = ""
            Dim oIndent As String
            Dim oIndentValue As Integer
            Dim oSdate As Date
            Dim oDdate As Date
            Dim oSdateX As String
            Dim oDdateX As String
            Dim oDurationUnit As Mindjet.MindManager.Interop.MmDurationUnit
            Dim oEffortUnit As Mindjet.MindManager.Interop.MmDurationUnit
            Dim oDuration As Double
            Dim oEffort As Double
            Dim oDurationType As String = ""
            Dim oDurationValue As String = ""
            Dim oEffortType As String = ""
            Dim oEffortValue As String = ""
            Dim oTaskPriority As Mindjet.MindManager.Interop.MmTaskPriority
            Dim oWordPriority As String
            Dim oTaskCOmplete As Integer
            Dim oITaskCompleteImagePath As String = ""
            Dim oResources As String

            Try
                ' A topic with no Word style name is skipped entirely. It does not advance the
                ' progress bar and writes nothing to the document.
                If Not (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName") = "") Then
                    oStyleName = topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordStyleName")
                    oTableStyleName = topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTableStyleName")
                    oIndent = topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordIndentValue")
                    '-------------------------------------------------------------------------------------------------------
                    If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrWordExportValue") = "1" Then
                        ' The bar advances before any content is written, so a central topic
                        ' skipped below as a title page still counts toward progress.
                        FrmExport.pb1.Increment()
                        FrmExport.Label2.Text = topic.Text
                        '------------------------------------------------------------------------------------------------------------------
                        If oIndent = "None" Or oIndent = "" Or oIndent = "0" Then
                            oIndentValue = 0
                        Else
                            oIndentValue = CType(oIndent, Integer)
                        End If
                        '---------------------------------------------------------------------------------------------------------
                        If topic.Task.IsEmpty = False Then
                            ' Task values are gathered only for topics that have a task. Otherwise
                            ' the locals keep their initial values, and Evaluate_Task_Export tests
                            ' IsEmpty again before using them.
                            Call Evaluate_task_information(topic, oTaskPriority, oWordPriority, oPrefix, oTaskCOmplete, oITaskCompleteImagePath, oSdate, oDdate, oSdateX, oDdateX, oDuration, oDurationUnit, oDurationType, oDurationValue, oEffort, oEffortUnit, oEffortType, oEffortValue, oResources)
                        End If
                        '---------------------------------------------------------------------------------------------------------
                        Try
                            '---------------------------------------------------------------------------------------------------------------------------------------
                            If topic.IsCentralTopic = True And topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTitlePage") = "1" Then
                                ' A central topic flagged for the title page writes no body
                                ' content. Leaving the Try here skips every export step below for
                                ' it.
                                Exit Try ' exit 
                            End If
                            If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrPageBreak") = "1" Then
                                ' A page break is made as a new section, so each flagged topic
                                ' starts a fresh section.
                                _oDoc.Sections.Add()
                            End If
                            ' The order of these calls is the order in which each part of the
                            ' topic appears in the document. Every call appends after the previous
                            ' one.
                            Call Export_Topic_Text(topic, oStyleName, oIndentValue)
                            Call Evaluate_Topic_Icons(topic, oIndentValue)
                            Call Evaluate_Notes_Export(topic, oIndentValue)
                            Call Evaluate_CallOuts_Export(topic, oIndentValue)
                            Call Evaluate_Task_Export(topic, oResources, oSdateX, oDdateX, oSdate, oDdate, oDurationValue, oDurationType, oEffortValue, oEffortType, oWordPriority, oTaskPriority, oPrefix, oITaskCompleteImagePath, oTaskCOmplete, oTableStyleName, oIndentValue)
                            Call Evaluate_Properties_Export(topic, oTableStyleName, oIndentValue)
                            Call Evaluate_Spreadsheet_Export(topic, oTableStyleName, oIndentValue)
                            Call Evaluate_ReviewComments_Export(topic, oTableStyleName, oIndentValue)
                            Call Evaluate_Relationships_Export(topic, oTableStyleName, oIndentValue)
                            Call Evaluate_Hyperlink_Export(topic, oTableStyleName, oIndentValue)
                            Call Evaluate_Attachment_Export(topic, oIndentValue)
                            '--------------------------------------------------------------------------------------------------------------------------
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                        '--------------------------------------------------------------------------------------------------------------------------                 
                    End If
                    ' --------------------------------------------------------------------------------------------------------------------------
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End Sub

        'Custom Topic Icons
        Sub Evaluate_Topic_Icons(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)

            Dim boolExportTaskIcons As Boolean = False
            Dim boolExportStandardIcons As Boolean = False

            ' With default options on, the global registry settings decide what is exported and
            ' the per-topic attributes are ignored. Otherwise only the topic attributes count.
            ' Every Evaluate_ routine below follows this same rule.
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2StandardIconsD") = True Then
                    boolExportStandardIcons = True
                End If

                If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2TaskIconsD") = True Then
                    boolExportTaskIcons = True
                End If

                Call Export_Topic_Icons(topic, pNumber, boolExportTaskIcons, boolExportStandardIcons)
            Else
                If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTaskIcons") = "1" Then
                    boolExportTaskIcons = True
                End If

                If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrStandardIcons") = "1" Then
                    boolExportStandardIcons = True

                End If
                Call Export_Topic_Icons(topic, pNumber, boolExportTaskIcons, boolExportStandardIcons)
            End If


        End Sub

        Sub Export_Topic_Icons(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short, ByRef boolExportTaskIcons As Boolean, ByRef boolExportStandardIcons As Boolean)
            Try
                'Create New paragraph
                Dim oParagraph As Word.Paragraph
                ' This paragraph is added even when no icon table follows, so every topic leaves
                ' one paragraph here.
                oParagraph = _oDoc.Paragraphs.Add()
                Dim maxTaskIconCount As Integer = 0

                ' Each task icon kind adds one column: priority when it is 1 to 9, completion when
                ' it is 0 to 100. A topic with both needs two cells.
                If (topic.Task.Priority > 0 And topic.Task.Priority <= 9) Then
                    maxTaskIconCount = maxTaskIconCount + 1
                End If

                If (topic.Task.Complete >= 0 And topic.Task.Complete <= 100) Then
                    maxTaskIconCount = maxTaskIconCount + 1
                End If

                Dim maxStandardIconCount As Integer = 0
                If topic.UserIcons.Count > 0 Then
                    maxStandardIconCount = maxStandardIconCount + topic.UserIcons.Count
                End If

                ' The column count depends on which icon kinds are enabled. For example, 2 task
                ' icons plus 3 user icons with both enabled gives 5 columns.
                If boolExportStandardIcons = True Or boolExportTaskIcons = True Then
                    Dim oTable As Word.Table
                    Dim oColumnCount As Integer = 0
                    If boolExportStandardIcons = True And boolExportTaskIcons = True Then
                        oColumnCount = maxTaskIconCount + maxStandardIconCount
                    ElseIf boolExportStandardIcons = True And boolExportTaskIcons = False Then
                        oColumnCount = maxStandardIconCount
                    ElseIf boolExportStandardIcons = False And boolExportTaskIcons = True Then
                        oColumnCount = maxTaskIconCount
                    End If

                    ' With zero columns no table is created, because Word cannot add a table with
                    ' no columns.
                    If oColumnCount > 0 Then

                        oTable = _oDoc.Tables.Add(oParagraph.Range, 1, oColumnCount)
                        'setup intial column
                        Dim oCellCount As Integer = 1

                        If maxTaskIconCount > 0 And boolExportTaskIcons = True Then
                            'Add Priority Icon
                            Dim priorityIcon As Word.InlineShape = Nothing
                            If topic.Task.Priority > 0 Then
                                Select Case topic.Task.Priority
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority1
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P1.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority2
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P2.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority3
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P3.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority4
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P4.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority5
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P5.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority6
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P6.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority7
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P7.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority8
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P8.png")
                                    Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority9
                                        priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "P9.png")
                                End Select

                                ' Task icons are drawn at 75% of their file size, while user icons
                                ' below are drawn at 300%.
                                priorityIcon.ScaleHeight = 75
                                priorityIcon.ScaleWidth = 75

                                oCellCount = oCellCount + 1 'increment the cellcount
                            End If

                            '----------------------------------------------------------------------------
                            'Add Task Complete Icon
                            If topic.Task.Complete > -1 Then

                                ' Completion is shown by bucket. 0 uses its own image, and
                                ' otherwise the next bucket bound above the value is used: 30
                                ' shows the 35 image, and 76 to 90 show the 90 image. Only exactly
                                ' 100 uses the 100 image.
                                If topic.Task.Complete = 0 Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "x0.png")
                                ElseIf (topic.Task.Complete > 0 And topic.Task.Complete <= 10) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "10.png")
                                ElseIf (topic.Task.Complete > 10 And topic.Task.Complete <= 25) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "25.png")
                                ElseIf (topic.Task.Complete > 25 And topic.Task.Complete <= 35) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "35.png")
                                ElseIf (topic.Task.Complete > 35 And topic.Task.Complete <= 50) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "50.png")
                                ElseIf (topic.Task.Complete > 50 And topic.Task.Complete <= 65) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "65.png")
                                ElseIf (topic.Task.Complete > 65 And topic.Task.Complete <= 75) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "75.png")
                                ElseIf (topic.Task.Complete > 75 And topic.Task.Complete <= 90) Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "90.png")
                                ElseIf topic.Task.Complete = 100 Then
                                    priorityIcon = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Images\" & "100.png")
                                End If

                                priorityIcon.ScaleHeight = 75
                                priorityIcon.ScaleWidth = 75
                                oCellCount = oCellCount + 1 'increment cell count
                            End If
                        End If

                        ' user defined icons 
                        Dim uuid As Guid
                        If maxStandardIconCount > 0 And boolExportStandardIcons = True Then
                            ' One file name per topic is reused for every user icon. Each icon is
                            ' saved, embedded and deleted before the next one is saved under the
                            ' same name.
                            uuid = Guid.NewGuid
                            For Each ico As Mindjet.MindManager.Interop.Icon In topic.UserIcons
                                Dim iconName As String = Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png"
                                ico.Save(iconName, Mindjet.MindManager.Interop.MmGraphicType.mmGraphicTypePng)
                                Dim iconImage As Word.InlineShape = oTable.Rows(1).Cells(oCellCount).Range.InlineShapes.AddPicture(iconName)
                                iconImage.ScaleHeight = 300
                                iconImage.ScaleWidth = 300

                                ' Deleting is allowed here because AddPicture embeds the picture
                                ' by default rather than linking to the file.
                                If File.Exists(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png") Then
                                    File.Delete(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png")
                                End If
                                oCellCount = oCellCount + 1 'increment cell count
                            Next

                        End If

                        ' Every cell is given a fixed size of 18 pt high by 24 pt wide, so the
                        ' icons form a uniform strip whatever their source size.
                        oTable.Rows(1).SetHeight(18, Word.WdRowHeightRule.wdRowHeightExactly)
                        For Each c As Word.Cell In oTable.Rows(1).Cells
                            c.SetWidth(24, Word.WdRulerStyle.wdAdjustSameWidth)
                            c.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalBottom
                        Next

                        If pNumber > 0 Then
                            Try
                                ' The indent is a quarter inch per level. For example, level 2
                                ' gives 0.5 inch, which is 36 pt. The / operator returns a Double,
                                ' so level 1 gives 0.25 and not 0.
                                oTable.Rows.SetLeftIndent(_oWord.InchesToPoints(pNumber / 4), Word.WdRulerStyle.wdAdjustNone)
                            Catch ex As Exception
                                MsgBox(ex.ToString)
                            End Try

                        End If
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                MsgBox(ex.ToString)
            End Try

        End Sub

        Sub Evaluate_Notes_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2NotesD") = True Then
                    Call Export_Topic_Notes(topic, pNumber)
                End If
            Else
                If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTopicNotes") = "1" Then
                    Call Export_Topic_Notes(topic, pNumber)
                End If
            End If
        End Sub

        Sub Export_Topic_Notes(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)
            If Not (topic.Notes.IsEmpty = True) Then
                Try
                    ' The notes are committed first so that the XHTML export contains the current
                    ' note content.
                    topic.Notes.Commit()
                    Dim htmlNotes As String = ""
                    Dim htmlFile As String
                    Try
                        Dim uuid As Guid = Guid.NewGuid
                        ' The GUID names this export's images. If the export fails, htmlNotes
                        ' stays empty and an empty file is still inserted below.
                        htmlNotes = topic.Notes.ExportToXhtml(uuid.ToString(), Variables.ResourceDirectory & "Temp\TempNotesImages\", Variables.ResourceDirectory & "Temp\NotesImagesLarge\")
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    If htmlNotes.Contains("<img src=") = True Then
                        ' The + 10 skips the 9 characters of <img src= and the opening quote. The
                        ' + 17 covers the 16 characters of NotesImagesLarge and the separator
                        ' after it. For example, src="C:\x\NotesImagesLarge\a.png" yields the
                        ' prefix C:\x\NotesImagesLarge\ as the result.
                        Dim beginString As Integer = htmlNotes.IndexOf("<img src=", StringComparison.Ordinal) + 10
                        Dim endString As Integer = htmlNotes.IndexOf("NotesImagesLarge", StringComparison.Ordinal) + 17
                        ' If NotesImagesLarge does not appear, endString becomes 16 and the
                        ' Substring length is negative. Substring then throws, and the outer Catch
                        ' skips writing the notes.
                        Dim result As String = htmlNotes.Substring(beginString, endString - beginString)
                        While htmlNotes.Contains(result)
                            ' The prefix found from the first image is replaced in every image
                            ' reference, so all images point at the small-image folder.
                            htmlNotes = htmlNotes.Replace(result, Variables.ResourceDirectory & "Temp\TempNotesImages\")
                        End While
                    End If
                    ' The same file name is used for every topic, so each topic's notes overwrite
                    ' the previous file before it is inserted.
                    htmlFile = Variables.ResourceDirectory & "\Temp\TempAttachments\tempHtmlFile.html"
                    Dim strWriter As New IO.StreamWriter(htmlFile)
                    strWriter.WriteLine(htmlNotes)
                    strWriter.Close()

                    Dim oParagraph As Word.Paragraph
                    oParagraph = _oDoc.Paragraphs.Add()

                    ' insert html file attachment into word doc
                    Dim oTable As Word.Table
                    Dim insertRange As Word.Range = oParagraph.Range

                    ' If image exists then table will exist so add to the table
                    If pNumber > 0 Then
                        oParagraph.Range.InsertParagraphBefore()
                        oTable = _oDoc.Tables.Add(oParagraph.Range, 1, 1)
                        oTable.Rows(1).Cells(1).Range.InsertFile(Variables.ResourceDirectory & "\Temp\TempAttachments\tempHtmlFile.html", Missing.Value, False, Missing.Value, Missing.Value)
                        oTable.Rows.SetLeftIndent(_oWord.InchesToPoints(pNumber / 4), Word.WdRulerStyle.wdAdjustNone)
                    Else
                        oParagraph.Range.InsertFile(Variables.ResourceDirectory & "\Temp\TempAttachments\tempHtmlFile.html", Missing.Value, False, Missing.Value, Missing.Value)
                    End If

                    '########################################################################### 
                    ' add image object
                    If topic.HasImage = True Then
                        ' The topic image is written only from inside the notes export, and only
                        ' when the topic attribute is set. With default options on, or with empty
                        ' notes, no image is exported.
                        If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTopicImage") = "1" Then
                            Try
                                Dim I As Mindjet.MindManager.Interop.Image = topic.Image
                                Dim uuid As Guid = Guid.NewGuid
                                ' The image is saved at ten times its map size so that it stays
                                ' sharp after Word scales it.
                                I.SaveWithSize(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png", Mindjet.MindManager.Interop.MmGraphicType.mmGraphicTypePng, (I.Width * 10), (I.Height * 10))
                                Dim ii As Word.InlineShape
                                If pNumber > 0 Then
                                    ' insert image and entire html file into table word doc

                                    ii = oTable.Range.InlineShapes.AddPicture(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png")
                                    System.Threading.Thread.Sleep(500)
                                    ' ConvertToShape turns the inline picture into a floating
                                    ' shape so the text can wrap tightly around it.
                                    ii.ConvertToShape.WrapFormat.Type = Word.WdWrapType.wdWrapTight

                                Else
                                    ' insert image into word doc
                                    ii = insertRange.InlineShapes.AddPicture(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png")
                                    System.Threading.Thread.Sleep(500)
                                    ii.ConvertToShape.WrapFormat.Type = Word.WdWrapType.wdWrapTight
                                End If

                                If File.Exists(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png") Then
                                    File.Delete(Variables.ResourceDirectory & "Temp\" & uuid.ToString & ".png")
                                End If
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                        End If
                    End If
                    '--------------------------------------------------------------------

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End If
        End Sub

        Sub Evaluate_CallOuts_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2CallOutD") = True Then
                    Call Export_CallOuts(topic, pNumber)
                End If
            Else
                If topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrCallOuts") = "1" Then
                    Call Export_CallOuts(topic, pNumber)
                End If
            End If
        End Sub

        Sub Export_CallOuts(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)
            ' The central topic never exports callouts.
            If topic.IsCentralTopic = False Then
                Dim oParagraph As Word.Paragraph
                Dim oTableCallout As Word.Table
                If topic.AllCalloutTopics.Count > 0 Then
                    oParagraph = _oDoc.Paragraphs.Add()
                    oParagraph.Range.InsertParagraphBefore()
                    oTableCallout = _oDoc.Tables.Add(oParagraph.Range, 2, 1)
                    ' Only the first callout is exported. It becomes a two-row table with the
                    ' configured title in row 1 and the callout text in row 2, and each of its
                    ' direct subtopics adds one more row.
                    Dim oCalloutTopic As Mindjet.MindManager.Interop.Topic = topic.CalloutTopics(False).Item(1)
                    ' Compose cell 1 of table
                    oTableCallout.Rows(1).Range.Text = GetRegistryKeyStringSetting("wx2CallOutText")
                    oTableCallout.Rows(1).Range.Font.Size = GetRegistryKeyNumericSetting("wx2PrefixFontSize")
                    oTableCallout.Rows(1).Range.Font.Bold = GetRegistryKeyBooleanSetting("wx2PrefixBold")
                    cTemp = Export.ColourFromData(GetRegistryKeyStringSetting("wx2CallOutFontColor"))
                    ' Word stores colour as R + 256*G + 65536*B and drops alpha. For example,
                    ' R=255, G=0, B=0 gives 255, and pure blue gives 16711680.
                    wdc = CType(cTemp.R + 256 * cTemp.G + 65536 * cTemp.B, Word.WdColor)
                    oTableCallout.Rows(1).Range.Font.Color = wdc
                    If (GetRegistryKeyBooleanSetting("wx2PrefixUnderline")) Then
                        oTableCallout.Rows(1).Range.Font.Underline = Word.WdUnderline.wdUnderlineSingle
                    Else
                        oTableCallout.Rows(1).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone
                    End If

                    ' The title row height is the prefix font size plus 5 pt, so 10 pt text gives
                    ' an exact 15 pt row. Body rows use the table font size plus 4 pt.
                    oTableCallout.Rows(1).SetHeight(GetRegistryKeyNumericSetting("wx2PrefixFontSize") + 5, Word.WdRowHeightRule.wdRowHeightExactly)

                    cTemp = Export.ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTitleColor"))
                    wdc = CType(cTemp.R + 256 * cTemp.G + 65536 * cTemp.B, Word.WdColor)
                    oTableCallout.Rows(1).Shading.BackgroundPatternColor = wdc

                    ' Compose cell 2 of table
                    oTableCallout.Rows(2).Cells(1).Range.Text = oCalloutTopic.Text
                    oTableCallout.Rows(2).Range.Font.Size = GetRegistryKeyNumericSetting("wx2TableFontSize")
                    cTemp = Export.ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTableColor"))
                    wdc = CType(cTemp.R + 256 * cTemp.G + 65536 * cTemp.B, Word.WdColor)
                    oTableCallout.Rows(2).Shading.BackgroundPatternColor = wdc
                    oTableCallout.Rows(2).SetHeight(GetRegistryKeyNumericSetting("wx2TableFontSize") + 4, Word.WdRowHeightRule.wdRowHeightExactly)

                    'Format table borders 
                    oTableCallout.Borders.OutsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
                    cTemp = Export.ColourFromData(GetRegistryKeyStringSetting("wx2CallOutBorderColor"))
                    wdc = CType(cTemp.R + 256 * cTemp.G + 65536 * cTemp.B, Word.WdColor)
                    oTableCallout.Borders.OutsideColor = wdc
                    oTableCallout.Borders.InsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
                    cTemp = Export.ColourFromData(GetRegistryKeyStringSetting("wx2CallOutBorderColor"))
                    wdc = CType(cTemp.R + 256 * cTemp.G + 65536 * cTemp.B, Word.WdColor)
                    oTableCallout.Borders.InsideColor = wdc

                    ' Add additional Nested Sub Topics for Callout is they exist
                    If oCalloutTopic.SubTopics(False).Count > 0 Then
                        For Each st As Mindjet.MindManager.Interop.Topic In oCalloutTopic.SubTopics(False)
                            Dim row As Word.Row = oTableCallout.Rows.Add
                            row.Cells(1).Range.Text = st.Text
                            row.Range.Font.Size = GetRegistryKeyNumericSetting("wx2TableFontSize")
                            cTemp = Export.ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTableColor"))
                            wdc = CType(cTemp.R + 256 * cTemp.G + 65536 * cTemp.B, Word.WdColor)
                            row.Shading.BackgroundPatternColor = wdc
                            row.SetHeight(GetRegistryKeyNumericSetting("wx2TableFontSize") + 4, Word.WdRowHeightRule.wdRowHeightExactly)
                        Next
                    End If

                    'Add Table Margin
                    oTableCallout.Rows.SetLeftIndent(_oWord.InchesToPoints(pNumber / 4), Word.WdRulerStyle.wdAdjustNone)

                    'Format table spacing
                    oTableCallout.Columns(1).AutoFit()
                    ' The 100% preferred width is set after AutoFit, so the final table spans the
                    ' full text width.
                    oTableCallout.PreferredWidthType = Word.WdPreferredWidthType.wdPreferredWidthPercent
                    oTableCallout.PreferredWidth = 100
                End If
            End If
        End Sub

        ''' <summary>
        ''' This routine fills the caller's ByRef variables with display text for the task. It
        ''' writes nothing to the document. Units or priorities that no branch handles leave their
        ''' outputs as they came in.
        ''' </summary>
        Sub Evaluate_task_information( _
            ByRef topic As Mindjet.MindManager.Interop.Topic, _
            ByRef tPriority As Mindjet.MindManager.Interop.MmTaskPriority, _
            ByRef wPriority As String, _
            ByRef iPriorityImagePath As String, _
            ByRef tComplete As Integer, _
            ByRef itCompleteImagePath As String, _
            ByRef sDate As Date, _
            ByRef dDate As Date, _
            ByRef sDateX As String, _
            ByRef dDateX As String, _
            ByRef duration As Double, _
            ByRef durationUnit As Mindjet.MindManager.Interop.MmDurationUnit, _
            ByRef dType As String, _
            ByRef dValue As String, _
            ByRef effort As Double, _
            ByRef effortunit As Mindjet.MindManager.Interop.MmDurationUnit, _
            ByRef eType As String, _
            ByRef eValue As String, _
            ByRef resourceList As String)

            'Task Priority
            tPriority = topic.Task.Priority
            Select Case tPriority
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority1
                    wPriority = "1"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P1.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority2
                    wPriority = "2"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P2.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority3
                    wPriority = "3"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P3.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority4
                    wPriority = "4"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P4.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority5
                    wPriority = "5"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P5.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority6
                    wPriority = "6"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P6.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority7
                    wPriority = "7"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P7.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority8
                    wPriority = "8"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P8.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority9
                    wPriority = "9"
                    iPriorityImagePath = Variables.ResourceDirectory & "Temp\" & "P9.png"
                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriorityNone
                    wPriority = "None"
            End Select

            'Task Complete
            tComplete = topic.Task.Complete
            ' These completion buckets match the icon buckets in Export_Topic_Icons: 0 uses its
            ' own image, each value takes the next bound above it, and only exactly 100 maps to
            ' the 100 image.
            If (tComplete = 0) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "x0.png"
            ElseIf (tComplete > 0 And tComplete <= 10) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "10.png"
            ElseIf (tComplete > 10 And tComplete <= 25) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "25.png"
            ElseIf (tComplete > 25 And tComplete <= 35) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "35.png"
            ElseIf (tComplete > 35 And tComplete <= 50) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "50.png"
            ElseIf (tComplete > 50 And tComplete <= 65) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "65.png"
            ElseIf (tComplete > 65 And tComplete <= 75) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "75.png"
            ElseIf (tComplete > 75 And tComplete <= 90) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "90.png"
            ElseIf (tComplete = 100) Then
                itCompleteImagePath = Variables.ResourceDirectory & "Temp\" & "100.png"
            End If

            'Task Start Date
            sDate = topic.Task.StartDate
            sDateX = sDate.ToShortDateString()
            ' Any date before 1900 is shown as N/A rather than as a date.
            If sDate.Year < 1900 Then
                sDateX = "N/A"
            End If

            'Task Due Date
            dDate = topic.Task.DueDate
            dDateX = dDate.ToShortDateString()
            If dDate.Year < 1900 Then
                dDateX = "N/A"
            End If
            'Duration 
            If topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute) > 0 Then
                durationUnit = topic.Task.DurationUnit
                Select Case durationUnit
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute
                        dType = "Minute(s)"
                        duration = topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitHour
                        dType = "Hour(s)"
                        duration = topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitHour)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitDay
                        dType = "Day(s)"
                        duration = topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitDay)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitWeek
                        dType = "Week(s)"
                        duration = topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitWeek)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMonth
                        dType = "Month(s)"
                        duration = topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMonth)
                End Select
                ' Assigning the Double to a String formats it with the current culture, so the
                ' decimal separator follows the user's locale.
                dValue = duration
            Else
                dValue = "N/A"
                dType = ""
            End If

            'Effort
            If topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute) > 0 Then
                effortunit = topic.Task.EffortUnit
                Select Case effortunit
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute
                        eType = "Minute(s)"
                        effort = topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitHour
                        eType = "Hour(s)"
                        effort = topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitHour)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitDay
                        eType = "Day(s)"
                        effort = topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitDay)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitWeek
                        eType = "Week(s)"
                        effort = topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitWeek)
                    Case Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMonth
                        eType = "Month(s)"
                        effort = topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMonth)
                End Select
                eValue = effort
            Else
                eValue = "N/A"
                eType = ""
            End If
            ' Resources
            resourceList = topic.Task.Resources
        End Sub

        Sub Evaluate_Task_Export(
            ByRef topic As Mindjet.MindManager.Interop.Topic, _
            resourceList As String, _
            sDateX As String, _
            dDateX As String, _
            sDate As Date, _
            dDate As Date, _
            dValue As String, _
            dType As String, _
            eValue As String, _
            eType As String, _
            wPriority As String, _
            tpriority As Mindjet.MindManager.Interop.MmTaskPriority, _
            iPriorityImagePath As String, _
            itCompleteImagePath As String, _
            tComplete As Integer, _
            oTableSTyleName As String, _
            pNumber As Short)

            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If (topic.Task.IsEmpty = False) And (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2TaskInformationD") = True) Then
                    Call Export_Tasks(topic, resourceList, sDateX, dDateX, sDate, dDate, dValue, dType, eValue, eType, wPriority, tpriority, iPriorityImagePath, itCompleteImagePath, tComplete, oTableSTyleName, pNumber)
                End If
            Else
                If (topic.Task.IsEmpty = False) And (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrTaskInfo") = "1") Then
                    Call Export_Tasks(topic, resourceList, sDateX, dDateX, sDate, dDate, dValue, dType, eValue, eType, wPriority, tpriority, iPriorityImagePath, itCompleteImagePath, tComplete, oTableSTyleName, pNumber)
                End If
            End If
        End Sub

        Sub Evaluate_Properties_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                ' A topic has one data container type, so at most one of the properties export and
                ' the spreadsheet export below runs for it.
                If (topic.DataContainer.DataContainerType = Mindjet.MindManager.Interop.MmDataContainerType.mmDataContainerTypeCustomProperties) And (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2CustomPropertiesD") = True) Then
                    Call Export_Topic_Properties(topic, oTableStyleName, pNumber)
                End If
            Else
                If (topic.DataContainer.DataContainerType = Mindjet.MindManager.Interop.MmDataContainerType.mmDataContainerTypeCustomProperties) And (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrCustomProperties") = "1") Then
                    Call Export_Topic_Properties(topic, oTableStyleName, pNumber)
                End If
            End If
        End Sub

        Sub Evaluate_Spreadsheet_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If (topic.DataContainer.DataContainerType = Mindjet.MindManager.Interop.MmDataContainerType.mmDataContainerTypeTable) And (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2SpreadsheetD") = True) Then
                    Call Export_Spreadsheets(topic, oTableStyleName, pNumber)
                End If
            Else
                If (topic.DataContainer.DataContainerType = Mindjet.MindManager.Interop.MmDataContainerType.mmDataContainerTypeTable) And (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrSpreadSheets") = "1") Then
                    Call Export_Spreadsheets(topic, oTableStyleName, pNumber)
                End If
            End If
        End Sub

        Sub Evaluate_ReviewComments_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If (topic.ReviewComments.Count > 0) And (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2ReviewCommentsD") = True) Then
                    Call Export_ReviewComments(topic, oTableStyleName, pNumber)
                End If
            Else
                If (topic.ReviewComments.Count > 0) And (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrReviewComments") = "1") Then
                    Call Export_ReviewComments(topic, oTableStyleName, pNumber)
                End If
            End If
        End Sub

        Sub Evaluate_Relationships_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If (topic.Relationships(False).Count > 0) And (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2RelationshipsD") = True) Then
                    Call Export_Topic_Relationships(topic, oTableStyleName, pNumber)
                End If
            Else
                If (topic.Relationships(False).Count > 0) And (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrRelationships") = "1") Then
                    Call Export_Topic_Relationships(topic, oTableStyleName, pNumber)
                End If
            End If
        End Sub

        Sub Evaluate_Hyperlink_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If (topic.Hyperlinks.Count > 0) And (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2HyperlinksD") = True) Then
                    Call Export_Hyperlinks(topic, oTableStyleName, pNumber)
                End If
            Else
                If (topic.Hyperlinks.Count > 0) And (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrHyperlinks") = "1") Then
                    Call Export_Hyperlinks(topic, oTableStyleName, pNumber)
                End If
            End If
        End Sub

        ''' <summary>
        ''' There is no attachment count check here. Export_Attachments itself does nothing unless
        ''' there is exactly one attachment.
        ''' </summary>
        Sub Evaluate_Attachment_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)
            If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2UseDefaultOptions") = True Then
                If (M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2AttachmentsD") = True) Then
                    Call Export_Attachments(topic, pNumber)
                End If
            Else
                If (topic("http://brimevia.co.uk/oWord/").GetAttributeValue("attrAttachments") = "1") Then
                    Call Export_Attachments(topic, pNumber)
                End If
            End If
        End Sub

        Sub Export_Attachments(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)
            Try
                ' Topics with two or more attachments export no attachment at all.
                If topic.Attachments.Count = 1 Then
                    ' The lowercased file name serves both to test the type and as the temporary
                    ' file's name.
                    Dim atextension As String = topic.Attachments.Item(1).FileName.ToString
                    atextension = LCase(atextension)
                    ' create new paragraph to contain table
                    Dim oParagraph As Word.Paragraph
                    ' This paragraph is added even when the attachment type is not one handled
                    ' below.
                    oParagraph = _oDoc.Paragraphs.Add()
                    ' Contains matches anywhere in the name, so ".xls" already covers ".xlsx" and
                    ' ".doc" already covers ".docx".
                    If atextension.Contains(".xls") Or atextension.Contains(".xlsx") Or
                         atextension.Contains(".doc") Or atextension.Contains(".docx") Then

                        topic.Attachments.Item(1).SaveAs(Variables.ResourceDirectory & "\Temp\TempAttachments\" & atextension)
                        Dim selectedFile As FileInfo = New FileInfo(Variables.ResourceDirectory & "\Temp\TempAttachments\" & atextension)

                        ' insert file attachment into word doc
                        Try
                            If atextension.Contains(".xls") Or atextension.Contains(".xlsx") Then
                                'add excel file
                                oParagraph.Range.InlineShapes.AddOLEObject(FileName:=selectedFile.ToString, DisplayAsIcon:=False)
                            ElseIf atextension.Contains(".doc") Or atextension.Contains(".docx") Then
                                'add word file
                                oParagraph.Range.InsertFile(selectedFile.ToString, Missing.Value, False, False, False)
                            End If
                        Catch ex As Exception
                            MsgBox("Error Type: " & ex.Message & vbNewLine & vbNewLine & "A Topic Attachment may already be open or locked for editing. Please check Attachments are not open in their host application or within the MindManager Browser.")
                        End Try

                        ' clear contents of tempAttachments directory
                        Dim tA As DirectoryInfo
                        tA = New DirectoryInfo(Variables.ResourceDirectory & "\Temp\TempAttachments\")

                        ' Every file in TempAttachments is removed, including the notes HTML file
                        ' written there. This clean-up runs only for the spreadsheet and document
                        ' types.
                        Dim fI3 As FileInfo() = tA.GetFiles()
                        For Each fiX As FileInfo In fI3
                            fiX.Delete()
                        Next
                    End If
                End If
            Catch ex As Exception
                MsgBox("Error Type: " & ex.Message)
            End Try


        End Sub

        ''' <summary>
        ''' Parses the text form of System.Drawing.Color, such as "Color [Red]" or "Color [A=255,
        ''' R=10, G=20, B=30]". Any text that does not match returns black.
        ''' </summary>
        Function ColourFromData(ByVal s As String) As Color
            Dim c As Color = Color.Black
            ' verify that the colour specified is enclosed by "Color[" and "]"
            If (Not s.StartsWith("color", StringComparison.OrdinalIgnoreCase)) Then
                Return c
            End If
            ' get the color attribute inside the "color[...]" notation
            Dim reg As New System.Text.RegularExpressions.Regex("\[(.+?)]")
            Dim m As System.Text.RegularExpressions.Match = reg.Match(s)
            If Not m.Success Then
                Return c
            End If
            Dim cString As String = m.Groups(1).Value
            '	evaluate color string
            Dim knownColorName As String = [Enum].GetNames(GetType(KnownColor)).FirstOrDefault(Function(i) String.Compare(i, cString, StringComparison.OrdinalIgnoreCase) = 0)
            If Not String.IsNullOrEmpty(knownColorName) Then
                Return Color.FromName(knownColorName)
            End If

            ' \d+ admits no sign, so negative values cannot occur. A digit run too long for
            ' Integer makes Integer.Parse throw out of this function.
            Dim regNum As New System.Text.RegularExpressions.Regex("A=(\d+).*?R=(\d+).*?G=(\d+).*?B=(\d+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim mm As System.Text.RegularExpressions.Match = regNum.Match(cString)
            If mm.Success Then
                ' verify that ARGB values are in range of 0-255
                Dim alpha As Integer = Integer.Parse(mm.Groups(1).Value)
                Dim red As Integer = Integer.Parse(mm.Groups(2).Value)
                Dim green As Integer = Integer.Parse(mm.Groups(3).Value)
                Dim blue As Integer = Integer.Parse(mm.Groups(4).Value)
                Dim rgbMax As Integer = 255
                ' Any component above 255 returns black instead of letting Color.FromArgb throw.
                If alpha > rgbMax OrElse red > rgbMax OrElse green > rgbMax OrElse blue > rgbMax Then
                    Return c
                End If
                Return Color.FromArgb(alpha, red, green, blue)
            End If
            Return c
        End Function
    End Module
End Namespace
