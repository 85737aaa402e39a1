Option Explicit On
Option Strict On
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop
Imports WordX2.Modules
Namespace Events
Module DocumentClosed
    Private WithEvents _eventDocumentClosed As Mindjet.MindManager.Interop.Event

    Friend Sub EventDocumentClosedInit()

        Try
            Dim fEventFlags As Integer
            fEventFlags = MmEvent.mmEventDocumentClosed
  
            ' A registration failure is swallowed. The field stays Nothing, and
            ' EventDocumentClosedDeInit then does nothing.
            _eventDocumentClosed = Connect.WordXMm.Events.AddDocumentEvent(fEventFlags, True, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' pSource is not inspected, so the menu is made inactive whenever any document closes.
    ''' Exceptions are swallowed so they never reach the host.
    ''' </summary>
    Private Sub EventDocumentClosed_Fire(ByVal eventFlag As Integer, ByVal time As Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) Handles _eventDocumentClosed.Fire

        '
        ' now do the stuff that needs to be done
        '
        Try

            M_WordX2Main.s_WordXMenuIsInActive()

        Catch ex As Exception

        End Try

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
    Friend Sub EventDocumentClosedDeInit()
        p_DestroyEvent(_eventDocumentClosed)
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
