' Tears down an export that did not finish and removes leftover temporary note images. Abort
' closes the document and quits Word without saving, each in its own guarded step, and then clears
' the context's Word references. DeleteTemporaryFiles empties the temporary notes-image folder one
' file at a time.
Imports Microsoft.Office.Interop

Imports WordX2.Diagnostics
Imports WordX2.Modules.Variables

Namespace Exporting
Friend NotInheritable Class ExportCleanup

    ''' <summary>
    ''' The private constructor means the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A null context is ignored. Close and Quit are guarded separately, so Word is still quit when
    ''' closing the document fails; these failures are only logged as warnings.
    ''' </summary>
    Friend Shared Sub Abort(context As ExportContext)
        If context Is Nothing Then Return

        If context.WordDocument IsNot Nothing Then
            Try
                context.WordDocument.Close(SaveChanges:=Word.WdSaveOptions.wdDoNotSaveChanges)
            Catch ex As Exception
                DiagnosticLogger.Warning("The unfinished Word document could not be closed cleanly: " & ex.Message)
            End Try
        End If

        If context.WordApplication IsNot Nothing Then
            Try
                context.WordApplication.Quit(SaveChanges:=Word.WdSaveOptions.wdDoNotSaveChanges)
            Catch ex As Exception
                DiagnosticLogger.Warning("Microsoft Word could not be closed cleanly: " & ex.Message)
            End Try
        End If

        ' Cleared even when Close or Quit failed, so the context no longer refers to the Word
        ' objects.
        context.WordDocument = Nothing
        context.WordApplication = Nothing
    End Sub

    ''' <summary>
    ''' Deletes only the files directly in the folder and leaves subfolders. A missing folder makes
    ''' this a no-op. A locked or protected file is logged and skipped while the remaining files are
    ''' still deleted; other exceptions are not caught.
    ''' </summary>
    Friend Shared Sub DeleteTemporaryFiles()
        Dim tempDirectory As New System.IO.DirectoryInfo(ResourceDirectory & "Temp\TempNotesImages\")

        If Not tempDirectory.Exists Then Return

        Dim tempImage As System.IO.FileInfo
        For Each tempImage In tempDirectory.GetFiles()
            Try
                tempImage.Delete()
            Catch ex As System.IO.IOException
                DiagnosticLogger.Warning("A temporary notes file could not be deleted: " & ex.Message)
            Catch ex As UnauthorizedAccessException
                DiagnosticLogger.Warning("A protected temporary notes file could not be deleted: " & ex.Message)
            End Try
        Next
    End Sub

End Class
End Namespace
