Namespace Forms
    ''' <summary>
    ''' Shows which topic the export is writing, on the style refresh's progress form. The export
    ''' module keeps one instance and shows it again for every export, so it is hidden, never
    ''' closed, at the end.
    ''' </summary>
    Public Class FrmExportProgress
        Inherits FrmStyleRefresh

        Private _iTotal As Integer
        Private _iDone As Integer

        Public Sub New()
            Text = "WordX 4 - Export to Word"
        End Sub

        Public Sub BeginExport(total As Integer)
            _iTotal = Math.Max(total, 1)
            _iDone = 0
            Show()
            UpdateProgress(0, "Exporting " & total & " topics to Word")
        End Sub

        Public Sub ReportTopic(text As String)
            _iDone = Math.Min(_iDone + 1, _iTotal)
            UpdateProgress(100 * _iDone \ _iTotal, text)
        End Sub

        Public Sub CompleteExport(path As String)
            UpdateProgress(100, "Saved to " & path)
            Hide()
        End Sub

    End Class
End Namespace
