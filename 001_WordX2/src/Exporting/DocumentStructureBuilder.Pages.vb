Imports Microsoft.Office.Interop

Namespace Exporting
Partial Friend NotInheritable Class DocumentStructureBuilder

    ''' <summary>
    ''' A page in front of everything else: the central topic's text in its Word style when the title
    ''' page is asked for, the map image below it when that is asked for.
    ''' </summary>
    Private Shared Sub AddTitlePage(context As ExportContext)
        Dim includeTitle As Boolean = ShouldIncludeTitlePage(context)
        If Not includeTitle AndAlso Not ShouldIncludeMapImage(context) Then
            Return
        End If

        ' Paragraph 1 takes the title, paragraph 2 the map image.
        InsertFrontPage(context)

        If includeTitle Then
            Dim titleRange As Word.Range = context.WordDocument.Paragraphs(1).Range
            titleRange.Collapse(Word.WdCollapseDirection.wdCollapseStart)
            titleRange.Text = context.CentralTopic.Text
            Dim titleStyleName As String = TopicExportOptions.FromTopic(context.CentralTopic).WordStyleName
            If titleStyleName <> "" Then context.WordDocument.Paragraphs(1).Style = titleStyleName
            context.WordDocument.Paragraphs(1).Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
        End If

        AddMapImage(context)
    End Sub

    ''' <summary>
    ''' Two empty paragraphs and a page break in front of the document: paragraphs 1 and 2 make
    ''' the new first page, and the old first paragraph moves to index 3, on the next page.
    ''' </summary>
    Private Shared Sub InsertFrontPage(context As ExportContext)
        Dim firstParagraph As Word.Range = context.WordDocument.Paragraphs(1).Range
        firstParagraph.InsertParagraphBefore()
        firstParagraph.InsertParagraphBefore()

        Dim bodyStart As Word.Range = context.WordDocument.Paragraphs(3).Range
        bodyStart.Collapse(Word.WdCollapseDirection.wdCollapseStart)
        bodyStart.InsertBreak(Word.WdBreakType.wdPageBreak)
    End Sub

    ''' <summary>
    ''' When asked for, the floating topics follow on a new page under their own heading, each
    ''' exported by the same routine as the map's other topics.
    ''' </summary>
    Private Shared Sub AddFloatingTopicAppendix(context As ExportContext, exportTopic As TopicExporter)
        If Not ShouldCreateFloatingTopicAppendix(context) OrElse context.FloatingTopics.Count = 0 Then
            Return
        End If

        Dim heading As Word.Paragraph = context.WordDocument.Paragraphs.Add()
        heading.Range.Text = "Appendix: Floating Topics"
        Dim breakPoint As Word.Range = heading.Range
        breakPoint.Collapse(Word.WdCollapseDirection.wdCollapseStart)
        breakPoint.InsertBreak(Word.WdBreakType.wdPageBreak)

        For Each floatingTopic As Mindjet.MindManager.Interop.Topic In context.FloatingTopics
            exportTopic(floatingTopic)
        Next
    End Sub

End Class
End Namespace
