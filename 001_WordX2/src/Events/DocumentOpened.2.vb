Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop

Namespace Events
''' <summary>
''' Holds the document-opened subscription and its teardown.
''' </summary>
Module DocumentOpened

    Private WithEvents _eventDocumentOpened As Mindjet.MindManager.Interop.Event

    Friend Sub EventDocumentOpenedInit()
        Try
            Dim eventID As Integer = MmEvent.mmEventDocumentOpened
            ' Any failure is swallowed and leaves the field Nothing, which DeInit accepts.
            _eventDocumentOpened = WordX2.Connect.WordXMm.Events.AddDocumentEvent(eventID, True, False, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub EventDocumentOpened_Fire(ByVal eventFlag As Integer, _
        ByVal time As Mindjet.MindManager.Interop.MmEventTime, ByVal pSource As Object, _
        ByRef pExtra As Object) Handles _eventDocumentOpened.Fire
    End Sub
    ''' <summary>
    ''' Returns Nothing for a Nothing or non-Document source. A failed cast is caught here.
    ''' </summary>
    Friend Function f_ObjectToDocument(ByRef oObject As Object) As Mindjet.MindManager.Interop.Document
        Dim oResult As Mindjet.MindManager.Interop.Document = Nothing
        ' get document
        If Not oObject Is Nothing Then
            Try
                oResult = CType(oObject, Mindjet.MindManager.Interop.Document)
            Catch ex As Exception
                oResult = Nothing
                ' don't react, even if there is no document assigned
            End Try
        End If
        Return oResult
    End Function

    ''' <summary>
    ''' Safe to call even when EventDocumentOpenedInit failed.
    ''' </summary>
    Friend Sub EventDocumentOpenedDeInit()
        p_DestroyEvent(_eventDocumentOpened)
    End Sub

    ' small sub, to destroy all Events
    Private Sub p_DestroyEvent(ByRef mEvent As Mindjet.MindManager.Interop.Event)
        ' Disabling before clearing stops the host calling the handler again.
        If Not mEvent Is Nothing Then
            mEvent.Enabled = False
            mEvent = Nothing
        End If
    End Sub


End Module
End Namespace
