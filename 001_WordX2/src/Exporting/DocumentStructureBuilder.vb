' Adds document-level structure to the Word document being exported: a floating-topic appendix, a
' table of contents and a title page, in that order. Each element is governed by an option that
' comes either from the add-in settings, when default export options are in force, or from a WordX
' attribute on the map's central topic. The contents and map-image steps address paragraphs 1 and
' 2 by index. The steps share their state through the ExportContext, such as the ImageUsed flag.
Imports Microsoft.Office.Interop

Imports WordX2.Modules.Variables

Namespace Exporting
Partial Friend NotInheritable Class DocumentStructureBuilder

    ''' <summary>
    ''' Both arguments are required; exportTopic is passed only to the appendix step.
    ''' </summary>
    Friend Sub Build(context As ExportContext, exportTopic As TopicExporter)
        If context Is Nothing Then
            Throw New ArgumentNullException(NameOf(context))
        End If

        If exportTopic Is Nothing Then
            Throw New ArgumentNullException(NameOf(exportTopic))
        End If

        AddFloatingTopicAppendix(context, exportTopic)

        AddTableOfContents(context)

        AddTitlePage(context)

    End Sub

    ''' <summary>
    ''' Does nothing when the option is off. Otherwise it inserts a contents field at the start of
    ''' paragraph 2 and a centred heading with plain font formatting at the start of paragraph 1.
    ''' </summary>
    Private Shared Sub AddTableOfContents(context As ExportContext)
        If Not ShouldIncludeTableOfContents(context) Then
            Return
        End If

        ' Paragraph 1 becomes the heading, paragraph 2 holds the contents field, and the body starts
        ' on a new page after the contents.
        InsertFrontPage(context)

        Dim heading As Word.Paragraph = context.WordDocument.Paragraphs(1)
        Dim tocParagraph As Word.Range = context.WordDocument.Paragraphs(2).Range

        ' A range of its own, so collapsing it leaves tocParagraph whole for the font clearing.
        Dim tableOfContentsRange As Word.Range = context.WordDocument.Paragraphs(2).Range
        ' Collapsing to the start places the field in front of paragraph 2's existing text rather
        ' than replacing it.
        tableOfContentsRange.Collapse(Word.WdCollapseDirection.wdCollapseStart)
        context.WordDocument.TablesOfContents.Add(tableOfContentsRange)

        ' Removes bold, underline, italic and strikethrough from the whole contents paragraph, so
        ' the field's entries are free of those styles.
        ClearFontFormatting(tocParagraph)

        Dim headingRange As Word.Range = heading.Range
        ' Setting Text on a collapsed range inserts the heading and extends the range over it, so
        ' the centring and font clearing below apply to the new heading.
        headingRange.Collapse(Word.WdCollapseDirection.wdCollapseStart)
        headingRange.Text = "Table of Contents"
        headingRange.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter

        ClearFontFormatting(headingRange)
    End Sub

    ''' <summary>
    ''' Skipped when the option is off or when ImageUsed shows a map image is already placed;
    ''' setting the flag at the end means repeated calls add at most one picture. The map is
    ''' exported as a 2000 x 2000 PNG to a fixed temporary path, which is overwritten on each
    ''' export. It is then inserted into paragraph 2 as an embedded picture, not linked and saved
    ''' with the document, and the paragraph's left indent is reset to zero.
    ''' </summary>
    Private Shared Sub AddMapImage(context As ExportContext)
        If Not ShouldIncludeMapImage(context) OrElse context.ImageUsed Then
            Return
        End If

        Dim imagePath As String = ResourceDirectory & "Temp\mapimage.png"

        context.MindManagerDocument.GraphicExport.ExportSized(imagePath, Mindjet.MindManager.Interop.MmGraphicType.mmGraphicTypePng, 2000, 2000, False, False)

        context.WordDocument.Paragraphs(2).Range.InlineShapes.AddPicture(imagePath, False, True)
        context.WordDocument.Paragraphs(2).LeftIndent = context.WordApplication.InchesToPoints(0)
        context.ImageUsed = True
    End Sub

    ''' <summary>
    ''' Word's Font flags are set with integers here, so 0 turns bold, italic and strikethrough off.
    ''' </summary>
    Private Shared Sub ClearFontFormatting(targetRange As Word.Range)
        targetRange.Font.Bold = 0
        targetRange.Font.Underline = Word.WdUnderline.wdUnderlineNone
        targetRange.Font.Italic = 0
        targetRange.Font.StrikeThrough = 0
    End Sub

    ''' <summary>
    ''' The four option checks share one rule: under default export options the matching setting
    ''' decides; otherwise the named attribute on the central topic does.
    ''' </summary>
    Private Shared Function ShouldCreateFloatingTopicAppendix(context As ExportContext) As Boolean
        If context.Settings.UseDefaultExportOptions Then
            Return context.Settings.CreateFloatingTopicAppendixByDefault
        End If

        Return GetMapOption(context, "attrMapFloatingTopicAppendix")
    End Function

    Private Shared Function ShouldIncludeTableOfContents(context As ExportContext) As Boolean
        If context.Settings.UseDefaultExportOptions Then
            Return context.Settings.IncludeTableOfContentsByDefault
        End If

        Return GetMapOption(context, "attrTOC")
    End Function

    Private Shared Function ShouldIncludeTitlePage(context As ExportContext) As Boolean
        If context.Settings.UseDefaultExportOptions Then
            Return context.Settings.IncludeDocumentTitleByDefault
        End If

        Return GetMapOption(context, "attrTitlePage")
    End Function

    Private Shared Function ShouldIncludeMapImage(context As ExportContext) As Boolean
        If context.Settings.UseDefaultExportOptions Then
            Return context.Settings.IncludeMapImageByDefault
        End If

        Return GetMapOption(context, "attrMapImage")
    End Function

    ''' <summary>
    ''' Reads the attribute from the central topic's WordX attribute namespace; only the exact value
    ''' "1" counts as enabled, and any other value, such as "0", yields False.
    ''' </summary>
    Private Shared Function GetMapOption(context As ExportContext, attributeName As String) As Boolean
        Return context.CentralTopic(Modules.WordXAttributes.NamespaceUri).GetAttributeValue(attributeName) = "1"
    End Function

End Class
End Namespace
