' Decides which parts of a mind-map topic go into the Word export. FromTopic takes every switch
' either from the export settings' defaults or, when defaults are off, from the topic's attributes
' in the WordX attribute namespace, so one topic's choices never mix with the defaults. An
' attribute counts as on only when its text is exactly "1". Callouts and the Word-style override
' are read differently from the rest: callouts fall back from one attribute name to another, and
' the style override comes from the central topic.
Imports Mindjet.MindManager.Interop

Namespace Exporting
''' <summary>
''' Instances come only from FromTopic because the constructor is private, but the setters stay open
''' to code in the same assembly, so a built instance can still be adjusted.
''' </summary>
Friend NotInheritable Class TopicContentOptions

    Friend Property IncludeNotes As Boolean
    Friend Property IncludeTopicImage As Boolean
    Friend Property IncludeCallouts As Boolean
    Friend Property IncludeTaskInformation As Boolean
    Friend Property IncludeCustomProperties As Boolean
    Friend Property IncludeSpreadsheet As Boolean
    Friend Property IncludeReviewComments As Boolean
    Friend Property IncludeRelationships As Boolean
    Friend Property IncludeHyperlinks As Boolean
    Friend Property IncludeAttachments As Boolean
    Friend Property IncludeTaskIcons As Boolean
    Friend Property IncludeStandardIcons As Boolean
    Friend Property IncludeRowHeaders As Boolean
    Friend Property IncludeColumnHeaders As Boolean
    Friend Property OverrideWordStyle As Boolean

    Private Sub New()
    End Sub

    Friend Shared Function FromTopic(context As ExportContext, topic As Topic) As TopicContentOptions
        If context Is Nothing Then Throw New ArgumentNullException("context")
        If topic Is Nothing Then Throw New ArgumentNullException("topic")

        Dim options As New TopicContentOptions
        ' When defaults are on, the topic's attributes are never read, so a topic carrying its own
        ' settings still exports with the map-wide defaults.
        If context.Settings.UseDefaultExportOptions = True Then
            options.IncludeNotes = context.Settings.IncludeNotesByDefault
            options.IncludeTopicImage = context.Settings.IncludeTopicImagesByDefault
            options.IncludeCallouts = context.Settings.IncludeCalloutsByDefault
            options.IncludeTaskInformation = context.Settings.IncludeTaskInformationByDefault
            options.IncludeCustomProperties = context.Settings.IncludeCustomPropertiesByDefault
            options.IncludeSpreadsheet = context.Settings.IncludeSpreadsheetsByDefault
            options.IncludeReviewComments = context.Settings.IncludeReviewCommentsByDefault
            options.IncludeRelationships = context.Settings.IncludeRelationshipsByDefault
            options.IncludeHyperlinks = context.Settings.IncludeHyperlinksByDefault
            options.IncludeAttachments = context.Settings.IncludeAttachmentsByDefault
            options.IncludeTaskIcons = context.Settings.IncludeTaskIconsByDefault
            options.IncludeStandardIcons = context.Settings.IncludeStandardIconsByDefault
            options.IncludeRowHeaders = context.Settings.IncludeRowHeadersByDefault
            options.IncludeColumnHeaders = context.Settings.IncludeColumnHeadersByDefault
            options.OverrideWordStyle = context.Settings.OverrideWordStyleByDefault
        Else
            options.IncludeNotes = GetTopicOption(topic, "attrTopicNotes")
            options.IncludeTopicImage = GetTopicOption(topic, "attrTopicImage")
            options.IncludeCallouts = GetCalloutOption(topic)
            options.IncludeTaskInformation = GetTopicOption(topic, "attrTaskInfo")
            options.IncludeCustomProperties = GetTopicOption(topic, "attrCustomProperties")
            options.IncludeSpreadsheet = GetTopicOption(topic, "attrSpreadSheets")
            options.IncludeReviewComments = GetTopicOption(topic, "attrReviewComments")
            options.IncludeRelationships = GetTopicOption(topic, "attrRelationships")
            options.IncludeHyperlinks = GetTopicOption(topic, "attrHyperlinks")
            options.IncludeAttachments = GetTopicOption(topic, "attrAttachments")
            options.IncludeTaskIcons = GetTopicOption(topic, "attrTaskIcons")
            options.IncludeStandardIcons = GetTopicOption(topic, "attrStandardIcons")
            options.IncludeRowHeaders = GetTopicOption(topic, "attrRowHeaders")
            options.IncludeColumnHeaders = GetTopicOption(topic, "attrColumnHeaders")
            ' The style override is a whole-map choice, so it is read from the central topic held
            ' by the context rather than from the topic being exported, and every topic in the map
            ' gets the same value.
            options.OverrideWordStyle = GetTopicOption(context.CentralTopic, "attrMapOveridesWordStyle")
        End If

        Return options
    End Function

    Private Shared Function GetTopicOption(ByVal topic As Topic, ByVal attributeName As String) As Boolean
        ' Only the exact text "1" yields True. "0", an empty value or any other text gives False.
        Return (topic.Attributes(Modules.WordXAttributes.NamespaceUri).GetAttributeValue(attributeName) = "1")
    End Function

    ''' <summary>
    ''' Prefers the attrCallOuts value and falls back to attrCallOut only when attrCallOuts is
    ''' empty. For example, attrCallOuts "" with attrCallOut "1" gives True, while attrCallOuts "0"
    ''' gives False without attrCallOut being read.
    ''' </summary>
    Private Shared Function GetCalloutOption(topic As Topic) As Boolean
        Dim includeCalloutsValue As String = topic.Attributes(Modules.WordXAttributes.NamespaceUri).GetAttributeValue("attrCallOuts")

        If includeCalloutsValue = "" Then
            Return GetTopicOption(topic, "attrCallOut")
        Else
            Return (includeCalloutsValue = "1")
        End If
    End Function

End Class
End Namespace
