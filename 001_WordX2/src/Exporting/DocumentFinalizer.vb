' Finishes a Word document produced by the export: it embeds linked pictures, shrinks pictures
' that overflow the page margins, tidies empty paragraphs and doubled spaces, then saves and
' closes the document and quits Word. FinalizeDocument runs these steps in a fixed order against
' the document and application held in the shared ExportContext. The two picture steps log their
' own failures and let finalisation go on, while a failure in paragraph cleaning or saving reaches
' the caller. Once Word has quit, the context keeps only the saved file path, which is passed to
' the progress form and the log.
Imports Microsoft.Office.Interop
Imports WordX2.Diagnostics

Namespace Exporting
Friend NotInheritable Class DocumentFinalizer

    ''' <summary>
    ''' Requires a context whose Word document and application are both live; each missing piece
    ''' raises before anything in the document is changed.
    ''' </summary>
    Friend Sub FinalizeDocument(context As ExportContext)
        If context Is Nothing Then
            Throw New ArgumentNullException(NameOf(context))
        End If

        If context.WordDocument Is Nothing Then
            Throw New InvalidOperationException("The Word document is not available.")
        End If

        If context.WordApplication Is Nothing Then
            Throw New InvalidOperationException("The Word application is not available.")
        End If

        ' Embedding runs first so linked pictures are stored in the file before it is saved; all
        ' three steps work on the still-open document.
        EmbedLinkedImages(context)
        ResizeOversizedInlinePictures(context)
        CleanParagraphs(context)

        ' Repaginating before the save makes the saved layout reflect the resized pictures and the
        ' removed paragraphs.
        context.WordDocument.Repaginate()
        ' FullName must be read while the document is still open; after Close the path survives
        ' only in DocumentLocation.
        context.DocumentLocation = context.WordDocument.FullName
        context.WordDocument.Save()
        context.WordDocument.Close()
        context.WordApplication.Quit()
        ' Clearing both references marks Word as shut down, so ExportCleanup.Abort, which checks
        ' them for Nothing, will not try to close it a second time.
        context.WordDocument = Nothing
        context.WordApplication = Nothing

        context.ProgressForm.CompleteExport(context.DocumentLocation)
        DiagnosticLogger.Information("Export completed successfully. Output: " & context.DocumentLocation)
    End Sub

    ''' <summary>
    ''' Scales each picture uniformly so it fits inside the margins of its own section. Example: a
    ''' page width of 612 with 72-point margins leaves 468; a 936 x 300 picture gives a ratio of
    ''' 468/936 = 0.5 and becomes 468 x 150, keeping its aspect ratio. A dimension that already
    ''' fits, or a non-positive available space, leaves the ratio at 1, and only a ratio below 1
    ''' triggers a resize.
    ''' </summary>
    Private Shared Sub ResizeOversizedInlinePictures(context As ExportContext)
        Try
            Dim resizedPictureCount As Integer = 0

            ' InlineShapes is 1-based, hence the loop from 1 to Count.
            For i = 1 To context.WordDocument.InlineShapes.Count
                Dim inlineShape As Word.InlineShape = context.WordDocument.InlineShapes(i)
                Dim isPicture As Boolean = (inlineShape.Type = Word.WdInlineShapeType.wdInlineShapePicture OrElse
                                            inlineShape.Type = Word.WdInlineShapeType.wdInlineShapeLinkedPicture)
                If Not isPicture Then Continue For

                ' Sections(1) of the shape's own range gives the page setup of the section that
                ' holds the picture, so pictures in sections with different margins are each
                ' measured against their own limits.
                Dim pageSetup As Word.PageSetup = inlineShape.Range.Sections(1).PageSetup
                Dim availableWidth As Single = pageSetup.PageWidth - pageSetup.LeftMargin - pageSetup.RightMargin
                Dim availableHeight As Single = pageSetup.PageHeight - pageSetup.TopMargin - pageSetup.BottomMargin
                Dim originalWidth As Single = inlineShape.Width
                Dim originalHeight As Single = inlineShape.Height
                Dim scaleRatio As Single = 1

                ' Taking the smaller of the two ratios lets the tighter dimension win, so the
                ' picture fits on both axes.
                If availableWidth > 0 AndAlso originalWidth > availableWidth Then
                    scaleRatio = Math.Min(scaleRatio, availableWidth / originalWidth)
                End If
                If availableHeight > 0 AndAlso originalHeight > availableHeight Then
                    scaleRatio = Math.Min(scaleRatio, availableHeight / originalHeight)
                End If
                If scaleRatio < 1 Then
                    inlineShape.Width = originalWidth * scaleRatio
                    inlineShape.Height = originalHeight * scaleRatio
                    resizedPictureCount += 1
                End If
            Next i

            If resizedPictureCount > 0 Then
                DiagnosticLogger.Information(resizedPictureCount.ToString() & " oversized exported image(s) were resized to fit within the Word page margins.")
            End If
        Catch ex As Exception
            DiagnosticLogger.LogError("Exported images could not be checked against the Word page margins.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting SavePictureWithDocument on a linked picture stores the image inside the document, so
    ''' the saved file still shows it without the source image file. A failure is logged, shown to
    ''' the user in a message box, and finalisation continues.
    ''' </summary>
    Private Shared Sub EmbedLinkedImages(context As ExportContext)
        Try
            For Each shape As Word.InlineShape In context.WordDocument.InlineShapes
                If shape.Type = Word.WdInlineShapeType.wdInlineShapeLinkedPicture Then
                    shape.LinkFormat.SavePictureWithDocument = True
                End If
            Next
        Catch ex As Exception
            DiagnosticLogger.LogError("Linked images could not be embedded during finalisation.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First collapses each pair of consecutive paragraph marks into one, removing empty
    ''' paragraphs. The loop then repeats a replace-all of double spaces with single spaces for as
    ''' long as a double space can still be found, so longer runs shrink step by step: for example,
    ''' four spaces become two and then one.
    ''' </summary>
    Private Shared Sub CleanParagraphs(context As ExportContext)
        context.WordDocument.Content.Find.Execute(FindText:="^p^p",
                                                  ReplaceWith:="^p",
                                                  Replace:=Word.WdReplace.wdReplaceAll)

        While context.WordDocument.Content.Find.Execute(FindText:="  ",
                                                        Wrap:=Word.WdFindWrap.wdFindContinue)
            context.WordDocument.Content.Find.Execute(FindText:="  ",
                                                      Wrap:=Word.WdFindWrap.wdFindContinue,
                                                      ReplaceWith:=" ",
                                                      Replace:=Word.WdReplace.wdReplaceAll)
        End While
    End Sub

End Class
End Namespace
