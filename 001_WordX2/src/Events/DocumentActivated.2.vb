Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop

Namespace Events
''' <summary>
''' Reacts when a map becomes the active document.
''' </summary>
Module DocumentActivated

    Private WithEvents _documentActivatedEvent As Mindjet.MindManager.Interop.Event

    Friend Sub DocumentActivatedEventInit()

        Try
            Dim eventID As Integer = MmEvent.mmEventDocumentActivated
            ' If this fails the error is ignored, and activation is simply not followed.
            _documentActivatedEvent = WordX2.Connect.WordXMm.Events.AddDocumentEvent(eventID, False, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub DocumentActivatedEvent_Fire(ByVal eventFlag As Integer, _
        ByVal time As Mindjet.MindManager.Interop.MmEventTime, ByVal pSource As Object, _
        ByRef pExtra As Object) Handles _documentActivatedEvent.Fire
        ' f_ObjectToDocument catches its own cast failure, so this line needs no Try.
        Dim oDoc As Mindjet.MindManager.Interop.Document = f_ObjectToDocument(pSource)

        Try
            ' only activate if a document is activated.
            ' if the document is null, it is closing, this is handled in DocumentClosed
            If oDoc IsNot Nothing Then
                ' activate only if there is a WordX Document active

                If WordX2.Modules.M_Functions.f_MapIsWordX(oDoc) = True Then
                    ' Only WordX maps get their style boxes refreshed, their central topic
                    ' selected and WordX icons shown.
                    WordX2.Modules.M_WordX2Main.s_RefreshStyleComboBoxes()

                    oDoc.CentralTopic.SelectOnly()
                    WordX2.Modules.M_WordX2Main.s_ShowWordX2Icons()

                End If
            End If
        Catch ex As Exception
            ' Errors are shown to the user and not passed back into the host.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for a Nothing or non-Document source instead of throwing.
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

    Friend Sub DocumentActivatedEventDeInit()
        p_DestroyEvent(_documentActivatedEvent)
    End Sub

    ' small sub, to destroy all Events
    Private Sub p_DestroyEvent(ByRef mEvent As Mindjet.MindManager.Interop.Event)
        ' Disabling before clearing stops further Fire calls. A field already Nothing is left
        ' alone.
        If Not mEvent Is Nothing Then
            mEvent.Enabled = False
            mEvent = Nothing
        End If
    End Sub

End Module
End Namespace
