' Holds shared module-level state for the add-in. It keeps install and per-user folder paths built
' from the system's special folders, flags, template names and trial status. Other modules read
' these fields directly: for example, the ribbon code builds icon paths from ImageDirectory and
' opens the guide from AppPath. The paths end in a backslash so that a file name can be appended
' directly.
Namespace Modules
Module Variables

    Public ImageDirectory As String = _
        Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Contoso Tools\WordX2\Images\"

    Public ResourceDirectory As String = _
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Contoso Tools\WordX2\"

    Public AppPath As String = _
       Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Contoso Tools\WordX2\"

    Public ActivateStylesRequired As Boolean = False

    Public FlgShowMarkedTopics As Boolean = True

    ' publicily declared WordX2 template variables
    Public SCurrentWordTemplate As String

    Public s_TemplateName As String
    Public s_TemplatePath As String

    '   Stores Word templates to apply map styles
    Public SWordXMapMarkerGreen As String
    Public SWordXMapMarkerRed As String
    Public SWordXMapMarkerOrange As String


    '   Stores trial status
    Public AppIsTrial As Boolean

End Module
End Namespace
