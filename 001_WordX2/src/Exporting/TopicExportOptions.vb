' Reads a topic's Word-export switch and formatting from its WordX attribute namespace into one
' object that export code consults for each topic. A topic without that namespace gets a plain
' result: export disabled, empty style names, indent 0 and no body-skip or section flags. With
' includeFormatting False, only the export switch is read, and the formatting values keep those
' defaults.
Imports Mindjet.MindManager.Interop

Namespace Exporting
Friend NotInheritable Class TopicExportOptions

    Friend Property HasWordXAttributes As Boolean
    Friend Property IsExportEnabled As Boolean
    Friend Property WordStyleName As String
    Friend Property TableStyleName As String
    Friend Property Indent As Integer
    Friend Property SkipTopicBody As Boolean
    Friend Property StartsNewSection As Boolean

    Friend ReadOnly Property HasWordStyle As Boolean
        Get
            Return Not String.IsNullOrEmpty(WordStyleName)
        End Get
    End Property

    Private Sub New()
    End Sub

    Friend Shared Function FromTopic(ByVal topic As Topic, Optional ByVal includeFormatting As Boolean = True) As TopicExportOptions
        If topic Is Nothing Then Throw New ArgumentNullException("topic")

        ' Style names start as empty strings rather than Nothing, so HasWordStyle and callers see
        ' empty text even on the early return below.
        Dim options As New TopicExportOptions With {.WordStyleName = String.Empty, .TableStyleName = String.Empty, .Indent = 0}

        If topic.HasAttributesNamespace(Modules.WordXAttributes.NamespaceUri) = False Then
            Return options
        End If

        options.HasWordXAttributes = True

        options.IsExportEnabled = (GetAttributeValue(topic, "attrWordExportValue") = "1")
        If includeFormatting = True Then
            options.WordStyleName = GetAttributeValue(topic, "attrWordStyleName")
            options.TableStyleName = GetAttributeValue(topic, "attrTableStyleName")
            ' Only the central topic can skip its body, and only when its title-page attribute is
            ' "1". On any other topic that attribute is ignored.
            options.SkipTopicBody = (topic.IsCentralTopic = True AndAlso GetAttributeValue(topic, "attrTitlePage") = "1")
            options.StartsNewSection = (GetAttributeValue(topic, "attrPageBreak") = "1")

            ' Indent is read only when the topic both has a Word style and is enabled for export.
            ' Otherwise it stays 0.
            If (options.HasWordStyle = True AndAlso options.IsExportEnabled = True) Then
                options.Indent = ParseIndent(GetAttributeValue(topic, "attrWordIndentValue"))
            End If
        End If

        Return options
    End Function

    Private Shared Function GetAttributeValue(topic As Topic, attributeName As String) As String
        Return topic.Attributes(Modules.WordXAttributes.NamespaceUri).GetAttributeValue(attributeName)
    End Function

    Private Shared Function ParseIndent(value As String) As Integer
        ' "None", an empty value and "0" all mean no indent. Anything else goes through CInt, so
        ' "3" gives 3 and non-numeric text raises an exception.
        If value = "None" OrElse value = "" OrElse value = "0" Then
            Return 0
        End If
        Return CInt(value)
    End Function

End Class
End Namespace
