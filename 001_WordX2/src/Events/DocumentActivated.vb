' Reacts when MindManager activates a document that is a WordX map by refreshing the style combo
' boxes, selecting only the central topic and showing the WordX icons. DocumentActivatedEventInit
' registers through Connect.WordXMm, so it has to run after that shared reference is set.
' DocumentActivatedEventDeInit disables the event and drops the field. If registration fails, the
' exception is swallowed, the field stays Nothing and the handler is not called.
Option Explicit On
Option Strict On
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop
Imports WordX2.Modules
Namespace Events
Module DocumentActivated
    Private WithEvents _documentActivatedEvent As Mindjet.MindManager.Interop.Event
    Friend Sub DocumentActivatedEventInit()
        Try
            Dim fEventFlags As Integer
            fEventFlags = MmEvent.mmEventDocumentActivated
            _documentActivatedEvent = Connect.WordXMm.Events.AddDocumentEvent(fEventFlags, False, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DocumentActivatedEvent_Fire(ByVal eventFlag As Integer, ByVal time As Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) _
    Handles _documentActivatedEvent.Fire
        Dim oDocument As Mindjet.MindManager.Interop.Document
        ' The conversion sits outside the Try, but f_ObjectToDocument catches its own cast
        ' failures and returns Nothing, so a non-document source just skips the work.
        oDocument = f_ObjectToDocument(pSource)
        Try
            If Not oDocument Is Nothing Then
                If (M_Functions.f_MapIsWordX(oDocument) = True) Then

                    M_WordX2Main.s_RefreshStyleComboBoxes()
                    ' The combo boxes are refreshed first, then the selection is reduced to the
                    ' central topic before the icons are shown.
                    oDocument.CentralTopic.SelectOnly()
                    M_WordX2Main.s_ShowWordX2Icons()


                End If

            End If

        Catch ex As Exception
            ' Errors are reported to the user here rather than propagated back into the host's
            ' event call.
            MsgBox(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Returns Nothing both for a Nothing source and for an object that is not a Document. The
    ''' ByRef argument is never reassigned.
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
    Friend Sub DocumentActivatedEventDeInit()
        ' The field is passed ByRef, so it is cleared and a second DeInit call finds Nothing and
        ' does nothing.
        p_DestroyEvent(_documentActivatedEvent)
    End Sub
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
