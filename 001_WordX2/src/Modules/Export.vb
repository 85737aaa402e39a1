' Exports the active MindManager map to a Word document, one topic at a time. WordX_EXPORT builds
' a shared ExportContext in the module field _context, validates it, collects topics and opens the
' Word document. It then sends every collected topic through ExportSelectedTopicX and hands that
' same routine to the structure builder as a delegate. ExportSelectedTopicX reads the topic's
' options and appends its content blocks in a fixed order through the Evaluate_ methods, most of
' which only forward to an Export_ writer when the block is enabled and present. The writers shown
' here add paragraphs or tables at the end of _context.WordDocument, so call order is document
' order, and they all assume _context is set, which holds only while WordX_EXPORT is running.
Imports System.Windows.Forms
Imports System.Text
Imports System.Timers
Imports System.IO
Imports Syncfusion.Windows.Forms.Tools

Namespace Modules
Partial Module Export

    Private Const TopicSpacingLines As Single = 1 'Points before & after atered topic text

    ''' <summary>
    ''' One progress form instance is shared by every export run. It is handed to the context as
    ''' ProgressForm and hidden again in the Finally block of WordX_EXPORT, so the same object is
    ''' reused from one export to the next.
    ''' </summary>
    Private ReadOnly FrmExport As New Forms.FrmExportProgress
    '* The FrmExport form object is set to Visible Property = TRUE in the WordX_EXPORT form
    '* Progress increments positioned throughout this module

    Private _context As Exporting.ExportContext

    ''' <summary>
    ''' Scratch colour reused by Export_CallOuts. Each settings colour is parsed into it, then
    ''' converted into wdc before being applied, and the next colour overwrites it.
    ''' </summary>
    Private cTemp As System.Drawing.Color
    ''' <summary>
    ''' Word colour built from cTemp as R + 256*G + 65536*B, with red in the low byte. For example,
    ''' R=132, G=60, B=12 gives 132 + 15360 + 786432 = 801924.
    ''' </summary>
    Private wdc As Microsoft.Office.Interop.Word.WdColor

    ''' <summary>
    ''' Runs the whole export in a fixed order: context setup, template path lookup, preflight
    ''' validation, topic collection, Word initialisation, per-topic export, structure building and
    ''' finalisation. Each stage that fails logs the error and returns early, and the Finally block
    ''' still cleans up after every one of those exits.
    ''' </summary>
    Sub WordX_EXPORT()
        Diagnostics.DiagnosticLogger.StartExportSession()
        Try
            ' A fresh context is created for every run. The two topic lists must exist before the
            ' collector is called, because it fills them.
            _context = New Exporting.ExportContext
            _context.Topics = New ArrayList
            _context.FloatingTopics = New ArrayList
            _context.ProgressForm = FrmExport
            _context.Settings = Configuration.WordXSettings.Current

            Dim doc As Mindjet.MindManager.Interop.Document = Nothing
            Dim cTopic As Mindjet.MindManager.Interop.Topic = Nothing
            Dim templatePath As String = String.Empty
            ' Each lookup runs only when the previous one produced an object. With no MindManager
            ' connection, no open document or no central topic, the remaining values stay Nothing
            ' or empty and are passed to the validator unchanged.
            If Connect.WordXMm IsNot Nothing Then doc = Connect.WordXMm.ActiveDocument
            If doc IsNot Nothing Then cTopic = doc.CentralTopic
            If cTopic IsNot Nothing Then
                ' The template path is read as a custom attribute stored on the central topic
                ' under the WordX namespace.
                templatePath = cTopic(WordXAttributes.NamespaceUri).GetAttributeValue("attrWordTemplatePath")
            End If
            _context.MindManagerDocument = doc
            _context.CentralTopic = cTopic
            _context.TemplatePath = templatePath

            Dim validator As New Exporting.ExportPreflightValidator
            ' Validate returns a message string. Any non-empty text is shown to the user and stops
            ' the export before any topic is touched, and the Finally block still runs.
            Dim preflightErrors = validator.Validate(_context)
            If preflightErrors.Length > 0 Then
                MessageBox.Show(preflightErrors, "WordX 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            Try
                ' If topic collection fails, the error is logged and shown and the export stops,
                ' so no Word document is initialised.
                Call (New Exporting.TopicCollector).Collect(_context)
            Catch ex As Exception
                Diagnostics.DiagnosticLogger.LogError("Topic collection failed.", ex)
                MsgBox(ex.Message)
                Return
            End Try

            ' This runs only after collection succeeds, because it records whatever the collector
            ' placed in the context.
            validator.RecordCollectedTopics(_context)

            Try
                ' ImageUsed is reset before initialisation so that nothing from an earlier run
                ' carries over into this one.
                _context.ImageUsed = False
                Dim initializer As New Exporting.WordDocumentInitializer
                ' A False result ends the export quietly at this point. No message is raised here,
                ' and cleanup still runs in Finally.
                If Not initializer.TryInitialize(_context) Then Return

                ' The progress total counts both lists. For example, 12 collected topics plus 3
                ' floating topics gives a total of 15.
                _context.ProgressForm.BeginExport(_context.Topics.Count + _context.FloatingTopics.Count)
                ' Collected topics are exported in list order. Each one writes to the end of the
                ' Word document, so list order becomes document order.
                For Each sTopic As Mindjet.MindManager.Interop.Topic In _context.Topics
                    'Adding in this coding structure to Export the central topic aka the single selected topic.
                    ExportSelectedTopicX(sTopic)
                Next
                'This is for the next tier topic we don/t know the amount
                Dim structureBuilder As New Exporting.DocumentStructureBuilder
                ' The structure builder receives ExportSelectedTopicX wrapped in a TopicExporter
                ' delegate. Any topic it exports therefore goes through the same option checks and
                ' content order as the topics in the loop above.
                structureBuilder.Build(_context, New Exporting.TopicExporter(AddressOf ExportSelectedTopicX))

                Dim finalizer As New Exporting.DocumentFinalizer
                ' The finalizer runs last, after all topic content has been appended.
                finalizer.FinalizeDocument(_context)
            Catch ex As Exception
                ' Any failure during initialisation, topic export, structure building or
                ' finalisation is logged and shown, and ends the run. A failure inside a single
                ' topic is usually caught by ExportSelectedTopicX itself and does not reach this
                ' handler.
                Diagnostics.DiagnosticLogger.LogError("The export pipeline failed.", ex)
                MsgBox(ex.Message)
                Return
            End Try
        Catch ex As Exception
            ' Catches failures during context setup, template lookup and preflight, which lie
            ' outside the inner Try blocks.
            Diagnostics.DiagnosticLogger.LogError("The export could not be started.", ex)
            MsgBox(ex.Message)
        Finally
            ' Runs on every exit, including the early returns after preflight, collection or
            ' initialisation failures and a failure midway. The progress form is hidden, and
            ' _context is cleared so no Word or map objects outlive the export.
            FrmExport.Hide()
            Exporting.ExportCleanup.Abort(_context)
            Exporting.ExportCleanup.DeleteTemporaryFiles()
            _context = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Exports one topic. It reads the topic's export options, requires a Word style and export to
    ''' be enabled, and gathers task values into local variables through ByRef parameters. Unless
    ''' the body is skipped, it then appends the content blocks in this order: text, icons, notes,
    ''' callouts, task, properties, spreadsheet, review comments, relationships, hyperlinks,
    ''' attachments.
    ''' </summary>
    Public Sub ExportSelectedTopicX(ByVal topic As Mindjet.MindManager.Interop.Topic)
        Dim wordToExportStyle As String
        Dim wordToExportTableStyle As String
        Dim wordToExportIndent As Integer
        ' When task information is excluded or the task is empty, these locals keep their
        ' defaults, and Evaluate_Task_Export then skips the task block anyway.
        Dim wordPriority As String = ""
        Dim iPriorityImagePath As String = ""
        Dim iCompleteImagePath As String = ""
        Dim iTaskComplete As Integer = 0
        Dim tPriority As Mindjet.MindManager.Interop.MmTaskPriority = Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriorityNone
        Dim resourceList As String = ""
        ' A Date set to Nothing is DateTime.MinValue, whose year is 1.
        Dim sDate As Date = Nothing
        Dim dDate As Date = Nothing
        Dim sDateX As String = ""
        Dim dDateX As String = ""
        Dim durationTypeX As String = ""
        Dim durationValueX As String = ""
        Dim effortTypeX As String = ""
        Dim effortValueX As String = ""
        Dim durationValue As Double
        Dim durationUnit As Mindjet.MindManager.Interop.MmDurationUnit
        Dim effortValue As Double
        Dim effortUnit As Mindjet.MindManager.Interop.MmDurationUnit

        Try
            Dim exportOptions = Exporting.TopicExportOptions.FromTopic(topic, True)
            ' A topic with no Word style, or with export switched off, produces nothing: no
            ' progress report and no content.
            If exportOptions.HasWordStyle Then
                wordToExportStyle = exportOptions.WordStyleName
                wordToExportTableStyle = exportOptions.TableStyleName
                wordToExportIndent = exportOptions.Indent
                If exportOptions.IsExportEnabled Then
                    ' Progress is reported only for topics that are actually exported, and before
                    ' any of their content is written.
                    _context.ProgressForm.ReportTopic(topic.Text)
                    Dim contentOptions = Exporting.TopicContentOptions.FromTopic(_context, topic)
                    If contentOptions.IncludeTaskInformation Then
                        ' Task values are gathered only for topics that have a task.
                        ' Evaluate_Task_Export checks the same condition again before writing.
                        If topic.Task.IsEmpty = False Then
                            Evaluate_task_information( _
                                topic, tPriority, wordPriority, iPriorityImagePath, _
                                iTaskComplete, iCompleteImagePath, sDate, dDate, sDateX, _
                                dDateX, durationValue, durationUnit, durationTypeX, _
                                durationValueX, effortValue, effortUnit, effortTypeX, _
                                effortValueX, resourceList)
                        End If
                    End If
                    Try
                        ' Options are read before this point, so a topic whose body is skipped
                        ' still reports progress and still has its task values gathered, but
                        ' writes nothing.
                        If exportOptions.SkipTopicBody = False Then
                            If exportOptions.StartsNewSection Then
                                ' Sections.Add with no range appends a section break at the end of
                                ' the document, so this topic's content begins in a new section.
                                _context.WordDocument.Sections.Add()
                            End If
                            ' The indent is an Integer converted to Short for every call below. A
                            ' value outside the Short range raises an OverflowException, which the
                            ' inner Catch handles.
                            Export_Topic_Text( _
                                topic, wordToExportStyle, CType(wordToExportIndent, Short), _
                                contentOptions.IncludeTopicImage, contentOptions.OverrideWordStyle)
                            ' The flag is set only when the topic text call returns without
                            ' throwing.
                            _context.HasExportedTopic = True
                            ' The indent passed to each block below is measured in quarter inches:
                            ' the writers pass pNumber / 4 to InchesToPoints, so an indent of 2
                            ' gives 0.5 inch, which is 36 points.
                            Evaluate_Topic_Icons( _
                                topic, CType(wordToExportIndent, Short), contentOptions.IncludeTaskIcons, contentOptions.IncludeStandardIcons)
                            Evaluate_Notes_Export(topic, CType(wordToExportIndent, Short), contentOptions.IncludeNotes, contentOptions.IncludeTopicImage)
                            Evaluate_CallOuts_Export(topic, CType(wordToExportIndent, Short), contentOptions.IncludeCallouts)
                            Evaluate_Task_Export( _
                                topic, resourceList, sDateX, dDateX, sDate, dDate, _
                                durationValueX, durationTypeX, effortValueX, effortTypeX, _
                                wordPriority, tPriority, iPriorityImagePath, _
                                iCompleteImagePath, iTaskComplete, wordToExportTableStyle, _
                                CType(wordToExportIndent, Short), contentOptions.IncludeTaskInformation)
                            Evaluate_Properties_Export( _
                                topic, wordToExportTableStyle, CType(wordToExportIndent, Short), _
                                contentOptions.IncludeCustomProperties)
                            Evaluate_Spreadsheet_Export( _
                                topic, wordToExportTableStyle, CType(wordToExportIndent, Short), _
                                contentOptions.IncludeSpreadsheet, contentOptions.IncludeRowHeaders, contentOptions.IncludeColumnHeaders)
                            Evaluate_ReviewComments_Export( _
                                topic, wordToExportTableStyle, CType(wordToExportIndent, Short), _
                                contentOptions.IncludeReviewComments)
                            Evaluate_Relationships_Export( _
                                topic, wordToExportTableStyle, CType(wordToExportIndent, Short), _
                                contentOptions.IncludeRelationships)
                            Evaluate_Hyperlink_Export( _
                                topic, wordToExportTableStyle, CType(wordToExportIndent, Short), _
                                contentOptions.IncludeHyperlinks)
                            Evaluate_Attachment_Export(topic, CType(wordToExportIndent, Short), contentOptions.IncludeAttachments)
                        End If
                    Catch ex As Exception
                        ' A failure in any block stops the remaining blocks for this topic only.
                        ' The export then goes on to the next topic.
                        Diagnostics.DiagnosticLogger.LogError("Topic content export failed.", ex)
                        MsgBox(ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception
            ' Catches failures while reading the options or evaluating the task, before any
            ' content block is written.
            Diagnostics.DiagnosticLogger.LogError("The selected topic could not be exported.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes its arguments straight through to Export_Topic_Icons. Whether priority, completion or
    ''' user icons appear is decided there, from the two flags.
    ''' </summary>
    Public Sub Evaluate_Topic_Icons( _
        ByRef topic As Mindjet.MindManager.Interop.Topic, _
        ByRef pNumber As Short, _
        ByVal includeTaskIcons As Boolean, _
        ByVal includeStandardIcons As Boolean _
        )

        Export_Topic_Icons(topic, pNumber, includeTaskIcons, includeStandardIcons)

    End Sub

    ''' <summary>
    ''' Builds a single-row table with one column per icon. Task icons come first (priority, then
    ''' completion), followed by the topic's user icons. Columns are counted before the table is
    ''' created, and iColumnCounter moves right by one only when an icon has been placed.
    ''' </summary>
    Public Sub Export_Topic_Icons( _
        ByRef topic As Mindjet.MindManager.Interop.Topic, _
        ByRef pNumber As Short, _
        ByRef boolExportTaskIcons As Boolean, _
        ByRef boolExportStandardIcons As Boolean)
        Try


            ' This paragraph is added before any flag or count is checked, so a topic with no
            ' icons still gets one new paragraph at the end of the document.
            Dim iconParagraph = _context.WordDocument.Paragraphs.Add  '  Create ANOTHER paragraph Object for the icon table (add a manual line break after the above iHyperLinkParagraph = range code)
            Dim ncElements As Integer = 0
            Dim nuiElements As Integer = 0

            ' Priorities 1 to 9 reserve one column. Any other value reserves none.
            If topic.Task.Priority > 0 And topic.Task.Priority <= 9 Then
                ncElements += 1
            End If

            ' A completion value from 0 to 100 reserves one column, so a negative completion adds
            ' no column.
            If topic.Task.Complete >= 0 And topic.Task.Complete <= 100 Then
                ncElements += 1
            End If

            If topic.UserIcons.Count > 0 Then
                nuiElements += topic.UserIcons.Count
            End If

            If boolExportStandardIcons = True Or boolExportTaskIcons = True Then

                Dim nIconInstances As Integer = 0
                ' Example: with both flags on, priority 3, completion 50 and two user icons, the
                ' count is 2 + 2 = 4 columns. With only standard icons on, the same topic gives 2
                ' columns.
                If boolExportStandardIcons = True And boolExportTaskIcons = True Then
                    nIconInstances = ncElements + nuiElements
                ElseIf boolExportStandardIcons = True And boolExportTaskIcons = False Then
                    nIconInstances = nuiElements
                ElseIf boolExportStandardIcons = False And boolExportTaskIcons = True Then
                    nIconInstances = ncElements
                End If

                If nIconInstances > 0 Then
                    Dim tableIcons As Microsoft.Office.Interop.Word.Table  'declare a table object to hold the icons for the topic we are exporting
                    ' The table replaces the range of the paragraph added above, with 1 row and
                    ' nIconInstances columns.
                    tableIcons = _context.WordDocument.Tables.Add(iconParagraph.Range, 1, nIconInstances)
                    Dim iColumnCounter As Integer = 1
                    Dim shp As Microsoft.Office.Interop.Word.InlineShape

                    ' ncElements is only a total. The priority and completion checks below each
                    ' decide separately whether their own icon is placed.
                    If ncElements > 0 And boolExportTaskIcons = True Then
                        'priority check 
                        shp = Nothing
                        If topic.Task.Priority > 0 Then
                            ' Each priority value from 1 to 9 is matched to its own image file,
                            ' P1.png to P9.png, in the Images folder.
                            Select Case topic.Task.Priority
                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority1
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P1.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority2
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P2.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority3
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P3.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority4
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P4.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority5
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P5.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority6
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P6.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority7
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P7.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority8
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P8.png")

                                Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority9
                                    shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\P9.png")

                            End Select

                            ' set pic size as below

                            shp.ScaleHeight = 75
                            ' Priority and completion icons are scaled to 75 percent of their
                            ' picture size.
                            shp.ScaleWidth = 75
                            iColumnCounter += 1

                        End If

                        'completion when set 
                        If topic.Task.Complete > -1 Then


                            ' Completion is rounded up to a bucket image: 0 uses x0, 1 to 10 uses
                            ' 10, 11 to 25 uses 25, 26 to 35 uses 35, 36 to 50 uses 50, 51 to 65
                            ' uses 65, 66 to 75 uses 75, 76 to 99 uses 90, and 100 uses 100. For
                            ' example, 30 percent shows 35.png.
                            If topic.Task.Complete = 0 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\x0.png")
                            ElseIf topic.Task.Complete > 0 And topic.Task.Complete <= 10 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\10.png")
                            ElseIf topic.Task.Complete > 10 And topic.Task.Complete <= 25 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\25.png")
                            ElseIf topic.Task.Complete > 25 And topic.Task.Complete <= 35 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\35.png")
                            ElseIf topic.Task.Complete > 35 And topic.Task.Complete <= 50 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\50.png")
                            ElseIf topic.Task.Complete > 50 And topic.Task.Complete <= 65 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\65.png")
                            ElseIf topic.Task.Complete > 65 And topic.Task.Complete <= 75 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\75.png")
                            ElseIf topic.Task.Complete > 75 And topic.Task.Complete < 100 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\90.png")
                            ElseIf topic.Task.Complete = 100 Then
                                shp = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Images\100.png")
                            End If
                            shp.ScaleHeight = 75
                            shp.ScaleWidth = 75
                            iColumnCounter += 1
                        End If
                    End If

                    If nuiElements > 0 And boolExportStandardIcons = True Then
                        ' One GUID per topic serves as the temporary file name for all of its user
                        ' icons. Each icon is saved, inserted and deleted before the next one, so
                        ' the same path is reused in turn.
                        Dim iconsGUID As Guid = Guid.NewGuid
                        For Each iconX As Mindjet.MindManager.Interop.Icon In topic.UserIcons
                            Dim icontemp As String = Variables.ResourceDirectory + "Temp\" + iconsGUID.ToString + ".png"
                            iconX.Save(icontemp, Mindjet.MindManager.Interop.MmGraphicType.mmGraphicTypePng)
                            ' AddPicture is called without LinkToFile, so the picture is embedded,
                            ' and the temporary file can be deleted right after insertion.
                            Dim shpX As Microsoft.Office.Interop.Word.InlineShape = tableIcons.Rows.Item(1).Cells.Item(iColumnCounter).Range.InlineShapes.AddPicture(icontemp)
                            ' User icons are scaled to 300 percent, unlike the 75 percent used for
                            ' task icons.
                            shpX.ScaleHeight = 300
                            shpX.ScaleWidth = 300
                            If System.IO.File.Exists(Variables.ResourceDirectory + "Temp\" + iconsGUID.ToString + ".png") Then    'delet temp image file
                                System.IO.File.Delete(Variables.ResourceDirectory + "Temp\" + iconsGUID.ToString + ".png")
                            End If
                            iColumnCounter += 1
                        Next
                    End If
                    ' The row is fixed at exactly 18 points high. Each cell is then set 24 points
                    ' wide and aligned to the bottom.
                    tableIcons.Rows.Item(1).SetHeight(18, Microsoft.Office.Interop.Word.WdRowHeightRule.wdRowHeightExactly)
                    For Each tC As Microsoft.Office.Interop.Word.Cell In tableIcons.Rows.Item(1).Cells   'set the col width for columns  have to do it here or it has no effect
                        tC.SetWidth(24, Microsoft.Office.Interop.Word.WdRulerStyle.wdAdjustSameWidth)
                        tC.VerticalAlignment = Microsoft.Office.Interop.Word.WdCellVerticalAlignment.wdCellAlignVerticalBottom
                    Next tC

                    ' With an indent of 0 the table keeps Word's default position. For example, an
                    ' indent of 3 gives 0.75 inch, which is 54 points.
                    If pNumber > 0 Then
                        Try
                            tableIcons.Rows.SetLeftIndent(_context.WordApplication.InchesToPoints(CSng(pNumber / 4)), _
                                                          Microsoft.Office.Interop.Word.WdRulerStyle.wdAdjustNone)
                        Catch ex As Exception
                            Diagnostics.DiagnosticLogger.LogError("Topic icon indentation could not be applied.", ex)
                            ' If indenting fails, the failure is reported, but the icon table
                            ' stays in the document without an indent.
                            MsgBox(ex.ToString)
                        End Try
                    End If
                End If    'Close INNER If iNumberOfIconInstances > 0 Then
            End If   '  Close OUTTER If boolExportStandardIcons = True Or boolExportTaskIcons = True 
        Catch ex As Exception
            ' An icon failure leaves any part of the table already built in place. The user sees
            ' the short message and then the full exception text.
            Diagnostics.DiagnosticLogger.LogError("Topic icon export failed.", ex)
            MsgBox(ex.Message)
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Notes are written only when the option is on. includeTopicImage is passed through because
    ''' the topic image is placed inside the notes block.
    ''' </summary>
    Public Sub Evaluate_Notes_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short, ByVal includeNotes As Boolean, ByVal includeTopicImage As Boolean)
        If includeNotes = True Then
            Export_Topic_Notes(topic, pNumber, includeTopicImage)
        End If
    End Sub

    ''' <summary>
    ''' Writes the topic's notes into Word. The notes are exported to XHTML, the image paths in that
    ''' XHTML are redirected, and the result is written to a temporary HTML file. That file is
    ''' inserted into a one-cell table when the topic is indented, or into a plain paragraph
    ''' otherwise. The topic image, when allowed, is then inserted and wrapped by the note text.
    ''' </summary>
    Public Sub Export_Topic_Notes(ByRef topic As Mindjet.MindManager.Interop.Topic, _
                ByRef pNumber As Short, _
                ByVal includeTopicImage As Boolean)

        ' Calls Export_Topic_Notes to export out the notes for the topic we are working on plus the notes image
        '  If topic text notes exist then export & then look for image and export
        If topic.Notes.IsEmpty = False Then
            Try
                topic.Notes.Commit()
                Dim notesXHtml As String = ""
                Try
                    'Create guid for text notes image names as we are exporting images seperate to parent document
                    'as a result of error in assigning images within notes when CHINESE. Greek langugaes save to parent document (know issue will be fixed)
                    Dim unique As Guid = Guid.NewGuid
                    ' A fresh GUID is passed on every call, so image names from different topics'
                    ' notes do not collide in the shared temp folders.
                    notesXHtml = topic.Notes.ExportToXhtml(unique.ToString, Variables.ResourceDirectory + "Temp\TempNotesImages\", Variables.ResourceDirectory + "Temp\NotesImagesLarge\")
                Catch ex As Exception
                    ' If the XHTML conversion fails, notesXHtml stays empty, and an empty HTML
                    ' file is still written and inserted below.
                    Diagnostics.DiagnosticLogger.LogError("Topic notes could not be converted to XHTML.", ex)
                    MsgBox(ex.Message)
                End Try

                'Find image files and replace with temp text notes folder to satisfy CHINESE/GREEK language save to parent document issue
                'If Inserting text notes images from outside the parent doc temp folder, images are 'not visible in output' and 'error save to 
                'parent document required'. This is an important resolution for Chinese & Greek languages (possibly others)

                If notesXHtml.Contains("<img src=") = True Then
                    'get the path between the quotes
                    Dim pathStartPosition As Integer = notesXHtml.IndexOf("<img src=", StringComparison.Ordinal) + 10
                    ' pathStartPosition skips the 9 characters of <img src= plus the opening
                    ' quote, so it points at the first character of the path. If NotesImagesLarge
                    ' does not appear, IndexOf returns -1 and the end becomes 16. The length is
                    ' then 0 or a short fragment without that name, so the loop below does
                    ' nothing.
                    Dim pathEndPosition As Integer = notesXHtml.IndexOf("NotesImagesLarge", pathStartPosition, StringComparison.Ordinal) + 17
                    ' The end index points past "NotesImagesLarge" (16 characters) and the
                    ' backslash after it. filePath is the folder prefix up to and including that
                    ' backslash, and only the first image tag sets it: when that image's source
                    ' lies elsewhere, nothing is redirected.
                    Dim filePath As String = notesXHtml.Substring(pathStartPosition, Math.Max(pathEndPosition - pathStartPosition, 0))

                    'replace temp text note images with parent doc temp folder
                    While filePath.Contains("NotesImagesLarge") AndAlso Not filePath.Contains("""") AndAlso notesXHtml.Contains(filePath)
                        ' Replace swaps every occurrence of the prefix in one pass, keeping each
                        ' file name after it. For example, a source of ...\NotesImagesLarge\a.png
                        ' becomes ResourceDirectory followed by Temp\TempNotesImages\a.png.
                        notesXHtml = notesXHtml.Replace(filePath, Variables.ResourceDirectory + "Temp\TempNotesImages\")
                    End While
                End If
                ' _____________________________________________________________________________

                ' *****  export text notes, then check to see if an image exists and export image
                Dim htmlString As String = Variables.ResourceDirectory & "\Temp\TempAttachments\tempHtmlFile.html"
                ' StreamWriter overwrites the file, so each topic's notes replace the previous
                ' topic's HTML in the same temporary file.
                Dim sw As StreamWriter = New StreamWriter(htmlString)
                sw.WriteLine(notesXHtml)
                sw.Close()

                'Create an in memory paragraph, insert the saved mm file into the word doc
                Dim nNotesParagraph As Microsoft.Office.Interop.Word.Paragraph = _context.WordDocument.Paragraphs.Add
                Dim notesTable As Microsoft.Office.Interop.Word.Table = Nothing

                Dim notesRange As Microsoft.Office.Interop.Word.Range  'define a word Range to wrap up text around image later
                notesRange = nNotesParagraph.Range   ' set notesParagraph.Range to the word Range

                'put the iText notes in a table if indent is set otherwise just in memory word doc
                If pNumber > 0 Then
                    ' An empty paragraph is inserted first, keeping a paragraph between the
                    ' earlier content and the notes table.
                    nNotesParagraph.Range.InsertParagraphBefore()
                    notesTable = _context.WordDocument.Tables.Add(nNotesParagraph.Range, 1, 1)
                    ' The whole HTML file is inserted into the single cell, and the table is then
                    ' indented by pNumber / 4 inches.
                    notesTable.Rows.Item(1).Cells.Item(1).Range.InsertFile(Variables.ResourceDirectory & "\Temp\TempAttachments\tempHtmlFile.html", , False, , )
                    notesTable.Rows.SetLeftIndent(_context.WordApplication.InchesToPoints(CSng(pNumber / 4)), Microsoft.Office.Interop.Word.WdRulerStyle.wdAdjustNone)
                Else
                    ' With no indent, the HTML is inserted directly at the new paragraph, without
                    ' a surrounding table.
                    nNotesParagraph.Range.InsertFile(Variables.ResourceDirectory & "\Temp\TempAttachments\tempHtmlFile.html", , False, , )

                End If

                'export the topic notes image. If the topic notes table exists then add the picture to it at the start
                'of the wordX file logo. When completed wrap up the notes around the image to the right hand side.
                If topic.HasImage = True Then
                    If includeTopicImage = True Then
                        Try

                            'Export image as png file
                            Dim iImage As Mindjet.MindManager.Interop.Image = topic.Image  'as mindmanager image object variable
                            Dim nuniqueX As Guid = Guid.NewGuid   'set unique guid

                            'save image file into temp doc
                            Dim imageWidth As Integer = CInt(iImage.Width * 10)  ' need to scale as word defaults image to points. We need to scale since mindmanager images are dpi
                            Dim imageHeight As Integer = CInt(iImage.Height * 10)  ' need to scale as word defaults image to points. We need to scale since mindmanager images are dpi
                            iImage.SaveWithSize(Variables.ResourceDirectory + "Temp\" + nuniqueX.ToString + ".png", Mindjet.MindManager.Interop.MmGraphicType.mmGraphicTypePng, imageWidth, imageHeight)

                            Dim shpX As Microsoft.Office.Interop.Word.InlineShape

                            ' With an indent, the picture goes into the notes table's range.
                            ' Otherwise it goes into the paragraph range saved as notesRange.
                            If pNumber > 0 AndAlso notesTable IsNot Nothing Then
                                'If created a notes table then place image at the top left cell of the table

                                shpX = notesTable.Range.InlineShapes.AddPicture(Variables.ResourceDirectory + "Temp\" + nuniqueX.ToString + ".png", , , )
                                ' Blocks the thread for half a second for each image before the
                                ' conversion below.
                                Threading.Thread.Sleep(500)

                                'wrap the iText notes around the image
                                Dim newWrapX As Microsoft.Office.Interop.Word.Shape
                                ' ConvertToShape turns the inline picture into a floating shape,
                                ' which is what allows WrapFormat to apply, and tight wrapping
                                ' flows the note text around its outline.
                                newWrapX = shpX.ConvertToShape
                                newWrapX.WrapFormat.Type = Microsoft.Office.Interop.Word.WdWrapType.wdWrapTight
                            Else

                                shpX = notesRange.InlineShapes.AddPicture(Variables.ResourceDirectory + "Temp\" + nuniqueX.ToString + ".png", , , )  ' export the image.
                                Threading.Thread.Sleep(500)

                                'wrap the iText notes around the image
                                Dim newWrapX As Microsoft.Office.Interop.Word.Shape
                                ' Same conversion and tight wrap as the table branch, applied to
                                ' the picture in the plain notes paragraph.
                                newWrapX = shpX.ConvertToShape
                                newWrapX.WrapFormat.Type = Microsoft.Office.Interop.Word.WdWrapType.wdWrapTight
                            End If

                            'delete temp image file
                            If System.IO.File.Exists(Variables.ResourceDirectory + "Temp\" + nuniqueX.ToString + ".png") Then
                                System.IO.File.Delete(Variables.ResourceDirectory + "Temp\" + nuniqueX.ToString + ".png")
                            End If

                        Catch ex As Exception
                            ' If the image step fails, the notes text already inserted stays in
                            ' the document.
                            Diagnostics.DiagnosticLogger.LogError("An image in the topic notes could not be exported.", ex)
                            MsgBox(ex.Message)
                        End Try
                    End If
                End If    'Close INNER If iTopic.HasImage = True Then
            Catch ex As Exception
                ' Catches failures while writing the HTML file or inserting the notes, after which
                ' the topic moves on to its next block.
                Diagnostics.DiagnosticLogger.LogError("Topic notes export failed.", ex)
                MsgBox(ex.Message)
            End Try
        End If   ' Close OUTTER If iTopic.Notes.IsEmpty = False Then
    End Sub

    ''' <summary>
    ''' Callouts are written only when the option is on. Export_CallOuts applies its own conditions
    ''' on top of this one.
    ''' </summary>
    Public Sub Evaluate_CallOuts_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short, ByVal includeCallouts As Boolean)
        If includeCallouts = True Then
            Export_CallOuts(topic, pNumber)
        End If
    End Sub

    ''' <summary>
    ''' Writes the topic's first callout as a table. Row 1 is a title row using the callout label
    ''' and the prefix font settings, row 2 holds the callout's text, and one more row is added for
    ''' each subtopic of that callout. The central topic never gets a callout table, and every
    ''' colour comes from settings through ColourFromData.
    ''' </summary>
    Public Sub Export_CallOuts(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)

        'Copy the callout callout at the bottom of the current topic to Word Doc


        If topic.IsCentralTopic = False AndAlso topic.AllCalloutTopics.Count > 0 Then

            ' A new paragraph at the end of the document, plus an empty paragraph inserted before
            ' it, keeps a paragraph between the earlier content and the callout table.
            Dim calloutParagraph = _context.WordDocument.Paragraphs.Add  ' Create ANOTHER paragraph Object for the table
            calloutParagraph.Range.InsertParagraphBefore()   'add a manual line break above the paragraph we need to insert the table 
            Dim calloutTable As Microsoft.Office.Interop.Word.Table

            'Add a callout table outside of the range of the shading which is for the topic.text + notes and links ... just before the bookmark.
            calloutTable = _context.WordDocument.Tables.Add(calloutParagraph.Range, 2, 1)  'pass the Paragraph.Range as the parameter for the Tables.Add Method

            'Add callout callout to the bottom of the table
            Dim calloutXTopic = topic.CalloutTopics.Item(1)
            ' Setting the text of the whole first row fills its only cell, because the table has a
            ' single column.
            calloutTable.Rows(1).Range.Text = WordX2.Configuration.WordXSettings.Current.CalloutText ' "Callout:"
            calloutTable.Rows(1).Range.Font.Size = WordX2.Configuration.WordXSettings.Current.PrefixFontSize
            calloutTable.Rows(1).Range.Font.Bold = WordX2.Configuration.WordXSettings.Current.PrefixBold
            cTemp = ColourFromData(WordX2.Configuration.WordXSettings.Current.CalloutFontColor)
            ' The settings colour is parsed into cTemp and packed with red in the low byte, the
            ' same packing used for every colour below.
            wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Microsoft.Office.Interop.Word.WdColor)
            calloutTable.Rows(1).Range.Font.Color = wdc
            If WordX2.Configuration.WordXSettings.Current.PrefixUnderline = True Then
                calloutTable.Rows(1).Range.Font.Underline = Microsoft.Office.Interop.Word.WdUnderline.wdUnderlineSingle
            Else
                calloutTable.Rows(1).Range.Font.Underline = Microsoft.Office.Interop.Word.WdUnderline.wdUnderlineNone
            End If

            ' The title row height is fixed at the prefix font size plus 5 points. For example, a
            ' 10-point prefix gives a 15-point row.
            calloutTable.Rows(1).SetHeight(WordX2.Configuration.WordXSettings.Current.PrefixFontSize + 5, Microsoft.Office.Interop.Word.WdRowHeightRule.wdRowHeightExactly)
            cTemp = ColourFromData(WordX2.Configuration.WordXSettings.Current.CalloutTitleColor)
            wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Microsoft.Office.Interop.Word.WdColor)
            calloutTable.Rows(1).Shading.BackgroundPatternColor = wdc

            calloutTable.Rows(2).Cells(1).Range.Text = calloutXTopic.Text
            calloutTable.Rows(2).Range.Font.Size = WordX2.Configuration.WordXSettings.Current.TableFontSize
            cTemp = ColourFromData(WordX2.Configuration.WordXSettings.Current.CalloutTableColor)
            wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Microsoft.Office.Interop.Word.WdColor)
            calloutTable.Rows(2).Shading.BackgroundPatternColor = wdc
            ' Body rows are fixed at the table font size plus 4 points. For example, 9-point text
            ' gives 13-point rows.
            calloutTable.Rows(2).SetHeight(WordX2.Configuration.WordXSettings.Current.TableFontSize + 4, Microsoft.Office.Interop.Word.WdRowHeightRule.wdRowHeightExactly)

            'set the callout table symbols and colours 
            calloutTable.Borders.OutsideLineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
            cTemp = ColourFromData(WordX2.Configuration.WordXSettings.Current.CalloutBorderColor)
            wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Microsoft.Office.Interop.Word.WdColor)
            ' Outside and inside borders are both single lines in the same border colour.
            calloutTable.Borders.OutsideColor = wdc

            calloutTable.Borders.InsideLineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
            cTemp = ColourFromData(WordX2.Configuration.WordXSettings.Current.CalloutBorderColor)
            wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Microsoft.Office.Interop.Word.WdColor)
            calloutTable.Borders.InsideColor = wdc

            If calloutXTopic.SubTopics.Count > 0 Then
                For Each icallout As Mindjet.MindManager.Interop.Topic In calloutXTopic.SubTopics
                    ' Each subtopic of the callout gets a new row at the bottom, with the same
                    ' font size, background colour and height as row 2.
                    Dim nrow As Microsoft.Office.Interop.Word.Row = calloutTable.Rows.Add  'add a new row per subtopic within the parent callout
                    nrow.Cells(1).Range.Text = icallout.Text
                    nrow.Range.Font.Size = WordX2.Configuration.WordXSettings.Current.TableFontSize
                    cTemp = Export.ColourFromData(WordX2.Configuration.WordXSettings.Current.CalloutTableColor)
                    wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Microsoft.Office.Interop.Word.WdColor)
                    nrow.Shading.BackgroundPatternColor = wdc
                    nrow.SetHeight(WordX2.Configuration.WordXSettings.Current.TableFontSize + 4, Microsoft.Office.Interop.Word.WdRowHeightRule.wdRowHeightExactly)
                Next
            End If
            ' This indent is applied whatever the value of pNumber, so an indent of 0 sets a left
            ' indent of 0 points.
            calloutTable.Rows.SetLeftIndent(_context.WordApplication.InchesToPoints(CSng(pNumber / 4)), Microsoft.Office.Interop.Word.WdRulerStyle.wdAdjustNone)

            'setting width of column of callout table
            calloutTable.Columns(1).AutoFit()
            ' The preferred width is set after AutoFit, so the table ends up at 100 percent of the
            ' available width.
            calloutTable.PreferredWidthType = Microsoft.Office.Interop.Word.WdPreferredWidthType.wdPreferredWidthPercent
            calloutTable.PreferredWidth = 100
        End If

    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs used later by Evaluate_Task_Export. Image paths point to the Images
    ''' folder that the icon table also reads.
    ''' </summary>
    Public Sub Evaluate_task_information( _
        ByRef topic As Mindjet.MindManager.Interop.Topic, _
        ByRef tPriority As Mindjet.MindManager.Interop.MmTaskPriority, _
        ByRef wPriority As String, _
        ByRef iPriorityImagePath As String, _
        ByRef tComplete As Integer, _
        ByRef itCompleteImagePath As String, _
        ByRef sDate As DateTime, _
        ByRef dDate As DateTime, _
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
        'Export_task_information

        tPriority = topic.Task.Priority
        ' Sets the priority digit and the matching image path for priorities 1 to 9. For no
        ' priority, only the text "None" is set and the path keeps whatever the caller passed in,
        ' which is an empty string from ExportSelectedTopicX.
        Select Case tPriority
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority1
                wPriority = "1"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P1.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority2
                wPriority = "2"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P2.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority3
                wPriority = "3"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P3.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority4
                wPriority = "4"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P4.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority5
                wPriority = "5"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P5.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority6
                wPriority = "6"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P6.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority7
                wPriority = "7"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P7.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority8
                wPriority = "8"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P8.png"
            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriority9
                wPriority = "9"
                iPriorityImagePath = Variables.ResourceDirectory + "Images\P9.png"

            Case Mindjet.MindManager.Interop.MmTaskPriority.mmTaskPriorityNone
                wPriority = "None"
        End Select

        'completion if any
        tComplete = topic.Task.Complete
        ' Uses the same completion buckets as the icon table. A negative completion leaves the
        ' image path as it was passed in.
        If tComplete = 0 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\x0.png"
        ElseIf tComplete > 0 And tComplete <= 10 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\10.png"
        ElseIf tComplete > 10 And tComplete <= 25 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\25.png"
        ElseIf tComplete > 25 And tComplete <= 35 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\35.png"
        ElseIf tComplete > 35 And tComplete <= 50 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\50.png"
        ElseIf tComplete > 50 And tComplete <= 65 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\65.png"
        ElseIf tComplete > 65 And tComplete <= 75 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\75.png"
        ElseIf tComplete > 75 And tComplete < 100 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\90.png"
        ElseIf tComplete = 100 Then
            itCompleteImagePath = Variables.ResourceDirectory + "Images\100.png"
        End If

        ' ToShortDateString follows the current culture. A date whose year is before 1900, such as
        ' DateTime.MinValue, is shown as N/A instead.
        sDate = topic.Task.StartDate
        sDateX = sDate.ToShortDateString

        If sDate.Year < 1900 Then sDateX = "N/A"
        dDate = topic.Task.DueDate
        dDateX = dDate.ToShortDateString
        If dDate.Year < 1900 Then dDateX = "N/A"

        ' duration
        If (topic.Task.GetDuration(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute) > 0) Then
            ' The duration test is made in minutes, but the value is read in the task's own unit.
            ' For example, a task set in days with 1.5 days gives a duration of 1.5 and a type of
            ' Day(s).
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
            ' Assigning a Double to a String relies on implicit conversion, which formats the
            ' number in the current culture. A unit outside the five cases leaves dType and
            ' duration as they were passed in.
            dValue = duration
        Else
            ' A duration of zero minutes or less is shown as N/A, with an empty unit text.
            dValue = "N/A"
            dType = ""
        End If

        'effort
        If (topic.Task.GetEffort(Mindjet.MindManager.Interop.MmDurationUnit.mmDurationUnitMinute) > 0) Then
            ' Effort is handled exactly like duration: tested in minutes, then read in its own
            ' unit.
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
            ' An effort of zero minutes or less is shown as N/A, with an empty unit text.
            eValue = "N/A"
            eType = ""
        End If

        ' resourcelist
        resourceList = topic.Task.Resources
    End Sub

    ''' <summary>
    ''' The task block is written only when task information is included and the task is not empty.
    ''' Every value comes from Evaluate_task_information and is passed by value, so this call cannot
    ''' change the caller's copies.
    ''' </summary>
    Public Sub Evaluate_Task_Export( _
        ByRef topic As Mindjet.MindManager.Interop.Topic, _
        ByVal resourceList As String, _
        ByVal sDateX As String, _
        ByVal dDateX As String, _
        ByVal sDate As DateTime, _
        ByVal dDate As DateTime, _
        ByVal dValue As String, _
        ByVal dType As String, _
        ByVal eValue As String, _
        ByVal eType As String, _
        ByVal wPriority As String, _
        ByVal tpriority As Mindjet.MindManager.Interop.MmTaskPriority, _
        ByVal iPriorityImagePath As String, _
        ByVal itCompleteImagePath As String, _
        ByVal tComplete As Integer, _
        ByVal oTableSTyleName As String, _
        ByVal pNumber As Short, _
        ByVal includeTaskInformation As Boolean)
        If includeTaskInformation = True Then
            If topic.Task.IsEmpty = False Then
                Export_Tasks( _
                    topic, resourceList, sDateX, dDateX, sDate, _
                    dDate, dValue, dType, eValue, eType, wPriority, tpriority, _
                    iPriorityImagePath, itCompleteImagePath, tComplete, oTableSTyleName, pNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Properties are written only when the topic's data container holds custom properties. A
    ''' container holds a single type, so a topic takes either this block or the spreadsheet block,
    ''' never both.
    ''' </summary>
    Public Sub Evaluate_Properties_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short, ByVal includeCustomProperties As Boolean)
        If includeCustomProperties = True Then
            If topic.DataContainer.DataContainerType = Mindjet.MindManager.Interop.MmDataContainerType.mmDataContainerTypeCustomProperties Then
                'grab the custom properties for the current topic and export to word
                Export_Topic_Properties(topic, oTableStyleName, pNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A spreadsheet is written only when the data container is a table. The row and column header
    ''' flags are passed through to the writer.
    ''' </summary>
    Public Sub Evaluate_Spreadsheet_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short, ByVal includeSpreadsheet As Boolean, ByVal includeRowHeaders As Boolean, ByVal includeColumnHeaders As Boolean)
        If includeSpreadsheet = True Then
            If topic.DataContainer.DataContainerType = Mindjet.MindManager.Interop.MmDataContainerType.mmDataContainerTypeTable Then
                'grab the spreadsheet for the current topic and export to word
                Export_Spreadsheets(topic, oTableStyleName, pNumber, includeRowHeaders, includeColumnHeaders)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The review comments block is skipped when comments are off or the topic has none.
    ''' </summary>
    Public Sub Evaluate_ReviewComments_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short, ByVal includeReviewComments As Boolean)
        If includeReviewComments = True Then
            If topic.ReviewComments.Count > 0 Then
                Export_ReviewComments(topic, oTableStyleName, pNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The relationships block is skipped when relationships are off or the topic has none.
    ''' </summary>
    Public Sub Evaluate_Relationships_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short, ByVal includeRelationships As Boolean)
        If includeRelationships = True Then
            If topic.Relationships.Count > 0 Then
                Export_Topic_Relationships(topic, oTableStyleName, pNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The hyperlinks block is skipped when hyperlinks are off or the topic has none.
    ''' </summary>
    Public Sub Evaluate_Hyperlink_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short, ByVal includeHyperlinks As Boolean)
        If includeHyperlinks = True Then
            If topic.Hyperlinks.Count > 0 Then
                Export_Hyperlinks(topic, oTableStyleName, pNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other gates, this one checks no count. Export_Attachments itself checks the
    ''' number of attachments.
    ''' </summary>
    Public Sub Evaluate_Attachment_Export(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short, ByVal includeAttachments As Boolean)
        If includeAttachments = True Then

            Export_Attachments(topic, pNumber)

        End If
    End Sub

    ''' <summary>
    ''' Inserts an attachment only when the topic has exactly one. With zero or several attachments
    ''' nothing is written. The file is saved to the temp attachments folder under its lowercased
    ''' name, embedded or merged into Word, and then every file in that folder is deleted.
    ''' </summary>
    Public Sub Export_Attachments(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef pNumber As Short)

        ' Export attachments from Word Doc. Note attachments can only be exported as .doc or xls or .docx or xlsx. 
        Try
            ' The paragraph is created only when there is a single attachment, but it is created
            ' whatever the file type.
            If topic.Attachments.Count = 1 Then
                'Insert target word doc into new word doc after the above Range and export image.
                Dim nOLEStringX As String = topic.Attachments.Item(1).FileName.ToString
                nOLEStringX = LCase(nOLEStringX)

                'Add the OLE object in a paragraph by itself and insert at end of document
                Dim oleParagraph As Microsoft.Office.Interop.Word.Paragraph = _context.WordDocument.Paragraphs.Add
                ' Contains matches the text anywhere in the name, so .docx and .xlsx names already
                ' pass the .doc and .xls tests.
                If nOLEStringX.Contains(".xls") = True Or nOLEStringX.Contains(".xlsx") = True Or nOLEStringX.Contains(".doc") = True Or nOLEStringX.Contains(".docx") = True Then
                    'save the attachment in temp folder
                    topic.Attachments.Item(1).SaveAs(Variables.ResourceDirectory + "\Temp\TempAttachments\" + nOLEStringX)

                    Dim tempfile As System.IO.FileInfo = New System.IO.FileInfo(Variables.ResourceDirectory + "\Temp\TempAttachments\" + nOLEStringX)
                    Try
                        If nOLEStringX.Contains(".xls") = True Or nOLEStringX.Contains(".xlsx") = True Then     'insert free floating excel attachment
                            ' The workbook is embedded as an OLE object from the saved file.
                            ' DisplayAsIcon is False, so its content is shown rather than an icon.
                            oleParagraph.Range.InlineShapes.AddOLEObject(, tempfile.ToString, , _
                                                                                False, , , , _
                                                                                )
                        ElseIf nOLEStringX.Contains(".doc") = True Or nOLEStringX.Contains(".docx") = True Then       ' insert free floating word attachment
                            ' The Word file's content is merged into the document at the new
                            ' paragraph rather than embedded as an object.
                            oleParagraph.Range.InsertFile(tempfile.ToString, , False, _
                                           False, _
                                           False)   '  this maps to the InsertFile methods parameters for confirmconversions, link, attachment
                        End If
                    Catch ex As Exception
                        ' If insertion fails, the error is reported, and the temp folder is still
                        ' cleared below.
                        Diagnostics.DiagnosticLogger.LogError("An attachment could not be inserted into Word.", ex)
                        MsgBox("Error Type: " + ex.Message + vbCrLf + vbCrLf + _
                               "A Topic Attachment may already be open or locked for editing. Please check Attachments are not open in their host application or within the MindManager Browser.")
                    End Try

                    'delete temp attachment files
                    Dim di As New IO.DirectoryInfo(Variables.ResourceDirectory + "\Temp\TempAttachments\")
                    ' Every file in TempAttachments is deleted, including the HTML file written by
                    ' Export_Topic_Notes, which is rewritten for each topic that has notes.
                    Dim aryFi As IO.FileInfo() = di.GetFiles()
                    Dim fi As IO.FileInfo
                    For Each fi In aryFi
                        fi.Delete()
                    Next fi
                End If
            End If
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Attachment export failed.", ex)
            MsgBox("Error Type: " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a stored colour string back into a Color. It returns Black when the text does not
    ''' start with "color", has no bracketed part, matches neither a known colour name nor an ARGB
    ''' pattern, or has a component above 255.
    ''' </summary>
    Public Function ColourFromData(ByVal s As String) As Drawing.Color

        Dim c As System.Drawing.Color = Drawing.Color.Black
        ' The prefix check ignores case, so "Color [...]" and "color [...]" are both accepted.
        If Not s.StartsWith("color", StringComparison.OrdinalIgnoreCase) Then Return c

        'Colors are stored in the following manners:
        'White:  "Color [White]"
        'Example argb:  "Color [A=255, R=132, G=60, B=12]"
        'trim the stuff around the content - regular expressions probably best
        Dim regex1 As System.Text.RegularExpressions.Regex = New Text.RegularExpressions.Regex("\[(.+?)]")
        ' The lazy pattern captures everything up to the first closing bracket. For example,
        ' "Color [White]" yields White.
        Dim match As System.Text.RegularExpressions.Match = regex1.Match(s)
        If Not match.Success Then Return c

        'extract the color information
        Dim strippedColorInfo As String = match.Groups(1).Value

        'we should find a match for the known colors
        Dim k As String = [Enum].GetNames(GetType(System.Drawing.KnownColor)).FirstOrDefault(Function(x) String.Compare(x, strippedColorInfo, StringComparison.OrdinalIgnoreCase) = 0)
        ' Bracket text is compared with every KnownColor name, ignoring case, and a match returns
        ' that named colour. For example, "white" gives Color.White.
        If Not String.IsNullOrEmpty(k) Then Return System.Drawing.Color.FromName(k)

        'if still not found try matching the argb colors
        Dim argbRegex As New Text.RegularExpressions.Regex("A=(\d+).*?R=(\d+).*?G=(\d+).*?B=(\d+)", Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' The pattern expects A, R, G and B in that order, with any text in between. For example,
        ' "A=255, R=132, G=60, B=12" gives the four groups 255, 132, 60 and 12.
        Dim argbMatch As System.Text.RegularExpressions.Match = argbRegex.Match(strippedColorInfo)
        If Not argbMatch.Success Then Return c

        'argb colors found
        Dim a As Integer = Integer.Parse(argbMatch.Groups(1).Value)
        Dim r As Integer = Integer.Parse(argbMatch.Groups(2).Value)
        Dim g As Integer = Integer.Parse(argbMatch.Groups(3).Value)
        Dim b As Integer = Integer.Parse(argbMatch.Groups(4).Value)

        'protect ourselves from invalid values
        Dim maxAllowedValue As Integer = 255
        ' Only an upper bound is checked, because \d+ never matches a minus sign. For example,
        ' R=300 returns Black.
        If a > maxAllowedValue OrElse r > maxAllowedValue OrElse g > maxAllowedValue OrElse b > maxAllowedValue Then Return c

        ' FromArgb takes alpha first, matching the group order captured above.
        Return System.Drawing.Color.FromArgb(a, r, g, b)


    End Function

End Module
End Namespace
