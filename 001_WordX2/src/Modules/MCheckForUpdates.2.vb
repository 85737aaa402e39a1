Imports System.Net

Namespace Modules
Module MCheckForUpdates

#Region "Update checker for updates"

    ''' <summary>
    ''' This sub procedure checks to see if the registry key is greater than 30 days old. If it is, then stat a new user check
    ''' </summary>
    Public Sub CheckForWordXUpdate()
        Dim dtValue As DateTime = M_Registry_Functions.F_GetDateLastUpdateChecked
        ' Days counts whole days only, so a check runs once at least 31 full days have passed
        ' since the stored UTC date.
        Dim tspDays As New TimeSpan

        ' this function gets the date the registry key was last updated
        ' if the value is not available, then it returns 01 01 2001 automatically and this resets
        ' the update check cycle.
        If dtValue.ToString = "01/01/2001 00:00:00" Then
            ' Storing the current time when no date is saved means the first check comes a month
            ' after first run.
            dtValue = DateTime.UtcNow
            M_Registry_Functions.SetDateOfLastUpdate(dtValue)
        End If

        ' set the TimeSpan equal to the difference between the registry date and todays UTC date
        tspDays = (DateTime.UtcNow - dtValue)


        ' update checker interval, if more then 30 days then perform check
        If tspDays.Days > 30 Then

            ' if check updates returns true, then ask to download update yes or no
            If CheckUpdates() Then

                ' If the user answers No, no date is stored, so the prompt appears again on the
                ' next call.
                If MsgBox("There is a WordX update available!" & vbCrLf & vbCrLf & "Would you like to download this update now?" & vbCrLf & vbCrLf & "If you download now, please close MindManager before installing the update.", MsgBoxStyle.YesNo, "WordX2 Update") = MsgBoxResult.Yes Then

                    ' user wants to download the update
                    Try
                        ' Opens the download page in the default browser. The date is stored even
                        ' if this fails.
                        System.Diagnostics.Process.Start("https://www.vendor.example/downloads/")

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    ' set date of last installation
                    M_Registry_Functions.SetDateOfLastUpdate(DateTime.UtcNow)

                End If
            Else

                ' Writes back the unchanged date, so the interval is not restarted and the check
                ' repeats on the next call.
                M_Registry_Functions.SetDateOfLastUpdate(dtValue)

            End If

        End If
    End Sub

    Function Version() As String
        Dim myVersion As System.Diagnostics.FileVersionInfo
        Dim myVersionMajor As Integer
        Dim myVersionMinor As Integer
        Dim myVersionString As String

        myVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)

        myVersionMajor = myVersion.FileMajorPart
        myVersionMinor = myVersion.FileMinorPart
        myVersionString = myVersionMajor & "." & myVersionMinor

        Return myVersionString
    End Function

    Public Function CheckUpdates() As Boolean
        'Check the server for a file named after the current version
        'If the server is online and that file is missing, an update is available

        'Get the version number of the current application
        Dim appVersion As String = Version()

        'Set the variables
        Dim updateDataFile As String = "https://www.vendor.example/addin_updates/WX2." & appVersion & ".txt"

        ' The server root is tested first, so an unreachable server is not mistaken for a missing
        ' version file.
        Dim checkServer As String = "https://www.vendor.example"

        Dim serverIsOnline As Boolean = UrlIsValid(checkServer)

        ' the server is up
        If serverIsOnline = True Then

            ' if the file for this version is not there, then an update is available
            If UrlIsValid(updateDataFile) = False Then

                ' Any failure fetching the version file, such as a 404, counts as an update.
                Return True
            Else
                Return False
            End If


        Else

            Return False
        End If

    End Function

#Region "From the Source Page"

    Public Function UrlIsValid(ByVal url As String) As Boolean

        If url.ToLower().StartsWith("www.") Then
            url = "https://" & url
        End If

        Dim request As HttpWebRequest

        Dim response As HttpWebResponse = Nothing

        Try
            request = WebRequest.Create(url)

            ' GetResponse throws on error statuses and network failures, so each of those returns
            ' False.
            response = CType(request.GetResponse, HttpWebResponse)

            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Finally closes the response on every path, including after Return True.
            If Not response Is Nothing Then response.Close()
        End Try
    End Function

#End Region

#End Region

End Module
End Namespace
