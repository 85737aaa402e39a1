Imports Mindjet.MindManager.Interop
Imports System.Reflection

Namespace Modules

''' <summary>
''' Holds shared state and install paths for the whole add-in.
''' </summary>
Module Variables

#Region "Marker files"

        Public SCurrentWordTemplate As String
        Public s_TemplateName As String
        Public s_TemplatePath As String

#End Region
#Region "Marker Icon Paths"

        Public SWordXMapMarkerGreen As String
        Public SWordXMapMarkerRed As String
        Public SWordXMapMarkerOrange As String

#End Region
    ''' <summary>
    ''' SpecialFolder.ProgramFiles depends on process bitness. The trailing backslash is needed
    ''' because file names are appended directly.
    ''' </summary>
    Public ImageDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Northwind Tools\WordX2\Images\"
    ' Introduced for V2.1 w: InnoSetup - path to WordX2 additional resources: langauge files, lookup tables
    Public ResourceDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Northwind Tools\WordX2\"

    Public ActivateStylesRequired As Boolean = False

    ''' <summary>
    ''' This is the same install folder as ImageDirectory without "Images"; it also ends with a
    ''' backslash.
    ''' </summary>
    Public AppPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Northwind Tools\WordX2\"
    Public FlgShowMarkedTopics As Boolean = True
    Public AppIsTrial As Boolean
    End Module
End Namespace
