''' <summary>
''' Slides a form into place when it is shown and away when it closes, by moving it by its own
''' height over the given time. Each slide runs to its end before the event returns, so the form
''' stands where its caller put it once Shown is done.
''' </summary>
Public Class FormAnimator

    Public Enum AnimationMethod
        Slide
    End Enum

    Public Enum AnimationDirection
        Up
        Down
    End Enum

    Private ReadOnly _form As Form
    Private ReadOnly _showDirection As AnimationDirection
    Private ReadOnly _hideDirection As AnimationDirection
    Private ReadOnly _duration As Integer

    ''' <summary>
    ''' Callers create it in a field initializer, before InitializeComponent; the form only has to
    ''' exist, its position is read when it is shown.
    ''' </summary>
    Public Sub New(targetForm As Form, method As AnimationMethod, showDirection As AnimationDirection, _
                   hideDirection As AnimationDirection, duration As Integer)

        _form = targetForm
        _showDirection = showDirection
        _hideDirection = hideDirection
        _duration = Math.Max(1, duration)
        AddHandler targetForm.Shown, AddressOf Form_Shown
        AddHandler targetForm.FormClosing, AddressOf Form_FormClosing

    End Sub

    Private Sub Form_Shown(sender As Object, e As EventArgs)

        Slide(_showDirection, True)

    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs)

        ' A form closed again after ShowDialog returned is already hidden: nothing to slide.
        If e.Cancel OrElse Not _form.Visible Then Exit Sub
        Slide(_hideDirection, False)

    End Sub

    ''' <summary>
    ''' Moving Down into place starts one form height above it; moving Up away ends one form height
    ''' above where it stood.
    ''' </summary>
    Private Sub Slide(direction As AnimationDirection, intoPlace As Boolean)

        Dim home As Point = _form.Location
        Dim distance As Integer = If(direction = AnimationDirection.Down, 1, -1) * _form.Height
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim progress As Double = 0

        Do While progress < 1
            progress = Math.Min(1.0, clock.ElapsedMilliseconds / _duration)
            Dim offset As Double = If(intoPlace, progress - 1, progress)
            _form.Location = New Point(home.X, home.Y + CInt(distance * offset))
            _form.Update()
            If progress < 1 Then Threading.Thread.Sleep(15)
        Loop

    End Sub

End Class
