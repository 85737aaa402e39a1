' Stores a map-level export option as a "1" or "0" attribute on the document's central topic, in
' the WordX attribute namespace. TryApply returns False for a missing document or an unknown tag,
' and True once the attribute has been written.
Imports Mindjet.MindManager.Interop

Namespace TaskPaneControllers
Friend NotInheritable Class TaskPaneMapOptionsController
    Friend Function TryApply(document As Document, optionTag As String,
                             isChecked As Boolean) As Boolean
        If document Is Nothing Then
            Return False
        End If

        Dim attributeName As String
        Select Case optionTag
            Case "DocumentTitle"
                attributeName = "attrTitlePage"
            Case "TableOfContents"
                attributeName = "attrTOC"
            Case "MapImage"
                attributeName = "attrMapImage"
            Case "MapOveridesWordStyle"
                attributeName = "attrMapOveridesWordStyle"
            Case "FloatingTopicAppendix"
                attributeName = "attrMapFloatingTopicAppendix"
            Case Else
                Return False
        End Select

        ' A checked box gives "1" and an unchecked one gives "0". For example, MapImage checked
        ' sets attrMapImage to "1".
        Dim attributeValue As String = "0"
        If isChecked Then
            attributeValue = "1"
        End If

        document.CentralTopic(Modules.WordXAttributes.NamespaceUri).
            SetAttributeValue(attributeName, attributeValue)

        Return True
    End Function
End Class
End Namespace
