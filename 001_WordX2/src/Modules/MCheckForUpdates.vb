' Checks at most once every 30 days whether a newer add-in build is offered, and does the work off
' the calling thread. BeginCheckForWordXUpdate queues CheckForWordXUpdate on the thread pool
' behind an interlocked flag. That method compares the registry's last-check date with the current
' UTC time, then calls CheckUpdates. CheckUpdates builds a version-specific file URL from the
' registry update site and Version, and probes both with UrlIsValid. The registry date paces the
' checks, so where it gets written decides when the next prompt can appear.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Net
Imports System
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports WordX2.Forms
Imports WordX2.Modules
Imports Mindjet.MindManager.Interop
Imports System.IO


Namespace Modules
Module MCheckForUpdates

    ''' <summary>
    ''' Holds 0 when idle and 1 while a queued check runs; it is only touched through Interlocked,
    ''' so concurrent callers see a single value.
    ''' </summary>
    Private _updateCheckRunning As Integer

    Public Sub BeginCheckForWordXUpdate()
        ' Atomically sets the flag from 0 to 1; a second call while a check is pending returns
        ' without queuing another.
        If Interlocked.CompareExchange(_updateCheckRunning, 1, 0) <> 0 Then
            Return
        End If

        ThreadPool.QueueUserWorkItem(Sub(state)
                                         Try
                                             CheckForWordXUpdate()
                                         Catch
                                         Finally
                                             ' The reset runs whether the check finished or threw,
                                             ' so a failed check does not block later ones; the
                                             ' exception itself is discarded.
                                             Interlocked.Exchange(_updateCheckRunning, 0)
                                         End Try
                                     End Sub)
    End Sub
    Public Sub CheckForWordXUpdate()
        Dim dtLastCheckDate As Date
        Dim dtTodaysDate As Date

        dtLastCheckDate = M_Registry_Functions.F_GetDateLastUpdateChecked
        ' The marker date that InitiateRegistrySettings stores counts as never checked, whatever
        ' the culture's date format, so today is saved and the 30-day wait starts now.
        If dtLastCheckDate = #1/1/2001# Then
            dtTodaysDate = DateTime.UtcNow
            M_Registry_Functions.SetDateOfLastUpdate(dtTodaysDate)
            dtLastCheckDate = dtTodaysDate
        End If

        ' Check only every 30 days
        Dim ts_DateCheck As New TimeSpan
        ts_DateCheck = DateTime.UtcNow - dtLastCheckDate
        ' Days counts whole days only, so 30 days and 23 hours gives 30 and is skipped; the check
        ' first runs once 31 whole days have passed.
        If ts_DateCheck.Days <= 30 Then
            Return
        End If

        ' Read version file, determine if there is a newer version
        If CheckUpdates() Then

            Dim Result As Integer = MsgBox("There is a WordX update available!" _
                        + vbCrLf + vbCrLf + "Would you like to download this update now?" _
                        + vbCrLf + vbCrLf + "If you download now, please close MindManager before installing the update.", MsgBoxStyle.YesNo, "WordX 4 Update")

            If Result = MsgBoxResult.Yes Then
                Try
                    Process.Start("https://www.addin-vendor.example/downloads/")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' The 30-day wait restarts only when the user accepts; answering No leaves the
                ' date unchanged, so the next call prompts again.
                M_Registry_Functions.SetDateOfLastUpdate(DateTime.UtcNow)
            End If

        Else
            ' Writes back the date just read, so the wait does not restart and every later call
            ' past 30 days checks again.
            M_Registry_Functions.SetDateOfLastUpdate(dtLastCheckDate)
        End If
    End Sub
    Public Function Version() As String

        Dim fInfo As FileVersionInfo
        Dim fPath As String

        fPath = Assembly.GetExecutingAssembly().Location

        fInfo = FileVersionInfo.GetVersionInfo(fPath)
        Return fInfo.FileMajorPart.ToString & "." & fInfo.FileMinorPart.ToString
    End Function
    Public Function CheckUpdates() As Boolean

        ' Does internet exist...?
        Dim cs_UpdateSite As String = M_Registry_Functions.GetRegistryKeyStringSetting("wx2UpdateSite")
        ' With version 4.2 this is the update site followed by /addin_updates/WX2.4.2.txt.
        Dim cs_URLToVersionTxtFile As String = cs_UpdateSite + "/addin_updates/WX2." + Version() + ".txt"
        ' An unreachable update site means no update. When the site answers, a reachable file for
        ' the current version means this version is current, and a missing one is reported as an
        ' update.
        If UrlIsValid(cs_UpdateSite) Then
            If UrlIsValid(cs_URLToVersionTxtFile) Then
                Return False
            Else
                Return True
            End If
        Else

            Return False
        End If

    End Function
    Public Function UrlIsValid(url As String) As Boolean
        If url.ToLower().StartsWith("www.") Then url = "https://" & url
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim valid As Boolean
        Try
            request = DirectCast(System.Net.WebRequest.Create(url), HttpWebRequest)
            request.Timeout = 5000
            request.ReadWriteTimeout = 5000
            ' GetResponse throws for an invalid URL, a timeout or a non-success status, so each of
            ' these yields False.
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            valid = True
        Catch ex As Exception
            valid = False

        Finally
            If response IsNot Nothing Then response.Close()
        End Try
        Return valid
    End Function
End Module
End Namespace
