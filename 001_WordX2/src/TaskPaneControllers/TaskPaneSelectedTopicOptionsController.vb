' Writes a per-topic export option as a "1" or "0" attribute on each selected topic, in the WordX
' attribute namespace. TryApply first maps the tag to an attribute name and returns False for an
' unknown tag. A known tag returns True even when nothing is written.
Imports Mindjet.MindManager.Interop

Namespace TaskPaneControllers
Friend NotInheritable Class TaskPaneSelectedTopicOptionsController
    Friend Function TryApply(selection As Selection, optionTag As String,
                             isChecked As Boolean) As Boolean
        Dim attributeName As String
        Select Case optionTag
            Case "Include"
                attributeName = "attrWordExportValue"
            Case "NewPage"
                attributeName = "attrPageBreak"
            Case "Notes"
                attributeName = "attrTopicNotes"
            Case "TaskInformation"
                attributeName = "attrTaskInfo"
            Case "Image"
                attributeName = "attrTopicImage"
            Case "Hyperlinks"
                attributeName = "attrHyperlinks"
            Case "Attachments"
                attributeName = "attrAttachments"
            Case "Relationships"
                attributeName = "attrRelationships"
            Case "Properties"
                attributeName = "attrCustomProperties"
            Case "Spreadsheet"
                attributeName = "attrSpreadSheets"
            Case "RowHeaders"
                attributeName = "attrRowHeaders"
            Case "ColumnHeaders"
                attributeName = "attrColumnHeaders"
            Case "CallOut"
                attributeName = "attrCallOuts"
            Case "ReviewComments"
                attributeName = "attrReviewComments"
            Case "StandardIcons"
                attributeName = "attrStandardIcons"
            Case "TaskIcons"
                attributeName = "attrTaskIcons"
            Case Else
                Return False
        End Select

        ' A known tag with no selection still counts as handled and returns True. This differs
        ' from the map controller, which returns False when the document is missing.
        If selection Is Nothing Then
            Return True
        End If

        Dim attributeValue As String = "0"
        If isChecked Then
            attributeValue = "1"
        End If

        ' Topics that lack the WordX namespace are skipped rather than given one, so only topics
        ' that already carry WordX attributes change. For example, selecting three topics of which
        ' one lacks the namespace updates two of them.
        For Each selectedTopic As Topic In selection
            If selectedTopic.HasAttributesNamespace(
                Modules.WordXAttributes.NamespaceUri) Then
                selectedTopic(Modules.WordXAttributes.NamespaceUri).
                    SetAttributeValue(attributeName, attributeValue)
            End If
        Next

        Return True
    End Function
End Class
End Namespace
