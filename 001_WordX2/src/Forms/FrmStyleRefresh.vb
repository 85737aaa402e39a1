Namespace Forms
    ''' <summary>
    ''' The small progress form shown while the style lists are read from the map's Word template.
    ''' </summary>
    Public Class FrmStyleRefresh
        Inherits Form

        Private ReadOnly _lblMessage As New Label
        Private ReadOnly _pbProgress As New ProgressBar

        ''' <summary>
        ''' A fixed dialog with no control box, so the user cannot close it; callers end it through
        ''' CloseAfterCompletion.
        ''' </summary>
        Public Sub New()
            Text = "WordX 4 - Word styles"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 76)
            _lblMessage.SetBounds(12, 12, 336, 20)
            _pbProgress.SetBounds(12, 40, 336, 22)
            Controls.AddRange(New Control() {_lblMessage, _pbProgress})
        End Sub

        Public Sub UpdateProgress(percent As Integer, message As String)
            ' ProgressBar defaults to a 0–100 range and throws outside it, so 130 shows as 100 and
            ' -5 as 0.
            _pbProgress.Value = Math.Max(0, Math.Min(100, percent))
            _lblMessage.Text = message
            ' Repaints at once, so the message appears while the caller keeps the UI thread busy.
            Refresh()
        End Sub

        Public Sub CloseAfterCompletion()
            Close()
        End Sub

    End Class
End Namespace
