Imports System.Reflection
Imports Microsoft.Win32
Imports WordX2.Modules

Module Utilities

    ' default settings for spacing of controls
    Friend Const KButtonWidth = 85
    Friend Const KButtonHeight = 24
    Friend Const KFormPadding = 10
    Friend Const KPanePadding = 6


#Region "MindManager Application Info"


    ' One entry point to get the running version / edition
    ' Relies on getting the MM version (Major) through the ProductVersion (property of the currently running MM application)

#Region "Private Functions to support Host and Version Resolution"

    ' Get the Application Version Minor Number
    Friend Function f_GetAppVersion() As String
        Return Assembly.GetExecutingAssembly().GetName().Version.Major.ToString & "." & Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString
    End Function

    ' Get the Application Version and full Build Number
    Friend Function f_GetAppBuild() As String
        Return Assembly.GetExecutingAssembly().GetName().Version.Major.ToString & "." & Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString & "." & Assembly.GetExecutingAssembly().GetName().Version.Build.ToString
    End Function

    ' Get the version of the host application for the application name
    Friend Function f_GetHostBase() As String
        ' The Static value is filled once per process. An empty string means it has not been
        ' worked out yet.
        Static s_HostBase As String = String.Empty
        If s_HostBase.Length = 0 Then
            ' in v7 :  Application.Name returns "Mindjet"
            ' in v8 : application.Name returns "Mindjet MindManager"
            s_HostBase = "Host"
            ' Each call returns the cached major version, so repeating it in every branch costs
            ' little.
            If f_GetRunningHostVersionMajor() = "7" Then
                s_HostBase = "MindManager"
            ElseIf f_GetRunningHostVersionMajor() = "8" Then
                s_HostBase = "MindManager"
            ElseIf f_GetRunningHostVersionMajor() = "9" Then
                s_HostBase = "MindManager"
            ElseIf f_GetRunningHostVersionMajor() = "10" Then
                s_HostBase = "MindManager"
            ElseIf f_GetRunningHostVersionMajor() = "11" Then
                ' Only major version 11 gives "Mindjet". A major version not listed here keeps
                ' "Host", and that value is then cached.
                s_HostBase = "Mindjet"
            ElseIf f_GetRunningHostVersionMajor() = "14" Then
                s_HostBase = "MindManager"
            ElseIf f_GetRunningHostVersionMajor() = "15" Then
                s_HostBase = "MindManager"
            End If
        End If
        Return s_HostBase
    End Function

    ' Get the edition of the running host application
    Friend Function f_GetTargetHostEdition() As String
        ' A major version not listed leaves this empty, so it is worked out again on every call.
        Static s_TargetEdition As String = String.Empty
        ' One-off assignment based on build-info
        If s_TargetEdition.Length = 0 Then
            ' Prior to V2, only the version string is captured
            If f_GetRunningHostVersionMajor() = "7" Then
                s_TargetEdition = "7"
            ElseIf f_GetRunningHostVersionMajor() = "8" Then
                s_TargetEdition = "8"
            ElseIf f_GetRunningHostVersionMajor() = "9" Then
                s_TargetEdition = "9"
            ElseIf f_GetRunningHostVersionMajor() = "10" Then
                s_TargetEdition = "10"
            ElseIf f_GetRunningHostVersionMajor() = "11" Then
                s_TargetEdition = "11"
            ElseIf f_GetRunningHostVersionMajor() = "14" Then
                s_TargetEdition = "14"
            ElseIf f_GetRunningHostVersionMajor() = "15" Then
                s_TargetEdition = "15"
            End If
        End If
        Return s_TargetEdition
    End Function

    ' Get the Version of the Running Host Application
    Friend Function f_GetRunningHostVersion() As String
        Static s_ProductVersion As String = String.Empty
        If s_ProductVersion.Length = 0 Then
            ' This needs the host connection; the first value read is kept for the rest of the
            ' process.
            s_ProductVersion = Connect.WordXMm.Version
        End If
        Return s_ProductVersion
    End Function

    ' Get the major Version of the Running Host Application - cannot use this for the default paths - will work for MM 7-10 if only using currenrUser registry
    Friend Function f_GetRunningHostVersionMajor() As String
        Static s_ProductVersionMajor As String = String.Empty
        If s_ProductVersionMajor.Length = 0 Then
            Try
                ' Takes the text before the first dot, e.g. "15.1.123" gives "15". With no dot,
                ' IndexOf gives -1 and Substring throws.
                s_ProductVersionMajor = f_GetRunningHostVersion.Substring(0, f_GetRunningHostVersion.IndexOf("."))
            Catch e As Exception
                ' An empty result is not cached, so the next call tries again.
                s_ProductVersionMajor = String.Empty ' Not running within the Canvas parent Application
            End Try
        End If
        Return s_ProductVersionMajor
    End Function

    ' Get the local library directory location from the registry settings
    Friend Function f_GetMMLocalLibraryDirectory() As String
        Dim mmLocalLibraryDirAndSlash As String = ""
        Try
            ' A missing key or value gives "", and callers fall back to their default.
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(MmSettingsKey)
            If Not (key Is Nothing) Then
                mmLocalLibraryDirAndSlash = key.GetValue("LocalLibraryDirectory", "")
                key.Close()
            End If
        Catch e As Exception
            mmLocalLibraryDirAndSlash = "" 'Use default
        End Try
        Return mmLocalLibraryDirAndSlash
    End Function

#End Region

#Region "Language Resource Management"

    ' Get the three letter Windows language name to read the appropriate lanuage resource file
    ' E.g.: ENU, DEU, FRA (ENU default)
    Friend Function f_GetWindowsLanguageName() As String
        ' Follows CurrentCulture (regional format), not CurrentUICulture, e.g. en-US gives "ENU".
        Return Globalization.CultureInfo.CurrentCulture.ThreeLetterWindowsLanguageName
    End Function

#End Region

#Region "Public Functions"

    ' Get the language of the host application
    Friend Function f_GetMMLanguage() As String
        Return MMindManager.MindManagerLanguage
    End Function

#End Region

#End Region

End Module
