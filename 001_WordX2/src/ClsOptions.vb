Imports WordX2.Configuration

''' <summary>
''' The add-in's options at start: the licence and whether the splash is shown.
''' </summary>
Public Class ClsOptions

    Private ReadOnly _oLicense As New ClsLicense

    Public ReadOnly Property License() As ClsLicense
        Get
            Return _oLicense
        End Get
    End Property

    ''' <summary>
    ''' True only when the licence lets the add-in set itself up. The argument is not read.
    ''' </summary>
    Public ReadOnly Property License(iIndex As Integer) As Boolean
        Get
            Return _oLicense.LicenseStatus = ClsLicense.EnumLicenseKeyStatus.LksNonExpiring
        End Get
    End Property

    ''' <summary>
    ''' The "show splash" box of the settings dialog.
    ''' </summary>
    Public Property ShowSplash() As Boolean
        Get
            Return WordXSettings.Current.ShowLicenceSplash
        End Get
        Set(value As Boolean)
            WordXSettings.Current.ShowLicenceSplash = value
        End Set
    End Property

    ''' <summary>
    ''' Without a valid licence the splash is shown at every start.
    ''' </summary>
    Public ReadOnly Property ForceSplash() As Boolean
        Get
            Return _oLicense.LicenseStatus <> ClsLicense.EnumLicenseKeyStatus.LksNonExpiring
        End Get
    End Property

End Class
