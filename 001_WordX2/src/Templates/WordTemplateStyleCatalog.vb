' Holds style names read from a Word template: ten heading style names indexed by topic level,
' plus topic and table style strings. The one-argument Load calls another Load overload, passing
' Nothing as the second argument. ReportProgress and ReleaseComObject are shared helpers for that
' loading.
Namespace Templates
Partial Friend NotInheritable Class WordTemplateStyleCatalog
    Private ReadOnly _headingStyleNames As String() = New String(9) {}
    Friend Property TopicStyleNames() As String
    Friend Property TableStyleNames() As String

    ''' <summary>
    ''' The level is clamped to the range 0 to 9 before indexing, so -2 reads slot 0 and 12 reads
    ''' slot 9. A slot that has not been set returns Nothing.
    ''' </summary>
    Friend Function GetTopicStyleName(topicLevel As Integer) As String
        Dim safeTopicLevel = topicLevel
        If safeTopicLevel < 0 Then
            safeTopicLevel = 0
        ElseIf safeTopicLevel > 9 Then
            safeTopicLevel = 9
        End If

        Return _headingStyleNames(safeTopicLevel)
    End Function

    Friend Shared Function Load(templatePath As String) As WordTemplateStyleCatalog
        Return Load(templatePath, Nothing)
    End Function

    Private Shared Sub ReportProgress(progressCallback As Action(Of Integer, String),
                                      percentage As Integer, message As String)
        If progressCallback IsNot Nothing Then
            progressCallback(percentage, message)
        End If
    End Sub

    ''' <summary>
    ''' Errors from FinalReleaseComObject are swallowed so that cleanup never interrupts the caller.
    ''' Values that are Nothing or are not COM objects are ignored.
    ''' </summary>
    Private Shared Sub ReleaseComObject(value As Object)
        If value IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(value) Then
            Try
                Runtime.InteropServices.Marshal.FinalReleaseComObject(value)
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
End Namespace
