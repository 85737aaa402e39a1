Namespace Forms
Public Class FrmMessagebox
    ''' <summary>
    ''' This initializer runs before InitializeComponent, so the animator gets the form before its
    ''' controls exist.
    ''' </summary>
    Private _myAnimator As FormAnimator = New FormAnimator(Me, FormAnimator.AnimationMethod.Slide, FormAnimator.AnimationDirection.Down, FormAnimator.AnimationDirection.Up, 250)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

End Class
End Namespace
