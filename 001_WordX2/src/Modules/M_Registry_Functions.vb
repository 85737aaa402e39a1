' Reads and writes per-user settings kept as named values under one subkey of HKEY_CURRENT_USER,
' and seeds default values for any that are absent. Each setter opens the subkey with
' CreateSubKey, so the subkey exists after the first write. Each getter opens it read-only with
' OpenSubKey and returns a fixed fallback when the subkey is absent or the read throws. Flags and
' numbers are stored as DWORD values, while text and the last-update date are stored as strings.
' Setters report failures in a message box and getters never report them. Running
' InitiateRegistrySettings first means later getters find seeded values instead of their
' fallbacks.
Imports Microsoft.Win32

Namespace Modules
Module M_Registry_Functions
    ''' <summary>
    ''' The path is relative to HKEY_CURRENT_USER. Every method in this module opens this one
    ''' subkey, so all settings share one flat set of value names, and writing a name used elsewhere
    ''' replaces that value.
    ''' </summary>
    Friend Wx2RegistrySettingsKey As String = "Software\Olympic\WordX2\Settings"
    ' Mono's registry is not safe for use from two threads at once (the apply-styles worker and
    ' the update check read settings while the window thread does), so every access takes this lock.
    Private ReadOnly RegistryLock As New Object

    ''' <summary>
    ''' SetValue is passed a Date, which is not an Int32, string or byte array, so it is stored as
    ''' REG_SZ text from the date's ToString in the current culture. F_GetDateLastUpdateChecked
    ''' parses that text back with CDate, so the two only agree while the culture stays the same.
    ''' </summary>
    Public Sub SetDateOfLastUpdate(ByVal dTodaysDate As Date)
        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey

            ' CreateSubKey opens the subkey for writing and creates it if needed, so this save
            ' works even before InitiateRegistrySettings has run.
            wx2Key = Registry.CurrentUser.CreateSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                wx2Key.SetValue("DateLastUpdateChecked", dTodaysDate)
                wx2Key.Close()
            End If
        Catch ex As Exception
            ' A failed write is only shown to the user. The caller gets no error and cannot tell
            ' that the date was not stored.
            MsgBox(ex.Message)
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the stored date, or the current UTC time when the subkey is missing or the value
    ''' cannot be read or parsed. CDate gives the stored text's time with no time zone attached,
    ''' while the fallback is UTC.
    ''' </summary>
    Public Function F_GetDateLastUpdateChecked() As Date
        Dim dDate As Date
        ' This value is returned unchanged when OpenSubKey gives Nothing and the If body is
        ' skipped.
        dDate = Date.UtcNow

        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey
            wx2Key = Registry.CurrentUser.OpenSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                ' When the value is missing, GetValue returns "" and CDate throws, so the Catch
                ' returns the current UTC time. The same happens for text CDate cannot parse in
                ' the current culture. The key is closed before the value is parsed.
                Dim storedDate As Object = wx2Key.GetValue("DateLastUpdateChecked", "")
                wx2Key.Close()
                ' With the seeded text 01/01/2001 00:00:00 this yields 1 January 2001 at midnight
                ' whether the culture puts the day or the month first, since both are 01.
                dDate = CDate(storedDate)
            End If
        Catch ex As Exception
            dDate = Date.UtcNow
        End Try
        End SyncLock

        Return dDate
    End Function

    ''' <summary>
    ''' Passing an Integer to SetValue makes the value kind DWORD, which is the kind
    ''' GetRegistryKeyBooleanSetting converts with CInt.
    ''' </summary>
    Public Sub SetRegistryKeyBooleanSetting(ByVal sRegistryKeyName As String, ByVal bBooleanValue As Boolean)
        '       This writes or updates the key setting that makes it show automatically.

        '     values can be:
        '       0 = OFF
        '       1 = ON

        Dim wx2Key As RegistryKey
        Dim iValue As Integer = 0

        Select Case bBooleanValue
            Case False
                iValue = 0
            Case True
                iValue = 1
        End Select

        SyncLock RegistryLock
        Try
            '       CreateSubkey creates the key if it does not already exist.
            wx2Key = Registry.CurrentUser.CreateSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                ' Any earlier value of this name is overwritten whatever its kind, for example a
                ' string "0" becomes DWORD 0.
                wx2Key.SetValue(sRegistryKeyName, iValue)
                wx2Key.Close()
            End If
        Catch ex As Exception
            ' As with the other setters, the failure reaches only a message box, shown on
            ' whichever thread made the call.
            MsgBox(ex.Message)
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns True only when the stored value converts to exactly 1. A missing subkey, a missing
    ''' value, any other number, or text CInt cannot parse all give False.
    ''' </summary>
    Public Function GetRegistryKeyBooleanSetting(ByVal sRegistryKeyName As String) As Boolean
        '       Assume the user does not want the form to show.
        Dim bValue As Boolean = False

        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey
            Dim iKeyValue As Integer
            '       Get the key containing the setting that makes it show automatically.
            wx2Key = Registry.CurrentUser.OpenSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                ' GetValue returns Nothing for a missing value, and CInt(Nothing) is 0, so an
                ' absent setting reads as False without reaching the Catch. Numeric text also
                ' converts, so a string "1" reads as True.
                iKeyValue = CInt(wx2Key.GetValue(sRegistryKeyName))
                wx2Key.Close()

                '     values can be:
                '       0 = OFF
                '       1 = ON
                Select Case iKeyValue
                    ' Only 0 and 1 are matched. Any other integer, for example 2 or -1, falls
                    ' through and keeps the False default.
                    Case 0
                        bValue = False
                    Case 1
                        bValue = True
                End Select
            End If
        Catch ex As Exception
            ' Reached when CInt throws, for example on text such as "yes", or when opening the
            ' subkey fails.
            bValue = False
        End Try
        End SyncLock
        Return bValue
    End Function

    ''' <summary>
    ''' Stores the text as a REG_SZ value, so GetRegistryKeyStringSetting returns it unchanged.
    ''' </summary>
    Public Sub SetRegistryKeyStringSetting(ByVal sRegistryKeyName As String, ByVal sValue As String)
        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey

            '       CreateSubkey creates the key if does not already exist.
            wx2Key = Registry.CurrentUser.CreateSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                wx2Key.SetValue(sRegistryKeyName, sValue)
                wx2Key.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' The label More information: is returned only when the subkey cannot be opened or the read
    ''' throws, not when the value itself is missing.
    ''' </summary>
    Public Function GetRegistryKeyStringSetting(ByVal sRegistryKeyName As String) As String
        Dim sValue As String = "More information:"

        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey

            '       Get the key containing the setting.
            wx2Key = Registry.CurrentUser.OpenSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                ' A missing value gives Nothing, and CStr(Nothing) is Nothing, so callers can
                ' receive Nothing rather than the default label. A DWORD value comes back as its
                ' decimal text, so the seeded font size 11 reads as "11".
                sValue = CStr(wx2Key.GetValue(sRegistryKeyName))
                wx2Key.Close()
            End If
        Catch ex As Exception
            sValue = "More information:"
        End Try
        End SyncLock
        Return sValue
    End Function

    ''' <summary>
    ''' The Integer argument makes SetValue store a DWORD, matching the DWORD sizes and flags seeded
    ''' by InitiateRegistrySettings.
    ''' </summary>
    Public Sub SetRegistryKeyNumericSetting(ByVal sRegistryKeyName As String, ByVal sValue As Integer)

        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey

            '       CreateSubkey creates the key if does not already exist.
            wx2Key = Registry.CurrentUser.CreateSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                wx2Key.SetValue(sRegistryKeyName, sValue)
                wx2Key.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns 10 only when the subkey cannot be opened or the conversion throws.
    ''' </summary>
    Public Function GetRegistryKeyNumericSetting(ByVal sRegistryKeyName As String) As Integer
        Dim iValue As Integer = 10

        SyncLock RegistryLock
        Try
            Dim wx2Key As RegistryKey

            '       Get the key containing the setting.
            wx2Key = Registry.CurrentUser.OpenSubKey(Wx2RegistrySettingsKey)
            If Not wx2Key Is Nothing Then
                ' A missing value converts to 0, not 10. Numeric text converts as well, so the
                ' string "0" seeded for StyleTopicSelect reads as 0, while text such as abc throws
                ' and the Catch returns 10.
                iValue = CInt(wx2Key.GetValue(sRegistryKeyName))
                wx2Key.Close()
            End If
        Catch ex As Exception
            iValue = 10
        End Try
        End SyncLock
        Return iValue
    End Function

    '       This initiates the Registry Settings for WordX2 that have not yet been set.
    Public Sub InitiateRegistrySettings()
        ' Each value is written only when GetValue returns Nothing, so values already present keep
        ' what the user set, and calling this again changes nothing that exists. No Try surrounds
        ' this code, so an exception from CreateSubKey or SetValue reaches the caller.
        Dim wx2Key As RegistryKey

        wx2Key = Registry.CurrentUser.CreateSubKey(Wx2RegistrySettingsKey)
        ' When no key is returned, nothing is seeded and only a message is shown. Every getter
        ' then falls back to its fixed default.
        If wx2Key Is Nothing Then
            MsgBox("WordX2 has not been able to create the necessary registry key entries. Please check your install or contact support.", MsgBoxStyle.Information, "WordX2 Registry Initiation Error")
        Else
            If wx2Key.GetValue("DateLastUpdateChecked") Is Nothing Then
                ' This is stored as text in the same form F_GetDateLastUpdateChecked parses with
                ' CDate. A stored date that cannot be parsed is left as it is, because only an
                ' absent value triggers the write.
                wx2Key.SetValue("DateLastUpdateChecked", "01/01/2001 00:00:00", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2UpdateSite") Is Nothing Then
                ' Seeded as a string, so GetRegistryKeyStringSetting returns it as written.
                wx2Key.SetValue("wx2UpdateSite", "https://www.addin-vendor.example", RegistryValueKind.String)
            End If
            '        CALL OUTS
            If wx2Key.GetValue("wx2CallOutText") Is Nothing Then
                ' Each of the following groups seeds five strings for one kind of item: a label
                ' ending in a colon and four colours written as Color[name] text. All are REG_SZ,
                ' so the string getter returns them unchanged.
                wx2Key.SetValue("wx2CallOutText", "Call Out:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CallOutFontColor") Is Nothing Then
                wx2Key.SetValue("wx2CallOutFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CallOutTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2CallOutTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CallOutBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2CallOutBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CallOutTableColor") Is Nothing Then
                wx2Key.SetValue("wx2CallOutTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If
            '        TASK INFORMATION
            If wx2Key.GetValue("wx2TaskInformationText") Is Nothing Then
                ' This group follows the same five-value pattern and uses the same colour defaults
                ' as the group above.
                wx2Key.SetValue("wx2TaskInformationText", "Task Information:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2TaskInformationFontColor") Is Nothing Then
                wx2Key.SetValue("wx2TaskInformationFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2TaskInformationTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2TaskInformationTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2TaskInformationBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2TaskInformationBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2TaskInformationTableColor") Is Nothing Then
                wx2Key.SetValue("wx2TaskInformationTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If
            '        CUSTOM PROPERTIES
            If wx2Key.GetValue("wx2CustomPropertiesText") Is Nothing Then
                ' The label text differs per group, but the colour values repeat, so changing one
                ' group's defaults here leaves the others unchanged.
                wx2Key.SetValue("wx2CustomPropertiesText", "Custom Properties:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CustomPropertiesFontColor") Is Nothing Then
                wx2Key.SetValue("wx2CustomPropertiesFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CustomPropertiesTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2CustomPropertiesTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CustomPropertiesBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2CustomPropertiesBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CustomPropertiesTableColor") Is Nothing Then
                wx2Key.SetValue("wx2CustomPropertiesTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If
            '        REVIEWS
            If wx2Key.GetValue("wx2ReviewCommentText") Is Nothing Then
                wx2Key.SetValue("wx2ReviewCommentText", "Review Comments:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2ReviewCommentFontColor") Is Nothing Then
                wx2Key.SetValue("wx2ReviewCommentFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2ReviewCommentTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2ReviewCommentTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2ReviewCommentBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2ReviewCommentBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2ReviewCommentTableColor") Is Nothing Then
                wx2Key.SetValue("wx2ReviewCommentTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If
            '        SPREADSHEET
            If wx2Key.GetValue("wx2SpreadsheetText") Is Nothing Then
                ' A group whose values already exist is skipped value by value. A user who changed
                ' only the title colour keeps it while any missing sibling is filled in.
                wx2Key.SetValue("wx2SpreadsheetText", "Spreadsheet:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2SpreadsheetFontColor") Is Nothing Then
                wx2Key.SetValue("wx2SpreadsheetFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2SpreadsheetTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2SpreadsheetTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2SpreadsheetBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2SpreadsheetBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2SpreadsheetTableColor") Is Nothing Then
                wx2Key.SetValue("wx2SpreadsheetTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If
            '        HYPERLINKS
            If wx2Key.GetValue("wx2HyperlinkText") Is Nothing Then
                wx2Key.SetValue("wx2HyperlinkText", "Hyperlinks:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2HyperlinkFontColor") Is Nothing Then
                wx2Key.SetValue("wx2HyperlinkFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2HyperlinkTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2HyperlinkTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2HyperlinkBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2HyperlinkBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2HyperlinkTableColor") Is Nothing Then
                wx2Key.SetValue("wx2HyperlinkTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If
            '        RELATIONSHIPS
            If wx2Key.GetValue("wx2RelationshipText") Is Nothing Then
                ' This is the last text-and-colour group. Everything after it is a number or a
                ' flag.
                wx2Key.SetValue("wx2RelationshipText", "Relationships:", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2RelationshipFontColor") Is Nothing Then
                wx2Key.SetValue("wx2RelationshipFontColor", "Color[white]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2RelationshipTitleColor") Is Nothing Then
                wx2Key.SetValue("wx2RelationshipTitleColor", "Color[navy]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2RelationshipBorderColor") Is Nothing Then
                wx2Key.SetValue("wx2RelationshipBorderColor", "Color[gray]", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2RelationshipTableColor") Is Nothing Then
                wx2Key.SetValue("wx2RelationshipTableColor", "Color[lightgray]", RegistryValueKind.String)
            End If

            If wx2Key.GetValue("wx2PrefixBold") Is Nothing Then
                ' From here on, most values are DWORDs that the Boolean and numeric getters read
                ' directly. A 1 here reads as True through GetRegistryKeyBooleanSetting.
                wx2Key.SetValue("wx2PrefixBold", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2PrefixUnderline") Is Nothing Then
                wx2Key.SetValue("wx2PrefixUnderline", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2PrefixFontSize") Is Nothing Then
                ' The numeric getter returns 11 for this value once it is seeded, and 10 for
                ' wx2TableFontSize. That second value matches its own fallback, so a failed read
                ' cannot be told apart from the seeded size.
                wx2Key.SetValue("wx2PrefixFontSize", 11, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2TableFontSize") Is Nothing Then
                wx2Key.SetValue("wx2TableFontSize", 10, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("StyleTableSelect") Is Nothing Then
                ' StyleTableSelect is a DWORD while StyleTopicSelect below is the text "0". CInt
                ' in either integer getter turns both into 0, but the string getter returns "0"
                ' for both.
                wx2Key.SetValue("StyleTableSelect", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("StyleTopicSelect") Is Nothing Then
                wx2Key.SetValue("StyleTopicSelect", "0", RegistryValueKind.String)
            End If

            If wx2Key.GetValue("wx2AttachmentsD") Is Nothing Then
                ' Seeded as the text "0", unlike the neighbouring DWORD flags.
                ' GetRegistryKeyBooleanSetting still returns False for it because CInt("0") is 0.
                wx2Key.SetValue("wx2AttachmentsD", "0", RegistryValueKind.String)
            End If
            If wx2Key.GetValue("wx2CallOutD") Is Nothing Then
                wx2Key.SetValue("wx2CallOutD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2ColumnHeadersD") Is Nothing Then
                wx2Key.SetValue("wx2ColumnHeadersD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2CustomPropertiesD") Is Nothing Then
                wx2Key.SetValue("wx2CustomPropertiesD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2DocumentTitle") Is Nothing Then
                wx2Key.SetValue("wx2DocumentTitle", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2DocumentTitleD") Is Nothing Then
                ' Values with and without the D suffix are seeded independently and can start with
                ' different values, for example wx2DocumentTitle 0 and wx2DocumentTitleD 1.
                wx2Key.SetValue("wx2DocumentTitleD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2FloatingTopicAppendix") Is Nothing Then
                wx2Key.SetValue("wx2FloatingTopicAppendix", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2FloatingTopicAppendixD") Is Nothing Then
                wx2Key.SetValue("wx2FloatingTopicAppendixd", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2HyperlinksD") Is Nothing Then
                wx2Key.SetValue("wx2HyperlinksD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2ImageD") Is Nothing Then
                wx2Key.SetValue("wx2ImageD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2MapImage") Is Nothing Then
                wx2Key.SetValue("wx2MapImage", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2MapImageD") Is Nothing Then
                ' This follows the same split as the document-title pair: 0 for the unsuffixed
                ' value and 1 for the D value.
                wx2Key.SetValue("wx2MapImageD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2MapStyleOverRide") Is Nothing Then
                wx2Key.SetValue("wx2MapStyleOverRide", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2MapStyleOverRideD") Is Nothing Then
                wx2Key.SetValue("wx2MapStyleOverRideD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2NotesD") Is Nothing Then
                wx2Key.SetValue("wx2NotesD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2RelationshipsD") Is Nothing Then
                wx2Key.SetValue("wx2RelationshipsD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2ReviewCommentsD") Is Nothing Then
                wx2Key.SetValue("wx2ReviewCommentsD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2RowHeadersD") Is Nothing Then
                wx2Key.SetValue("wx2RowHeadersD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2ShowLicenceSplash") Is Nothing Then
                ' Seeded to 1, so GetRegistryKeyBooleanSetting returns True for it until a setter
                ' stores 0.
                wx2Key.SetValue("wx2ShowLicenceSplash", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2ShowMsgCenterScreen") Is Nothing Then
                wx2Key.SetValue("wx2ShowMsgCenterScreen", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2ShowWordXIcons") Is Nothing Then
                wx2Key.SetValue("wx2ShowWordXIcons", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2SpreadsheetD") Is Nothing Then
                wx2Key.SetValue("wx2SpreadsheetD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2StandardIconsD") Is Nothing Then
                wx2Key.SetValue("wx2StandardIconsD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2TableOfContents") Is Nothing Then
                wx2Key.SetValue("wx2TableOfContents", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2TableOfContentsD") Is Nothing Then
                wx2Key.SetValue("wx2TableOfContentsD", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2TaskIconsD") Is Nothing Then
                wx2Key.SetValue("wx2TaskIconsD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2TaskInformationD") Is Nothing Then
                wx2Key.SetValue("wx2TaskInformationD", 1, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2UseDefaultOptions") Is Nothing Then
                wx2Key.SetValue("wx2UseDefaultOptions", 0, RegistryValueKind.DWord)
            End If
            If wx2Key.GetValue("wx2UseDefaultWordStyles") Is Nothing Then
                ' Seeded to 1 while wx2UseDefaultOptions above is 0, so the two flags start in
                ' opposite states.
                wx2Key.SetValue("wx2UseDefaultWordStyles", 1, RegistryValueKind.DWord)
            End If
            ' Close flushes the key if anything above was written. It is reached only on the path
            ' where the key was opened.
            wx2Key.Close()
        End If
    End Sub

End Module
End Namespace
