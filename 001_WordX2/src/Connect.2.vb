Imports System.Runtime.InteropServices
Imports Extensibility
Imports System.Runtime.InteropServices.Marshal
Imports WordX2.Modules.Variables
Imports Mindjet.MindManager.Interop

''' <summary>
''' The host finds this add-in through the COM registration under this GUID and ProgId.
''' </summary>
<Guid("5DC77FC5-C609-42DD-9B44-21B85029CAE3"), ProgId("WordX2.Connect")> Public Class Connect
    Implements IDTExtensibility2
    'THIS ID CANNOT BE USED FOR ANY OTHER COM OBJECT
    Public Const AddinProgIdBase As String = "WordX2"
    ''' <summary>
    ''' This must stay equal to the ProgId attribute on the class, because the string is repeated
    ''' here, not read from the attribute.
    ''' </summary>
    Public Const AddinProgIdAttr As String = "WordX2.Connect"
    Public Const AddInProgIdSuffix As String = ".1"
    Dim _tRemain As TimeSpan
    Dim _installDate1 As DateTime
    Dim _installDate2 As DateTime
    Dim _iDays As Double
    Dim _flgConnected As Boolean = False
    Public Shared WordXMm As Mindjet.MindManager.Interop.Application = Nothing
    Public Shared PtrMindManagerApplication As IntPtr
    Public Shared _rect As RECT
    Public Shared FormScreenPosition As Point

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements IDTExtensibility2.OnBeginShutdown
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements IDTExtensibility2.OnAddInsUpdate
    End Sub

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements IDTExtensibility2.OnStartupComplete
        ' Runs after the host has finished loading add-ins, and runs whether or not the license
        ' check in OnConnection passed.
        WordX2.Modules.MCheckForUpdates.CheckForWordXUpdate()
    End Sub

    ''' <summary>
    ''' Fills lpRect with the window bounds in screen pixels. Width is Right minus Left, so 100 and
    ''' 500 give 400.
    ''' </summary>
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean

    ''' <summary>
    ''' Registry settings and options are set up before the license check. On a failed check no
    ''' ribbon, events or task pane are created.
    ''' </summary>
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements IDTExtensibility2.OnConnection
        WordX2.Modules.M_Registry_Functions.InitiateRegistrySettings()

        WordXMm = CType(application, Mindjet.MindManager.Interop.Application)

        OOptions = New ClsOptions

        p_ModalSplash(False, False)


        ' Everything below runs only when the license check passes.
        If OOptions.License(-1) = True Then

            ' ------------------------------------------
            ' set up ribbons etc
            WordX2.Modules.WordXRibbonMenu.InitialiseWx2Ribbon()

            ' now set up icons
            SWordXMapMarkerGreen = CStr(WordXMm.Utilities.GetCustomIconSignature(ImageDirectory + "W_Green_32.png"))
            SWordXMapMarkerRed = CStr(WordXMm.Utilities.GetCustomIconSignature(ImageDirectory + "W_Red_32.png"))
            SWordXMapMarkerOrange = CStr(WordXMm.Utilities.GetCustomIconSignature(ImageDirectory + "W_Orange_32.png"))
            WordX2.Events.SelectionChanged.TopicSelectionChangedEvenitInit()
            WordX2.Events.DocumentClosed.EventDocumentClosedInit()
            WordX2.Events.DocumentActivated.DocumentActivatedEventInit()
            WordX2.Events.E_TopicModified.EventTopicModifiedInit()
            ' Start with the WordX menu inactive. The activation and selection handlers
            ' re-evaluate it per document.
            WordX2.Modules.M_WordX2Main.s_WordXMenuIsInActive()

            ' add the TaskPane
            WordX2.Modules.MTaskPaneWordX2.InitWordX2TaskPane()

            ' Tells OnDisconnection that there is a ribbon, event handlers and a task pane to tear
            ' down.
            _flgConnected = True
            Exit Sub
        Else
            _flgConnected = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Teardown is skipped when OnConnection never got past the license check. The host reference
    ''' is dropped in both cases.
    ''' </summary>
    Public Sub OnDisconnection(ByVal removeMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements IDTExtensibility2.OnDisconnection
        If _flgConnected = True Then
            WordX2.Modules.WordXRibbonMenu.DeinitialiseKnaRibbon()
            WordX2.Events.SelectionChanged.TopicSelectionChangedEventDeInit()
            WordX2.Events.DocumentClosed.EventDocumentClosedDeInit()
            WordX2.Events.DocumentActivated.DocumentActivatedEventDeInit()
            WordX2.Events.E_TopicModified.EventTopicModifedDeInit()

            ' remove taskpane
            WordX2.Modules.MTaskPaneWordX2.DeinitWordX2TaskPane()

            ' Collecting after dropping the reference lets unreferenced COM wrappers release their
            ' host references.
            WordXMm = Nothing
            GC.Collect()
        Else
            WordXMm = Nothing
            GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' Field order and types must match the Win32 RECT that GetWindowRect fills: four 32-bit
    ''' values, Left, Top, Right, Bottom.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
End Class
