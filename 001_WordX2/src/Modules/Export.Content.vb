Imports Microsoft.Office.Interop

Namespace Modules
Partial Module Export

    Public Sub Export_Topic_Text(ByRef topic As Mindjet.MindManager.Interop.Topic, ByVal wordStyleName As String, ByVal pNumber As Short,
                                 Optional ByVal includeTopicImage As Boolean = False, Optional ByVal overrideWordStyle As Boolean = False)
        Throw New NotImplementedException()
    End Sub

    Public Sub Export_Tasks(ByRef topic As Mindjet.MindManager.Interop.Topic, ByVal resourceList As String, ByVal sDateX As String, ByVal dDateX As String,
                            ByVal sDate As DateTime, ByVal dDate As DateTime, ByVal dValue As String, ByVal dType As String, ByVal eValue As String,
                            ByVal eType As String, ByVal wPriority As String, ByVal tpriority As Mindjet.MindManager.Interop.MmTaskPriority,
                            ByVal iPriorityImagePath As String, ByVal itCompleteImagePath As String, ByVal tComplete As Integer,
                            ByVal oTableStyleName As String, ByVal pNumber As Short)
        Throw New NotImplementedException()
    End Sub

    Public Sub Export_Topic_Properties(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Throw New NotImplementedException()
    End Sub

    Public Sub Export_Spreadsheets(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short,
                                   ByVal includeRowHeaders As Boolean, ByVal includeColumnHeaders As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub Export_ReviewComments(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Throw New NotImplementedException()
    End Sub

    Public Sub Export_Topic_Relationships(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Throw New NotImplementedException()
    End Sub

    Public Sub Export_Hyperlinks(ByRef topic As Mindjet.MindManager.Interop.Topic, ByRef oTableStyleName As String, ByRef pNumber As Short)
        Throw New NotImplementedException()
    End Sub

End Module
End Namespace
