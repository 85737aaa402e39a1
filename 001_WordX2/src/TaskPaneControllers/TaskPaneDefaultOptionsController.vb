' Maps a task pane checkbox tag to one default-export property of the WordXSettings instance
' passed in at construction. TryApply writes the checked state into the matching property and
' returns True. For an unknown tag it changes nothing and returns False. Apart from
' DefaultExportOptions, every tag here ends in D, which keeps them apart from the map and
' selected-topic tags handled by the other controllers.
Imports WordX2.Configuration

Namespace TaskPaneControllers
Friend NotInheritable Class TaskPaneDefaultOptionsController
    ''' <summary>
    ''' The caller's instance is held here, so every change made by TryApply is visible at once to
    ''' other code that holds the same settings object.
    ''' </summary>
    Private ReadOnly _settings As WordXSettings

    ''' <summary>
    ''' Rejecting Nothing here means TryApply can use _settings without checking it.
    ''' </summary>
    Friend Sub New(settings As WordXSettings)
        If settings Is Nothing Then
            Throw New ArgumentNullException("settings")
        End If

        _settings = settings
    End Sub

    ''' <summary>
    ''' For example, TryApply("NotesD", True) sets IncludeNotesByDefault to True and returns True,
    ''' while TryApply("Notes", True) returns False because that tag is not listed here.
    ''' </summary>
    Friend Function TryApply(optionTag As String, isChecked As Boolean) As Boolean
        Select Case optionTag
            Case "DefaultExportOptions"
                _settings.UseDefaultExportOptions = isChecked

            Case "DocumentTitleD"
                _settings.IncludeDocumentTitleByDefault = isChecked

            Case "TableOfContentsD"
                _settings.IncludeTableOfContentsByDefault = isChecked

            Case "MapImageD"
                _settings.IncludeMapImageByDefault = isChecked

            Case "NotesD"
                _settings.IncludeNotesByDefault = isChecked

            Case "TaskInformationD"
                _settings.IncludeTaskInformationByDefault = isChecked

            Case "ImageD"
                _settings.IncludeTopicImagesByDefault = isChecked

            Case "HyperlinksD"
                _settings.IncludeHyperlinksByDefault = isChecked

            Case "AttachmentsD"
                _settings.IncludeAttachmentsByDefault = isChecked

            Case "RelationshipsD"
                _settings.IncludeRelationshipsByDefault = isChecked

            Case "PropertiesD"
                _settings.IncludeCustomPropertiesByDefault = isChecked

            Case "SpreadsheetD"
                _settings.IncludeSpreadsheetsByDefault = isChecked

            Case "RowHeadersD"
                _settings.IncludeRowHeadersByDefault = isChecked

            Case "ColumnHeadersD"
                _settings.IncludeColumnHeadersByDefault = isChecked

            Case "CallOutsD"
                _settings.IncludeCalloutsByDefault = isChecked

            Case "MapStyleOverRideD"
                _settings.OverrideWordStyleByDefault = isChecked

            Case "FloatingTopicAppendixD"
                _settings.CreateFloatingTopicAppendixByDefault = isChecked

            Case "ReviewCommentsD"
                _settings.IncludeReviewCommentsByDefault = isChecked

            Case "StandardIconsD"
                _settings.IncludeStandardIconsByDefault = isChecked

            Case "TaskIconsD"
                _settings.IncludeTaskIconsByDefault = isChecked

            ' Unknown tags, including Nothing, end up here and leave the settings untouched; False
            ' tells the caller that the tag was not handled.
            Case Else
                Return False
        End Select

        Return True
    End Function
End Class
End Namespace
