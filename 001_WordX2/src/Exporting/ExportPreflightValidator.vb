' Checks that the conditions an export needs are in place and turns any problems into a single
' message for the user. Validate and ValidateOutputPath gather every failed check into a list
' instead of stopping at the first one. They return an empty string on success; otherwise they
' return the formatted message, which is also logged as a warning. The helper checks add
' user-facing lines to that shared list and log the technical exception separately.
' RecordCollectedTopics only logs the outcome of topic collection.
Imports System.IO
Imports WordX2.Diagnostics
Imports WordX2.Modules.Variables

Namespace Exporting
Friend NotInheritable Class ExportPreflightValidator

    ''' <summary>
    ''' A null context is the one case that returns at once, because every later check reads from
    ''' it. All other checks run even after an earlier one fails, so the user sees every problem
    ''' together.
    ''' </summary>
    Friend Function Validate(context As ExportContext) As String
        Dim errors As New List(Of String)

        If context Is Nothing Then
            errors.Add("The export context could not be created.")
            Return BuildFailureMessage(errors)
        End If

        If context.MindManagerDocument Is Nothing Then
            errors.Add("There is no active MindManager map.")
        End If

        If context.CentralTopic Is Nothing Then
            errors.Add("The active map does not have an accessible central topic.")
        End If

        ' The template, Word and folder checks do not depend on the map checks above and run
        ' whatever those checks found.
        ValidateTemplate(context.TemplatePath, errors)
        ValidateWordInstallation(errors)
        ValidateTemporaryFolders(errors)

        If errors.Count = 0 Then
            DiagnosticLogger.Information("Pre-export validation completed successfully.")
            Return String.Empty
        End If

        Dim message As String = BuildFailureMessage(errors)
        DiagnosticLogger.Warning(message)
        Return message
    End Function

    ''' <summary>
    ''' Checks that the folder exists and accepts a new file. When the target file already exists,
    ''' it also checks that the file can be opened for exclusive read/write, which fails if another
    ''' process holds it open. Any exception in these probes becomes one generic not-writable
    ''' message, with the details in the log.
    ''' </summary>
    Friend Function ValidateOutputPath(outputPath As String) As String
        Dim errors As New List(Of String)
        If String.IsNullOrWhiteSpace(outputPath) Then
            errors.Add("No output document was selected.")
        Else
            Try
                Dim outputDirectory As String = Path.GetDirectoryName(outputPath)
                ' A path with no folder part fails here as a missing folder.
                If String.IsNullOrWhiteSpace(outputDirectory) OrElse Not Directory.Exists(outputDirectory) Then
                    errors.Add("The selected output folder does not exist.")
                Else
                    VerifyDirectoryIsWritable(outputDirectory)
                End If

                If File.Exists(outputPath) Then
                    ' FileMode.Open does not truncate, so opening and closing the stream leaves
                    ' the existing file unchanged.
                    Using reservation As New FileStream(outputPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    End Using
                End If
            Catch ex As Exception
                DiagnosticLogger.LogError("Output path validation failed.", ex)
                errors.Add("The selected output file or folder is not writable.")
            End Try
        End If

        If errors.Count = 0 Then
            DiagnosticLogger.Information("Output path validation completed successfully.")
            Return String.Empty
        End If

        Dim message As String = BuildFailureMessage(errors)
        DiagnosticLogger.Warning(message)
        Return message
    End Function

    Friend Sub RecordCollectedTopics(context As ExportContext)
        ' Invalid collections are only logged and nothing is thrown, so the export goes on.
        If context Is Nothing OrElse context.Topics Is Nothing OrElse context.FloatingTopics Is Nothing Then
            DiagnosticLogger.Warning("Topic collection did not return valid collections.")
            Return
        End If

        ' Counts main and floating topics together. Zero is a warning rather than an error because
        ' document-level options can still produce content.
        Dim selectedTopicCount As Integer = context.Topics.Count + context.FloatingTopics.Count
        DiagnosticLogger.Information("Topic collection completed. Selected topics: " & selectedTopicCount.ToString())
        If selectedTopicCount = 0 Then
            DiagnosticLogger.Warning("No topics are selected for export. Document-level options may still create content.")
        End If
    End Sub

    ''' <summary>
    ''' Checks in turn that a path is set, that the file exists and that it can be opened for
    ''' reading, adding at most one message. FileShare.ReadWrite lets the read succeed even while
    ''' another program has the template open for editing.
    ''' </summary>
    Private Shared Sub ValidateTemplate(templatePath As String, errors As List(Of String))
        If String.IsNullOrWhiteSpace(templatePath) Then
            errors.Add("The map does not have a Word template assigned.")
            Return
        End If

        If Not File.Exists(templatePath) Then
            errors.Add("The assigned Word template cannot be found.")
            Return
        End If

        Try
            Using templateStream As New FileStream(templatePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            End Using
        Catch ex As Exception
            DiagnosticLogger.LogError("Template validation failed.", ex)
            errors.Add("The assigned Word template cannot be read.")
        End Try
    End Sub

    Private Shared Sub ValidateWordInstallation(errors As List(Of String))
        Try
            Dim wordApplicationType As Type
            Try
                ' With throwOnError set to False, an unregistered ProgID returns Nothing instead
                ' of throwing, and the check below reports that as Word not being installed.
                wordApplicationType = Type.GetTypeFromProgID("Word.Application", False)
            Catch ex As NotImplementedException
                ' Runtimes without COM activation look for a loaded class with that ProgId, as
                ' CreateObject does there.
                wordApplicationType = AppDomain.CurrentDomain.GetAssemblies().Where(Function(a) Not a.IsDynamic).SelectMany(Function(a) a.GetExportedTypes()).FirstOrDefault(
                    Function(t) t.GetCustomAttributes(GetType(Runtime.InteropServices.ProgIdAttribute), False).Cast(Of Runtime.InteropServices.ProgIdAttribute)().Any(Function(p) p.Value = "Word.Application"))
            End Try
            If wordApplicationType Is Nothing Then
                errors.Add("Microsoft Word is not installed or is not registered correctly.")
            End If
        Catch ex As Exception
            DiagnosticLogger.LogError("Microsoft Word registration validation failed.", ex)
            errors.Add("Microsoft Word could not be verified on this computer.")
        End Try
    End Sub

    ''' <summary>
    ''' Creates each folder if needed, since CreateDirectory does nothing for a folder that exists,
    ''' and probes it with a test write. The loop stops at the first failing folder, so at most one
    ''' message is added however many folders fail.
    ''' </summary>
    Private Shared Sub ValidateTemporaryFolders(errors As List(Of String))
        Dim temporaryDirectories() As String = {Path.Combine(ResourceDirectory, "Temp"),
                                                Path.Combine(ResourceDirectory, "Temp", "TempAttachments"),
                                                Path.Combine(ResourceDirectory, "Temp", "TempNotesImages"),
                                                Path.Combine(ResourceDirectory, "Temp", "NotesImagesLarge")}
        For Each temporaryDirectory As String In temporaryDirectories
            Try
                Directory.CreateDirectory(temporaryDirectory)
                VerifyDirectoryIsWritable(temporaryDirectory)
            Catch ex As Exception
                DiagnosticLogger.LogError("Temporary folder validation failed: " & temporaryDirectory, ex)
                errors.Add("WordX 4 cannot write to its temporary working folders.")
                Exit For
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Throws on failure, and the caller turns the exception into a message. The probe name carries
    ''' a new GUID in "N" format, and CreateNew fails rather than overwrite an existing file of that
    ''' name. One byte is written so the write itself is tested, and the file is then deleted.
    ''' </summary>
    Private Shared Sub VerifyDirectoryIsWritable(directoryPath As String)
        Dim probePath As String = Path.Combine(directoryPath, ".wordx2-write-test-" & Guid.NewGuid().ToString("N") & ".tmp")
        Using probe As New FileStream(probePath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
            probe.WriteByte(0)
        End Using
        File.Delete(probePath)
    End Sub

    ''' <summary>
    ''' Example: one error gives the singular heading, a blank line, "- " and the error, then a
    ''' blank line and the log path. With two errors the plural heading is used and the items are
    ''' joined by a line break and "- ".
    ''' </summary>
    Private Shared Function BuildFailureMessage(errors As List(Of String)) As String
        Dim heading As String = "The export cannot start until the following problem is resolved:"
        If errors.Count > 1 Then
            heading = "The export cannot start until the following problems are resolved:"
        End If

        Return heading & vbCrLf & vbCrLf & "- " & String.Join(vbCrLf & "- ", errors.ToArray()) & vbCrLf & vbCrLf & "Diagnostic log: " & DiagnosticLogger.LogFilePath
    End Function

End Class
End Namespace
