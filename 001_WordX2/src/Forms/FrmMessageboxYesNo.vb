' Gives this form a FormAnimator field, built with the form itself, Slide, Down, Up and 250.
Namespace Forms
Public Class FrmMessageboxYesNo
    ' for the animation
    Dim _myAnimator As New FormAnimator(Me, FormAnimator.AnimationMethod.Slide, FormAnimator.AnimationDirection.Down, FormAnimator.AnimationDirection.Up, 250)
End Class
End Namespace
