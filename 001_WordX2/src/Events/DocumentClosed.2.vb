Imports System.Runtime.InteropServices.Marshal

Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop

Namespace Events
''' <summary>
''' Turns the WordX tools off whenever any document closes.
''' </summary>
Module DocumentClosed

    Private WithEvents _eventDocumentClosed As Mindjet.MindManager.Interop.Event

    Friend Sub EventDocumentClosedInit()
        Try
            Dim eventID As Integer = MmEvent.mmEventDocumentClosed
            ' If this fails the error is ignored, and the menu is not reset on close.
            _eventDocumentClosed = WordX2.Connect.WordXMm.Events.AddDocumentEvent(eventID, True, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub EventDocumentClosed_Fire(ByVal eventFlag As Integer, _
    ByVal time As Mindjet.MindManager.Interop.MmEventTime, ByVal pSource As Object, _
    ByRef pExtra As Object) Handles _eventDocumentClosed.Fire
        ' Runs for every closed map, WordX or not. Activation and selection of a WordX map decide
        ' the menu state again.
        Try
            WordX2.Modules.M_WordX2Main.s_WordXMenuIsInActive()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns Nothing when the source is Nothing or not a Document.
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

    Friend Sub EventDocumentClosedDeInit()
        p_DestroyEvent(_eventDocumentClosed)
    End Sub

    ' small sub, to destroy all Events
    Private Sub p_DestroyEvent(ByRef mEvent As Mindjet.MindManager.Interop.Event)
        ' Disable before clearing, so no Fire arrives after DeInit. Repeated calls do nothing.
        If Not mEvent Is Nothing Then
            mEvent.Enabled = False
            mEvent = Nothing
        End If
    End Sub

End Module
End Namespace
