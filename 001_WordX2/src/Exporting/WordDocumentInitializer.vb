' Prepares the Word side of an export before any topic content is written. It checks the template,
' asks the user for the output file, validates that path, starts Word, creates a hidden document
' from the template and saves it once in the chosen format. TryInitialize fills the context's
' OutputPath, WordApplication and WordDocument for later export steps, and it returns False at the
' first step that fails. Failures after Word has been started are handed to ExportCleanup.Abort
' with the context, while earlier failures only log and inform the user.
Imports System.IO
Imports WordX2.Diagnostics
Imports WordX2.Forms

Namespace Exporting
Friend NotInheritable Class WordDocumentInitializer

    Friend Function TryInitialize(ByVal context As ExportContext) As Boolean
        If context Is Nothing Then Throw New ArgumentNullException("context")

        ' A missing template is caught before any dialog or Word process is opened, so the user is
        ' never asked for a file name for an export that cannot start.
        If File.Exists(context.TemplatePath) = False Then
            DiagnosticLogger.Warning("The assigned Word template does not exist.")
            ShowInvalidTemplateMessage()
            Return False
        End If

        Dim dlg As New Windows.Forms.SaveFileDialog
        dlg.Filter = "Microsoft Word Document (*.docx)|*.docx|Word 97-2003 Document (*.doc)|*.doc"
        dlg.RestoreDirectory = False
        dlg.FileName = "Doc1"

        ' Any result other than OK, including closing the dialog, cancels the export.
        If dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then
            DiagnosticLogger.Information("The export was cancelled at the Save As dialog.")
            dlg.Dispose()
            Return False
        End If

        context.OutputPath = dlg.FileName
        Dim validator As New ExportPreflightValidator
        ' The validator reports problems as text. An empty string means the path passed, and any
        ' other text is shown to the user and ends the export.
        Dim message As String = validator.ValidateOutputPath(context.OutputPath)
        If message.Length > 0 Then
            Windows.Forms.MessageBox.Show(message, "WordX 4", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            dlg.Dispose()
            Return False
        End If

        Try
            context.WordApplication = New Microsoft.Office.Interop.Word.Application
            ' The arguments are the template path, no new-template flag, a normal document type
            ' and False for visibility, so the document is built from the template without being
            ' shown.
            context.WordDocument = context.WordApplication.Documents.Add(context.TemplatePath, , Microsoft.Office.Interop.Word.WdDocumentType.wdTypeDocument, False)

            ' FilterIndex is 1-based and follows the filter string's order: 1 is .docx and 2 is
            ' .doc.
            SaveInitialDocument(context, dlg.FilterIndex)
            DiagnosticLogger.Information("Microsoft Word document created and initial save completed.")
        Catch ex As Exception
            DiagnosticLogger.LogError("Microsoft Word document initialisation failed.", ex)
            MsgBox(ex.Message)
            ExportCleanup.Abort(context)
            dlg.Dispose()
            Return False
        End Try

        dlg.Dispose()

        ' Word's Saved flag is the final check on the initial save. A document still marked
        ' unsaved is treated as a failed save, and the context is aborted.
        If context.WordDocument.Saved = True Then
            Return True
        End If

        ShowSaveProblemMessage()
        DiagnosticLogger.Warning("Microsoft Word did not report the initial document as saved.")
        ExportCleanup.Abort(context)
        Return False
    End Function

    Private Shared Sub SaveInitialDocument(context As ExportContext, filterIndex As Integer)
        Dim version As String = context.WordApplication.Version
        ' Held as Object to match the Object parameters of the interop save methods.
        Dim path As Object = context.OutputPath

        DiagnosticLogger.Information("Microsoft Word version detected: " + version)
        Dim majorVersion As Integer

        ' The major version is the text before the first dot, so "16.0" parses to 16 and takes
        ' this branch, while "12.0" gives 12 and falls through to the exact-string checks below.
        If Integer.TryParse(version.Split(New Char() {"."c})(0), majorVersion) AndAlso majorVersion >= 14 Then
            If filterIndex = 1 Then
                ' The .docx choice saves in Word's default format with the 2010 compatibility
                ' mode, and the .doc choice saves in the older binary format.
                context.WordDocument.SaveAs2(path, Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatDocumentDefault, , , , , , , , , , , , , , , Microsoft.Office.Interop.Word.WdCompatibilityMode.wdWord2010)
                Exit Sub
            ElseIf filterIndex = 2 Then
                context.WordDocument.SaveAs2(path, Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatDocument)
                Exit Sub
            End If
        ElseIf version = "7.0" OrElse version = "8.0" OrElse version = "9.0" OrElse version = "10.0" Then
            context.WordDocument.SaveAs2000(path)
            Exit Sub
        ElseIf version = "11.0" OrElse version = "12.0" Then
            context.WordDocument.SaveAs(path)
            Exit Sub
        Else
            DiagnosticLogger.Warning("Unrecognised Microsoft Word version '" + version + "'. Using the standard SaveAs method.")
            context.WordDocument.SaveAs(path)
        End If
    End Sub

    Private Shared Sub ShowInvalidTemplateMessage()
        Dim msg As New FrmMessagebox
        msg.lblMessageText.Text = "There is not a valid Word template associated with this map." + vbNewLine + vbNewLine + _
            " Please clear the Central Topic and apply a style that exists"
        ' Shown modally, then closed and disposed once the user dismisses it.
        msg.ShowDialog()
        msg.Close()
        msg.Dispose()
    End Sub

    Private Shared Sub ShowSaveProblemMessage()
        Dim msg As New FrmMessagebox
        msg.lblMessageText.Text = "There was a problem saving the file. The export will now quit." + vbNewLine + vbNewLine + _
            "Please try again"
        msg.ShowDialog()
        msg.Close()
        msg.Dispose()
    End Sub

End Class
End Namespace
