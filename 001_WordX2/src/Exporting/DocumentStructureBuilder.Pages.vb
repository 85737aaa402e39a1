Imports Microsoft.Office.Interop

Namespace Exporting
Partial Friend NotInheritable Class DocumentStructureBuilder

    Private Shared Sub AddTitlePage(context As ExportContext)
        Throw New NotImplementedException()
    End Sub

    Private Shared Sub AddFloatingTopicAppendix(context As ExportContext, exportTopic As TopicExporter)
        Throw New NotImplementedException()
    End Sub

End Class
End Namespace
