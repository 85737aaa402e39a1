Namespace Forms
    ''' <summary>
    ''' Shows which topic the export is writing. The export module keeps one instance and shows it
    ''' again for every export, so it is hidden, never closed, at the end.
    ''' </summary>
    Public Class FrmExportProgress
        Inherits Form

        Private ReadOnly _lblTopic As New Label
        Private ReadOnly _pbProgress As New ProgressBar

        Public Sub New()
            Text = "WordX 4 - Export to Word"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(400, 76)
            _lblTopic.SetBounds(12, 12, 376, 20)
            _pbProgress.SetBounds(12, 40, 376, 22)
            Controls.AddRange(New Control() {_lblTopic, _pbProgress})
        End Sub

        Public Sub BeginExport(total As Integer)
            _pbProgress.Maximum = Math.Max(total, 1)
            _pbProgress.Value = 0
            _lblTopic.Text = "Exporting " & total & " topics to Word"
            Show()
            Refresh()
        End Sub

        Public Sub ReportTopic(text As String)
            If _pbProgress.Value < _pbProgress.Maximum Then _pbProgress.Value += 1
            _lblTopic.Text = text
            Refresh()
        End Sub

        Public Sub CompleteExport(path As String)
            _pbProgress.Value = _pbProgress.Maximum
            _lblTopic.Text = "Saved to " & path
            Refresh()
            Hide()
        End Sub

    End Class
End Namespace
