
Imports WordX2.Forms
Imports WordX2.Modules

''' <summary>
''' The add-in's message box opens at the host window's top-right corner, top-left for a
''' left-handed host, or centred when "centre forms" is set.
''' </summary>
Public Class MessageBoxTests

    ''' <summary>
    ''' Makes a visible window at known bounds, points Connect.WordXMm at an Application built on
    ''' that window's handle, and sets the left-handed and centring options. It then raises an error
    ''' box and lets a timer close it. hostBounds returns the window's bounds as actually shown.
    ''' </summary>
    Private Shared Function ShowErrorBesideHost(leftHanded As Boolean, centred As Boolean, ByRef hostBounds As Rectangle) As Form
        Using hostWindow As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(100, 80, 700, 500)}
            hostWindow.Show()
            Application.DoEvents()
            ' Read after Show and DoEvents, since the shown bounds may differ from the requested
            ' ones.
            hostBounds = hostWindow.Bounds
            Connect.WordXMm = New Mindjet.MindManager.Interop.Application(hostWindow.Handle.ToInt32(), "26")
            Connect.WordXMm.Options.LeftHandedUserInterface = leftHanded
            WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen = centred

            Dim shown As Form = Nothing
            ' ps_DisplayErrorMessage blocks in a modal loop. The timer ticks inside that loop,
            ' finds the box and sets DialogResult, which closes a modal form.
            Dim watcher As New Timer With {.Interval = 100}
            AddHandler watcher.Tick, Sub()
                                         shown = Application.OpenForms.OfType(Of FrmMessagebox)().FirstOrDefault()
                                         If shown IsNot Nothing AndAlso shown.Visible Then shown.DialogResult = DialogResult.OK
                                     End Sub
            watcher.Start()
            M_Functions.ps_DisplayErrorMessage("Something went wrong.")
            watcher.Dispose()
            ' Returns the last box the timer saw, or Nothing if it never saw one.
            Return shown
        End Using
    End Function

    <Fact>
    Public Sub ErrorBoxOpensAtTheHostWindowsTopRightCorner()
        Using host As New AddInHost
            Dim hostBounds As Rectangle
            Dim box = ShowErrorBesideHost(False, False, hostBounds)

            Assert.Equal("Something went wrong.", CType(box, FrmMessagebox).lblMessageText.Text)
            ' Right edge less the box's width and a 10-pixel margin; 10 below the top. With the
            ' requested 700-wide window at x 100, Right is 800, so a 300-wide box would sit at x
            ' 490, y 90.
            Assert.Equal(New Point(hostBounds.Right - (box.Width + 10), hostBounds.Top + 10), Connect.FormScreenPosition)
        End Using
    End Sub

    <Fact>
    Public Sub LeftHandedHostMirrorsTheBoxAndCentreFormsCentresIt()
        Using host As New AddInHost
            Dim hostBounds As Rectangle
            ShowErrorBesideHost(True, False, hostBounds)
            Assert.Equal(New Point(hostBounds.Left + 10, hostBounds.Top + 10), Connect.FormScreenPosition)

            Dim box = ShowErrorBesideHost(False, True, hostBounds)
            ' With centring on, the form relies on CenterScreen instead of a computed position.
            Assert.Equal(FormStartPosition.CenterScreen, box.StartPosition)
        End Using
    End Sub

End Class
