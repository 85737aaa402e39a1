Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop

Namespace Events
''' <summary>
''' Holds the topic-modified subscription for the whole add-in session.
''' </summary>
Module E_TopicModified
    Private WithEvents _eventTopicModified As Mindjet.MindManager.Interop.Event

    Friend Sub EventTopicModifiedInit()
        Try
            Dim eventID As Integer = MmEvent.mmEventTopicModified
            ' A failure here is ignored and leaves the field Nothing. EventTopicModifedDeInit
            ' copes with that.
            _eventTopicModified = WordX2.Connect.WordXMm.Events.AddDocumentEvent(eventID, False, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub e_TopicModified_Fire(ByVal eventFlag As Integer, ByVal time As Mindjet.MindManager.Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) Handles _eventTopicModified.Fire
    End Sub

    ''' <summary>
    ''' Returns Nothing when the object is Nothing or is not a Topic. It never throws.
    ''' </summary>
    Friend Function f_ObjectToTopic(ByRef oObject As Object) As Mindjet.MindManager.Interop.Topic
        Dim oResult As Mindjet.MindManager.Interop.Topic = Nothing
        ' get document
        If Not oObject Is Nothing Then
            Try
                oResult = CType(oObject, Mindjet.MindManager.Interop.Topic)
            Catch ex As Exception
                oResult = Nothing
                ' don't react, even if there is no document assigned
            End Try
        End If
        Return oResult
    End Function

    Friend Sub EventTopicModifedDeInit()
        p_DestroyEvent(_eventTopicModified)
    End Sub

    ' small sub, to destroy all Events
    Private Sub p_DestroyEvent(ByRef mEvent As Mindjet.MindManager.Interop.Event)
        ' Disable first so the host stops firing this handler. Clearing the ByRef field makes a
        ' second DeInit do nothing.
        If Not mEvent Is Nothing Then
            mEvent.Enabled = False
            mEvent = Nothing
        End If
    End Sub
End Module
End Namespace
