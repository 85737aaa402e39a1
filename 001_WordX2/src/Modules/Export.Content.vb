Imports Microsoft.Office.Interop

Namespace Modules
Partial Module Export

    ''' <summary>
    ''' Writes the topic's text as a new paragraph in its Word style, indented one quarter inch per
    ''' indent step, then its image when asked (unless the notes carry it) in a paragraph of its own
    ''' at the same indent. The parts that follow start from a Normal paragraph at the margin, not
    ''' from the topic's style. With the map's style override the text gets TopicSpacingLines before
    ''' and after in place of the style's spacing.
    ''' </summary>
    Public Sub Export_Topic_Text(ByRef topic As Mindjet.MindManager.Interop.Topic, ByVal wordStyleName As String, ByVal pNumber As Short,
                                 Optional ByVal includeTopicImage As Boolean = False, Optional ByVal overrideWordStyle As Boolean = False)
        Dim textParagraph As Word.Paragraph = _context.WordDocument.Paragraphs.Add
        textParagraph.Range.Text = topic.Text
        textParagraph.Style = wordStyleName
        textParagraph.LeftIndent = _context.WordApplication.InchesToPoints(CSng(pNumber / 4))

        Dim bodyParagraph As Word.Paragraph = _context.WordDocument.Paragraphs.Add
        bodyParagraph.Style = "Normal"
        ' Export_Topic_Notes puts the image beside the notes when it writes them.
        If includeTopicImage AndAlso topic.HasImage AndAlso (topic.Notes.IsEmpty OrElse Not Exporting.TopicContentOptions.FromTopic(_context, topic).IncludeNotes) Then
            Dim imagePath As String = Variables.ResourceDirectory + "Temp\" + Guid.NewGuid.ToString + ".png"
            ' Scaled as Export_Topic_Notes scales the same image.
            topic.Image.SaveWithSize(imagePath, Mindjet.MindManager.Interop.MmGraphicType.mmGraphicTypePng, CInt(topic.Image.Width * 10), CInt(topic.Image.Height * 10))
            bodyParagraph.Range.InlineShapes.AddPicture(imagePath, False, True)
            System.IO.File.Delete(imagePath)
            bodyParagraph = _context.WordDocument.Paragraphs.Add
        End If
        bodyParagraph.LeftIndent = 0

        If overrideWordStyle Then
            textParagraph.Range.ParagraphFormat.SpaceBefore = TopicSpacingLines
            textParagraph.Range.ParagraphFormat.SpaceAfter = TopicSpacingLines
        End If
    End Sub

    ''' <summary>
    ''' Task information table: priority (with its icon), completion (with its icon), start and due
    ''' dates, duration, effort and resources, as Evaluate_task_information worked them out.
    ''' </summary>
    Public Sub Export_Tasks(ByRef topic As Mindjet.MindManager.Interop.Topic, ByVal resourceList As String, ByVal sDateX As String, ByVal dDateX As String,
                            ByVal sDate As DateTime, ByVal dDate As DateTime, ByVal dValue As String, ByVal dType As String, ByVal eValue As String,
                            ByVal eType As String, ByVal wPriority As String, ByVal tpriority As Mindjet.MindManager.Interop.MmTaskPriority,
                            ByVal iPriorityImagePath As String, ByVal itCompleteImagePath As String, ByVal tComplete As Integer,
                            ByVal oTableStyleName As String, ByVal pNumber As Short)
        Try
            Dim settings = WordX2.Configuration.WordXSettings.Current
            Dim rows As New List(Of String()) From {
                New String() {"Priority", wPriority},
                New String() {"Complete", If(tComplete < 0, "N/A", tComplete & "%")},
                New String() {"Start Date", sDateX},
                New String() {"Due Date", dDateX},
                New String() {"Duration", Trim(dValue & " " & dType)},
                New String() {"Effort", Trim(eValue & " " & eType)},
                New String() {"Resources", resourceList}}
            Dim taskTable As Word.Table = AddTitledTable(settings.TaskInformationText, settings.TaskInformationFontColor, settings.TaskInformationTitleColor,
                                                         settings.TaskInformationBorderColor, settings.TaskInformationTableColor, rows, oTableStyleName, pNumber)
            ' The icons go in front of the priority and completion values; an empty path means none.
            If iPriorityImagePath <> "" Then taskTable.Rows(2).Cells(2).Range.InlineShapes.AddPicture(iPriorityImagePath)
            If itCompleteImagePath <> "" Then taskTable.Rows(3).Cells(2).Range.InlineShapes.AddPicture(itCompleteImagePath)
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Task information export failed.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Custom properties table: one row per property, its name and its value.
    ''' </summary>
    Public Sub Export_Topic_Properties(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Try
            Dim settings = WordX2.Configuration.WordXSettings.Current
            Dim rows As New List(Of String())
            For Each customProperty As Mindjet.MindManager.Interop.CustomProperty In topic.DataContainer.Properties
                rows.Add(New String() {customProperty.Name, customProperty.Value})
            Next
            AddTitledTable(settings.CustomPropertiesText, settings.CustomPropertiesFontColor, settings.CustomPropertiesTitleColor,
                           settings.CustomPropertiesBorderColor, settings.CustomPropertiesTableColor, rows, oTableStyleName, pNumber)
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Custom properties export failed.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Spreadsheet table: the topic's cells row by row. Column headers add a first row A, B, C...;
    ''' row headers add a first column 1, 2, 3..., as a spreadsheet shows them.
    ''' </summary>
    Public Sub Export_Spreadsheets(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short,
                                   ByVal includeRowHeaders As Boolean, ByVal includeColumnHeaders As Boolean)
        Try
            Dim settings = WordX2.Configuration.WordXSettings.Current
            Dim sheet = topic.DataContainer
            Dim rows As New List(Of String())
            If includeColumnHeaders Then
                Dim header As New List(Of String)
                If includeRowHeaders Then header.Add("")
                For c As Integer = 1 To sheet.ColumnCount
                    ' Column letters as in a spreadsheet: A to Z, then AA, AB...
                    Dim letters As String = ""
                    Dim n As Integer = c
                    Do While n > 0
                        letters = Chr(65 + (n - 1) Mod 26) & letters
                        n = (n - 1) \ 26
                    Loop
                    header.Add(letters)
                Next
                rows.Add(header.ToArray)
            End If
            For r As Integer = 1 To sheet.RowCount
                Dim cells As New List(Of String)
                If includeRowHeaders Then cells.Add(CStr(r))
                For c As Integer = 1 To sheet.ColumnCount
                    cells.Add(sheet.GetCell(r, c).Text)
                Next
                rows.Add(cells.ToArray)
            Next
            AddTitledTable(settings.SpreadsheetText, settings.SpreadsheetFontColor, settings.SpreadsheetTitleColor,
                           settings.SpreadsheetBorderColor, settings.SpreadsheetTableColor, rows, oTableStyleName, pNumber)
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Spreadsheet export failed.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Review comments table: one row per comment, its author, date and text.
    ''' </summary>
    Public Sub Export_ReviewComments(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Try
            Dim settings = WordX2.Configuration.WordXSettings.Current
            Dim rows As New List(Of String())
            For Each comment As Mindjet.MindManager.Interop.ReviewComment In topic.ReviewComments
                rows.Add(New String() {comment.Author, comment.Date.ToShortDateString, comment.Text})
            Next
            AddTitledTable(settings.ReviewCommentText, settings.ReviewCommentFontColor, settings.ReviewCommentTitleColor,
                           settings.ReviewCommentBorderColor, settings.ReviewCommentTableColor, rows, oTableStyleName, pNumber)
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Review comments export failed.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Relationships table: one row per relationship, its label and the topic at its other end.
    ''' </summary>
    Public Sub Export_Topic_Relationships(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Try
            Dim settings = WordX2.Configuration.WordXSettings.Current
            Dim rows As New List(Of String())
            For Each relationship As Mindjet.MindManager.Interop.Relationship In topic.Relationships
                Dim otherEnd = If(relationship.ConnectedTopic1 Is topic, relationship.ConnectedTopic2, relationship.ConnectedTopic1)
                rows.Add(New String() {relationship.Label, otherEnd.Text})
            Next
            AddTitledTable(settings.RelationshipText, settings.RelationshipFontColor, settings.RelationshipTitleColor,
                           settings.RelationshipBorderColor, settings.RelationshipTableColor, rows, oTableStyleName, pNumber)
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Relationship export failed.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hyperlinks table: one row per hyperlink, its address.
    ''' </summary>
    Public Sub Export_Hyperlinks(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Try
            Dim settings = WordX2.Configuration.WordXSettings.Current
            Dim rows As New List(Of String())
            For Each hyperlink As Mindjet.MindManager.Interop.Hyperlink In topic.Hyperlinks
                rows.Add(New String() {hyperlink.Address})
            Next
            AddTitledTable(settings.HyperlinkText, settings.HyperlinkFontColor, settings.HyperlinkTitleColor,
                           settings.HyperlinkBorderColor, settings.HyperlinkTableColor, rows, oTableStyleName, pNumber)
        Catch ex As Exception
            Diagnostics.DiagnosticLogger.LogError("Hyperlink export failed.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a table laid out as Export_CallOuts lays out the callout: the title in a row of
    ''' its own in the prefix font, font colour and title colour, one row per entry of rows in the
    ''' table font and table colour, single borders in the border colour, indented one quarter
    ''' inch per indent step and stretched to the full width. The table style goes on first, so
    ''' these colours are drawn over it.
    ''' </summary>
    Private Function AddTitledTable(ByVal title As String, ByVal fontColor As String, ByVal titleColor As String, ByVal borderColor As String,
                                    ByVal tableColor As String, ByVal rows As List(Of String()), ByVal oTableStyleName As String,
                                    ByVal pNumber As Short) As Word.Table
        Dim settings = WordX2.Configuration.WordXSettings.Current
        Dim tableParagraph = _context.WordDocument.Paragraphs.Add
        tableParagraph.Range.InsertParagraphBefore()
        Dim table As Word.Table = _context.WordDocument.Tables.Add(tableParagraph.Range, rows.Count + 1, Math.Max(1, rows.Max(Function(r) r.Length)))
        If oTableStyleName <> "" Then table.Style = oTableStyleName

        table.Rows(1).Cells(1).Range.Text = title
        table.Rows(1).Range.Font.Size = settings.PrefixFontSize
        table.Rows(1).Range.Font.Bold = settings.PrefixBold
        cTemp = ColourFromData(fontColor)
        wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Word.WdColor)
        table.Rows(1).Range.Font.Color = wdc
        If settings.PrefixUnderline = True Then
            table.Rows(1).Range.Font.Underline = Word.WdUnderline.wdUnderlineSingle
        Else
            table.Rows(1).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone
        End If
        table.Rows(1).SetHeight(settings.PrefixFontSize + 5, Word.WdRowHeightRule.wdRowHeightExactly)
        cTemp = ColourFromData(titleColor)
        wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Word.WdColor)
        table.Rows(1).Shading.BackgroundPatternColor = wdc

        cTemp = ColourFromData(tableColor)
        wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Word.WdColor)
        For r As Integer = 1 To rows.Count
            For c As Integer = 1 To rows(r - 1).Length
                table.Rows(r + 1).Cells(c).Range.Text = rows(r - 1)(c - 1)
            Next
            table.Rows(r + 1).Range.Font.Size = settings.TableFontSize
            table.Rows(r + 1).Shading.BackgroundPatternColor = wdc
        Next

        cTemp = ColourFromData(borderColor)
        wdc = CType(cTemp.R + (&H100 * cTemp.G) + (&H10000 * cTemp.B), Word.WdColor)
        table.Borders.OutsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
        table.Borders.OutsideColor = wdc
        table.Borders.InsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
        table.Borders.InsideColor = wdc

        table.Rows.SetLeftIndent(_context.WordApplication.InchesToPoints(CSng(pNumber / 4)), Word.WdRulerStyle.wdAdjustNone)
        table.PreferredWidthType = Word.WdPreferredWidthType.wdPreferredWidthPercent
        table.PreferredWidth = 100
        Return table
    End Function

End Module
End Namespace
