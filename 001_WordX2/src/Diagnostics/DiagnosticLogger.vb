' Writes timestamped, level-tagged lines to a per-user text log under the local application data
' folder. The Information, Warning, LogError and StartExportSession members all go through
' WriteEntry. WriteEntry takes a shared lock, creates the folder, rotates the file once it reaches
' 1 MiB, then appends one UTF-8 entry. Only one older file is kept, and any exception raised while
' logging is swallowed.
Imports System.IO
Imports System.Text

Namespace Diagnostics
    ''' <summary>
    ''' Writes a tiny append-only text log so release-build issues can be investigated without exposing stage messages to users.
    ''' </summary>
    Friend NotInheritable Class DiagnosticLogger
        ''' <summary>
        ''' Rotation threshold in bytes (1,048,576 = 1 MiB), checked before every write.
        ''' </summary>
        Private Const MaximumLogSize As Long = 1048576
        ''' <summary>
        ''' Covers the whole check, rotate and append sequence, so two threads cannot both move the
        ''' file or interleave half-written entries.
        ''' </summary>
        Private Shared ReadOnly WriteLock As New Object

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property LogFilePath() As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Contoso Software", "WordX2", "Logs", "WordX2.log")
            End Get
        End Property

        Friend Shared Sub StartExportSession()
            ' The separator line makes each export's entries easy to find in a file shared by
            ' several sessions.
            WriteEntry("INFO", "------------------------------------------------------------")
            WriteEntry("INFO", "Export session started.")
        End Sub

        Friend Shared Sub Information(ByVal message As String)
            WriteEntry("INFO", message)
        End Sub

        Friend Shared Sub Warning(ByVal message As String)
            WriteEntry("WARN", message)
        End Sub

        Friend Shared Sub LogError(ByVal stage As String, ByVal exception As Exception)
            Dim message As String = stage
            ' With a Nothing exception only the stage text is logged; otherwise ToString adds
            ' type, message and stack trace on following lines.
            If exception IsNot Nothing Then
                message += Environment.NewLine & exception.ToString()
            End If

            WriteEntry("ERROR", message)
        End Sub

        Private Shared Sub WriteEntry(ByVal level As String, ByVal message As String)
            Try
                SyncLock WriteLock
                    Dim currentLogPath As String = LogFilePath
                    Directory.CreateDirectory(Path.GetDirectoryName(currentLogPath))
                    ' Rotation runs before the append, so the entry that pushes the file past the
                    ' limit still lands in the current file and the next write rotates it.
                    RollLogIfRequired(currentLogPath)

                    ' The fixed format and invariant culture keep timestamps sortable whatever the
                    ' user's locale.
                    Dim timestamp As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
                    Dim entry As String = String.Format(Globalization.CultureInfo.InvariantCulture, "{0} [{1}] {2}{3}", timestamp, level, message, Environment.NewLine)
                    ' The encoding writes no byte-order mark.
                    File.AppendAllText(currentLogPath, entry, New UTF8Encoding(False))
                End SyncLock
            Catch
                ' Diagnostics must never affect export behavior.
            End Try
        End Sub

        Private Shared Sub RollLogIfRequired(ByVal logPath As String)
            If Not File.Exists(logPath) Then
                Return
            End If

            ' For example, 1,048,575 bytes stays in place and 1,048,576 bytes is rotated.
            If New FileInfo(logPath).Length < MaximumLogSize Then
                Return
            End If

            Dim previousPath As String = Path.Combine(Path.GetDirectoryName(logPath), "WordX2.previous.log")
            ' File.Move throws when the target exists, so the older copy is deleted first and only
            ' one previous generation survives.
            If File.Exists(previousPath) Then
                File.Delete(previousPath)
            End If

            File.Move(logPath, previousPath)
        End Sub
    End Class
End Namespace
