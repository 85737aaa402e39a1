Option Explicit On
Option Strict On
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop
Namespace Events
Module DocumentOpened
    Private WithEvents _eventDocumentOpened As Mindjet.MindManager.Interop.Event

    Friend Sub EventDocumentOpenedInit()
        Try
            Dim fEventFlags As Integer
            fEventFlags = MmEvent.mmEventDocumentOpened
            ' A registration failure is swallowed. The field stays Nothing, and
            ' EventDocumentOpenedDeInit then does nothing.
            _eventDocumentOpened = Connect.WordXMm.Events.AddDocumentEvent(fEventFlags, True, False, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The handler is empty, so while this event is registered it has no effect.
    ''' </summary>
    Private Sub EventDocumentOpened_Fire(ByVal eventFlag As Integer, ByVal time As Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) Handles _eventDocumentOpened.Fire
    End Sub
    ''' <summary>
    ''' This returns Nothing for a null object or one that is not a Document, instead of throwing.
    ''' </summary>
    Friend Function f_ObjectToDocument(ByRef oObject As Object) As Mindjet.MindManager.Interop.Document
        Dim oDocument As Mindjet.MindManager.Interop.Document = Nothing
        If Not (oObject Is Nothing) Then
            Try
                oDocument = CType(oObject, Mindjet.MindManager.Interop.Document)
            Catch ex As Exception
                oDocument = Nothing
            End Try
        End If
        Return oDocument
    End Function
#Region "DeInit"
    '-----------------------------------------------------------------------------------
    Friend Sub EventDocumentOpenedDeInit()
        p_DestroyEvent(_eventDocumentOpened)
    End Sub
    ''' <summary>
    ''' Because mEvent is ByRef, the caller's WithEvents field is cleared on return. Clearing it
    ''' detaches the Handles clause from the event.
    ''' </summary>
    Private Sub p_DestroyEvent(ByRef mEvent As Mindjet.MindManager.Interop.Event)
        If mEvent IsNot Nothing Then

            mEvent.Enabled = False
            ''???Here is the trick. I am setting the enable flag to false
            '' and then skip the FireEvent call at the beginning of the event
            '' handler. That way, it will take way less time to destroy the event
            '' because no processing occurs after that point.

            mEvent = Nothing
        End If
    End Sub
#End Region

End Module
End Namespace
