Imports System.Reflection
Imports Mindjet.MindManager.Interop
Imports WordX2.Modules

' The add-in keeps its state in modules (the host, the task pane), so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: the host stand-in with copies of its maps open, and the add-in set up behind the
''' licence check by the same steps that Connect.OnConnection runs after it. The add-in's folders
''' point at the repository's images and at a temporary copy of the templates folder.
''' </summary>
Friend NotInheritable Class AddInHost
    Implements IDisposable

    Friend Shared ReadOnly Root As String = FindRoot()
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "wx-host-" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly App As Application
    Private _connected As Boolean

    Friend Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "WordX2 Templates"))
        File.Copy(Path.Combine(Root, "001_WordX2", "src", "Templates", "Normal (Word 2010).dotx"),
                  Path.Combine(Folder, "WordX2 Templates", "Normal (Word 2010).dotx"))
        Variables.ImageDirectory = Path.Combine(Root, "001_WordX2", "src", "Images") & "/"
        Variables.ResourceDirectory = Folder & "/"
        Variables.AppPath = Folder & "/"
        M_Registry_Functions.InitiateRegistrySettings()
        ' As in the host, whose window thread runs a message loop: calls from other threads reach
        ' the add-in on this thread while it pumps messages.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        App = New Application(0, "26")
        Connect.WordXMm = App
    End Sub

    Private Shared Function FindRoot() As String
        Dim folder = Path.GetDirectoryName(GetType(AddInHost).Assembly.Location)
        Do Until File.Exists(Path.Combine(folder, "WordX.sln"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function

    ''' <summary>Opens a copy of a map shipped with the host stand-in (e.g. example.mmap).</summary>
    Friend Function Open(mapName As String) As Document
        Dim copy = Path.Combine(Folder, mapName)
        File.Copy(Path.Combine(Root, "stubs", "MindManager", "Host", mapName), copy, True)
        Return App.Open(copy)
    End Function

    Friend Sub ConnectBehindLicence()
        WordXRibbonMenu.InitialiseWx2Ribbon()
        Variables.SWordXMapMarkerGreen = App.Utilities.GetCustomIconSignature(Variables.ImageDirectory + "W_Green_32.png")
        Variables.SWordXMapMarkerRed = App.Utilities.GetCustomIconSignature(Variables.ImageDirectory + "W_Red_32.png")
        Variables.SWordXMapMarkerOrange = App.Utilities.GetCustomIconSignature(Variables.ImageDirectory + "W_Orange_32.png")
        Events.SelectionChanged.TopicSelectionChangedEventInit()
        Events.DocumentClosed.EventDocumentClosedInit()
        Events.DocumentActivated.DocumentActivatedEventInit()
        M_WordX2Main.s_WordXMenuIsInActive()
        MTaskPaneWordX2.InitWordX2TaskPane()
        _connected = True
    End Sub

    ''' <summary>
    ''' Answers every modal dialog (message boxes included) that opens while the returned object
    ''' lives, with the given result, and records each dialog's caption and message text. A file
    ''' dialog (under Mono a form owned by its FileDialog) is answered by saving or opening fileName.
    ''' </summary>
    Friend Shared Function AnswerDialogs(answer As DialogResult, Optional fileName As String = Nothing) As DialogAnswerer
        Return New DialogAnswerer(answer) With {.FileName = fileName}
    End Function

    Friend NotInheritable Class DialogAnswerer
        Implements IDisposable

        Friend ReadOnly Seen As New List(Of String)
        Private ReadOnly _timer As New System.Windows.Forms.Timer With {.Interval = 100}
        Private ReadOnly _answer As DialogResult
        Friend FileName As String

        Friend Sub New(answer As DialogResult)
            _answer = answer
            AddHandler _timer.Tick, AddressOf OnTick
            _timer.Start()
        End Sub

        Private Sub OnTick(sender As Object, e As EventArgs)
            For Each dialog In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
                Dim messageField = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Seen.Add(dialog.Text & ": " & If(messageField Is Nothing, "", CStr(messageField.GetValue(dialog))))
                Dim owner = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dialog)
                If FileName IsNot Nothing AndAlso TypeOf owner Is FileDialog Then
                    ' As the user does: the name typed into the dialog's name box, then its Save/Open button.
                    Dim part = Function(name As String) CType(GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), System.Windows.Forms.Control)
                    part("fileNameComboBox").Text = FileName
                    CType(part("openSaveButton"), System.Windows.Forms.Button).PerformClick()
                Else
                    dialog.DialogResult = _answer
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
        End Sub
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        If _connected Then
            WordXRibbonMenu.DeinitialiseWx2Ribbon()
            Events.SelectionChanged.TopicSelectionChangedEventDeInit()
            Events.DocumentClosed.EventDocumentClosedDeInit()
            Events.DocumentActivated.DocumentActivatedEventDeInit()
            MTaskPaneWordX2.DeinitWordX2TaskPane()
        End If
        Connect.WordXMm = Nothing
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub

End Class
