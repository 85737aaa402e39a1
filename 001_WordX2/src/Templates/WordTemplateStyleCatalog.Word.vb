Imports Microsoft.Office.Interop

Namespace Templates
Partial Friend NotInheritable Class WordTemplateStyleCatalog

    ''' <summary>
    ''' Heading style of each topic level: the central topic (level 0) takes Title, the levels
    ''' below it Heading 1 to Heading 9.
    ''' </summary>
    Private Shared ReadOnly LevelStyleNames As String() = {"Title", "Heading 1", "Heading 2", "Heading 3", "Heading 4",
                                                           "Heading 5", "Heading 6", "Heading 7", "Heading 8", "Heading 9"}

    ''' <summary>
    ''' Reads the template's styles through Word into the comma-terminated lists that the map
    ''' caches (character, linked, list and paragraph styles; table styles), and the heading style
    ''' of each level that the template defines. The document made from the template is closed
    ''' unsaved and Word is quit, also when reading fails.
    ''' </summary>
    Friend Shared Function Load(templatePath As String, progressCallback As Action(Of Integer, String)) As WordTemplateStyleCatalog
        Dim catalog As New WordTemplateStyleCatalog
        Dim wordApplication As Word.Application = Nothing
        Dim templateDocument As Word.Document = Nothing

        Try
            ReportProgress(progressCallback, 10, "Starting Microsoft Word")
            wordApplication = New Word.Application
            ReportProgress(progressCallback, 30, "Opening the Word template")
            templateDocument = wordApplication.Documents.Add(templatePath)

            ReportProgress(progressCallback, 60, "Reading the template's styles")
            Dim topicStyles As New Text.StringBuilder
            Dim tableStyles As New Text.StringBuilder
            For Each templateStyle As Word.Style In templateDocument.Styles
                Select Case templateStyle.Type
                    Case Word.WdStyleType.wdStyleTypeCharacter, Word.WdStyleType.wdStyleTypeLinked,
                         Word.WdStyleType.wdStyleTypeList, Word.WdStyleType.wdStyleTypeParagraph
                        topicStyles.Append(templateStyle.NameLocal & ",")
                        Dim level As Integer = Array.IndexOf(LevelStyleNames, templateStyle.NameLocal)
                        If level >= 0 Then catalog._headingStyleNames(level) = templateStyle.NameLocal
                    Case Word.WdStyleType.wdStyleTypeTable
                        tableStyles.Append(templateStyle.NameLocal & ",")
                End Select
            Next
            catalog.TopicStyleNames = topicStyles.ToString()
            catalog.TableStyleNames = tableStyles.ToString()
        Finally
            If templateDocument IsNot Nothing Then templateDocument.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
            If wordApplication IsNot Nothing Then wordApplication.Quit()
            ReleaseComObject(templateDocument)
            ReleaseComObject(wordApplication)
        End Try

        ReportProgress(progressCallback, 90, "Word styles read")
        Return catalog
    End Function

End Class
End Namespace
