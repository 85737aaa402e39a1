Imports WordX2.Diagnostics
Imports Mindjet.MindManager.Interop

Namespace Exporting
Friend NotInheritable Class TopicCollector

    Private _context As ExportContext

    ''' <summary>
    ''' Walks the map with the host's TopicFinder, which raises TopicFound for every topic in map
    ''' order, so the collected lists keep that order.
    ''' </summary>
    Friend Sub Collect(context As ExportContext)
        _context = context
        context.Finder = New TopicFinder
        AddHandler context.Finder.TopicFound, AddressOf OnTopicFound
        Try
            context.Finder.Find(context.MindManagerDocument)
        Finally
            RemoveHandler context.Finder.TopicFound, AddressOf OnTopicFound
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only topics with WordX attributes and export enabled, floating ones in their own list.
    ''' Errors are logged and shown here, not rethrown.
    ''' </summary>
    Private Sub OnTopicFound(topic As Topic)
        Try
            Dim options As TopicExportOptions = TopicExportOptions.FromTopic(topic, False)

            If options.HasWordXAttributes AndAlso options.IsExportEnabled Then
                If topic.IsFloatingTopic Then
                    _context.FloatingTopics.Add(topic)
                Else
                    _context.Topics.Add(topic)
                End If
            End If
        Catch ex As Exception
            DiagnosticLogger.LogError("A topic could not be evaluated during collection.", ex)
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
End Namespace
