Option Strict On
Option Explicit On
Imports Mindjet.MindManager.Interop
Imports Mindjet.MindManager
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Syncfusion.Windows.Shared
Imports System.ComponentModel
Imports System.Windows.Forms
Imports WordX2.Modules
Imports Extensibility
Imports System.Runtime.InteropServices
#Region " Read me for Add-in installation and setup information. "
' When run, the Add-in wizard prepared the registry for the Add-in.
' At a later time, if the Add-in becomes unavailable for reasons such as:
'   1) You moved this project to a computer other than which is was originally created on.
'   2) You chose 'Yes' when presented with a message asking if you wish to remove the Add-in.
'   3) Registry corruption.
' you will need to re-register the Add-in by building the ConnectAddIn setup project 
' by right clicking the project in the Solution Explorer, then choosing install.
#End Region

''' <summary>
''' The host finds this class in the registry by this Guid and ProgId. Changing either one breaks
''' the existing registration.
''' </summary>
<Guid("5DC77FC5-C609-42DD-9B44-21B85029CAE3"), _
    ProgId(Connect.AddinProgIdAttr)> _
Public Class Connect
    Implements Extensibility.IDTExtensibility2

    Public Const AddinProgIdBase As String = "WordX2"
    ''' <summary>
    ''' "WordX2" &amp; ".Connect" gives "WordX2.Connect". This must stay a constant because the
    ''' ProgId attribute above uses it.
    ''' </summary>
    Public Const AddinProgIdAttr As String = AddinProgIdBase & ".Connect"
    Public Const AddInProgIdSuffix As String = ".1"

    Private _tRemain As TimeSpan
    Private _installDate1 As Date
    Private _installDate2 As Date
    Private _iDays As Double

    '########Keep these flags up to date!!!########
    Private _flgConnected As Boolean = False
    '##############################################
    Public Shared WordXMm As Mindjet.MindManager.Interop.Application = Nothing
    
    Public Shared PtrMindManagerApplication As IntPtr
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    ''' <summary>
    ''' The field order Left, Top, Right, Bottom must match the Win32 RECT layout that GetWindowRect
    ''' fills.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    Public Shared _rect As RECT
    Public Shared FormScreenPosition As System.Drawing.Point


    '-------------------------------------------------------------------------------------------------------
    '                                 C O N S T R U C T O R 
    '-------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' This starts False so that OnDisconnection skips the teardown if OnConnection never
        ' finished.
        Me._flgConnected = False
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements _
        Extensibility.IDTExtensibility2.OnBeginShutdown
        'Do nothing.
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements _
        Extensibility.IDTExtensibility2.OnAddInsUpdate
        'Do nothing.
    End Sub

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements _
        Extensibility.IDTExtensibility2.OnStartupComplete
        ' This runs after the host has finished loading its add-ins, and it runs whether or not
        ' the licence check below passed.
        MCheckForUpdates.BeginCheckForWordXUpdate()
    End Sub

    '-------------------------------------------------------------------------------------------------------
    '                                 C O N N E C T
    '-------------------------------------------------------------------------------------------------------
    Public Sub OnConnection(ByVal application As Object, _
            ByVal connectMode As Extensibility.ext_ConnectMode, _
            ByVal addInInst As Object, _
            ByRef custom As Array) _
        Implements Extensibility.IDTExtensibility2.OnConnection

        ' Register settings
        M_Registry_Functions.InitiateRegistrySettings()

        ' This is stored in a shared field because the event modules reach the host through
        ' Connect.WordXMm. It must be set before any of the Init calls below.
        WordXMm = CType(application, Mindjet.MindManager.Interop.Application)

        ' The options object has to exist before the licence check, because License is a member of
        ' it.
        Commons.OOptions = New ClsOptions
        '-------------------------------------------------------------------------------------------------
        '                               A P P L I C A T I O N    S t a r t 
        '-------------------------------------------------------------------------------------------------

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '                           L I C E N S E S 
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Commons.p_ModalSplash(False, False)

        ' When the licence check fails, no ribbon, icons, events or task pane are set up.
        ' _flgConnected stays False, so disconnection only releases the application reference.
        If Commons.OOptions.License(-1) = True Then
            '-------------------------------------------------------------------------------------------------------
            '                      A D D - T A B 
            '-------------------------------------------------------------------------------------------------------

            ' For MM 2007 add the ribbon menu

            Modules.WordXRibbonMenu.InitialiseWx2Ribbon()


            ' The icon signatures come from the host and are kept in shared variables for later
            ' marker use. They depend on WordXMm being set above.
            Modules.Variables.SWordXMapMarkerGreen = WordXMm.Utilities.GetCustomIconSignature(Modules.Variables.ImageDirectory + "W_Green_32.png")
            Modules.Variables.SWordXMapMarkerRed = WordXMm.Utilities.GetCustomIconSignature(Modules.Variables.ImageDirectory + "W_Red_32.png")
            Modules.Variables.SWordXMapMarkerOrange = WordXMm.Utilities.GetCustomIconSignature(Modules.Variables.ImageDirectory + "W_Orange_32.png")

            '-------------------------------------------------------------------------------------------------------
            '                                E V E N T    M A N A G M E N T 
            '-------------------------------------------------------------------------------------------------------

            Events.SelectionChanged.TopicSelectionChangedEventInit()
            ' Each Init swallows its own exceptions. A failed registration leaves its event field
            ' Nothing, and the matching DeInit then does nothing.
            Events.DocumentClosed.EventDocumentClosedInit()
            Events.DocumentActivated.DocumentActivatedEventInit()


            '' Tabs

            WordX2.Modules.M_WordX2Main.s_WordXMenuIsInActive()

            '--------------------------------------------------------------------------------------------
            '                           T A S K - P A N E
            '--------------------------------------------------------------------------------------------
            '---------------------------------------------------------
            '   Wordx2 Task Pane
            MTaskPaneWordX2.InitWordX2TaskPane()

            ' This is set only after all setup calls have returned, so the teardown branch runs
            ' only for a fully connected add-in.
            _flgConnected = True
        Else
            _flgConnected = False
            Exit Sub
        End If


        '-------------------------------------------------------------------------------------------------------
    End Sub

    '-------------------------------------------------------------------------------------------------------
    '                  D I S C O N N E C T I O N 
    '-------------------------------------------------------------------------------------------------------
    Public Sub OnDisconnection(ByVal removeMode As Extensibility.ext_DisconnectMode, _
            ByRef custom As Array) _
        Implements Extensibility.IDTExtensibility2.OnDisconnection


        ' The teardown removes what OnConnection added: the ribbon, the three document events and
        ' the task pane.
        If _flgConnected = True Then

            '-------------------------------------------------------------------------------------------------------
            '                               D I S C O N N E C T   R I B B O N    
            '-------------------------------------------------------------------------------------------------------
            WordXRibbonMenu.DeinitialiseWx2Ribbon()
            '-------------------------------------------------------------------------------------------------------
            '   Events
            '-------------------------------------------------------------------------------------------------------
                Events.SelectionChanged.TopicSelectionChangedEventDeInit()
                Events.DocumentClosed.EventDocumentClosedDeInit()
                Events.DocumentActivated.DocumentActivatedEventDeInit()
    

            '------------------------------------------------------------------------------------------------------
            '   Taskpane
            '-------------------------------------------------------------------------------------------------------
            '   Wordx2 Task Pane
            '-------------------------------------------------------------------------------------------------------
                   Modules.MTaskPaneWordX2.DeinitWordX2TaskPane()

            ' The host reference is released only after the ribbon, events and task pane have been
            ' torn down.
            WordXMm = Nothing
            '------------------------------------------------------------------------------------------------------
               GC.Collect()


        Else
            WordXMm = Nothing
            ' Collecting here lets wrappers for host COM objects that are no longer referenced be
            ' released while the add-in unloads.
            GC.Collect()
            Exit Sub
        End If

        '-------------------------------------------------------------------------------------------------------
    End Sub

    '--------------------------------------------------------------------------------------------------
End Class
