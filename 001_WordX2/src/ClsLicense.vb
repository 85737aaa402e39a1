Imports WordX2.Modules

''' <summary>
''' The licence key the user entered and its status. The key is kept in the settings key, and
''' setting KeyText checks it again. The key verification is not part of this code: no key, and
''' no key entered, reaches LksNonExpiring here.
''' </summary>
Public Class ClsLicense

    Public Enum EnumLicenseKeyStatus
        LksNoKey
        LksInvalid
        LksNonExpiring
    End Enum

    ''' <summary>
    ''' Registry value name: the constructor reads the key from it, and every KeyText set writes
    ''' back to it.
    ''' </summary>
    Private Const LicenseKeyValueName As String = "wx2LicenseKey"

    Private _sKeyText As String
    Private _eStatus As EnumLicenseKeyStatus

    Public Sub New()
        ' A missing setting comes back as Nothing and becomes "", so p_Check reports LksNoKey; the
        ' stored text "More information:" is also treated as no key.
        _sKeyText = If(M_Registry_Functions.GetRegistryKeyStringSetting(LicenseKeyValueName), "")
        If _sKeyText = "More information:" Then _sKeyText = ""
        p_Check()
    End Sub

    Public Property KeyText() As String
        Get
            Return _sKeyText
        End Get
        Set(value As String)
            ' Nothing becomes "" and surrounding spaces are trimmed, so setting "  " stores "" and
            ' gives LksNoKey.
            _sKeyText = If(value, "").Trim()
            ' The setting is written before the check, so text that is not a valid key is still
            ' saved and read back by the next New.
            M_Registry_Functions.SetRegistryKeyStringSetting(LicenseKeyValueName, _sKeyText)
            p_Check()
        End Set
    End Property

    Public ReadOnly Property LicenseStatus() As EnumLicenseKeyStatus
        Get
            Return _eStatus
        End Get
    End Property

    Public ReadOnly Property LicenseStatusAsString() As String
        Get
            ' Case Else covers LksNoKey; LicenseStatusAsColor maps the same three cases in the
            ' same order.
            Select Case _eStatus
                Case EnumLicenseKeyStatus.LksNonExpiring
                    Return "Licensed (non-expiring)."
                Case EnumLicenseKeyStatus.LksInvalid
                    Return "The licence key is not valid."
                Case Else
                    Return "No licence key has been entered."
            End Select
        End Get
    End Property

    Public ReadOnly Property LicenseStatusAsColor() As System.Drawing.Color
        Get
            Select Case _eStatus
                Case EnumLicenseKeyStatus.LksNonExpiring
                    Return System.Drawing.Color.PaleGreen
                Case EnumLicenseKeyStatus.LksInvalid
                    Return System.Drawing.Color.LightCoral
                Case Else
                    Return System.Drawing.Color.Khaki
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The status depends only on whether the text is empty. The constructor does not trim, so a
    ''' stored " " gives LksInvalid here.
    ''' </summary>
    Private Sub p_Check()
        If _sKeyText = "" Then
            _eStatus = EnumLicenseKeyStatus.LksNoKey
        Else
            _eStatus = EnumLicenseKeyStatus.LksInvalid
        End If
    End Sub

End Class
