Imports Microsoft.VisualBasic
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop
Imports WordX2.Modules

Namespace Events
''' <summary>
''' Switches the WordX tools on or off as the selection moves.
''' </summary>
Module SelectionChanged


    Private WithEvents _eventTopicSelectionChanged As Mindjet.MindManager.Interop.Event

    ''' <summary>
    ''' If this fails the error is ignored, and selection changes no longer update the menu.
    ''' </summary>
    Friend Sub TopicSelectionChangedEvenitInit()

        Try
            Dim eventID As Integer = MmEvent.mmEventSelectionChanged
            _eventTopicSelectionChanged = WordX2.Connect.WordXMm.Events.AddDocumentEvent(eventID, False, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub EventSelectionChanged_Fire(ByVal eventFlag As Integer, ByVal time As Mindjet.MindManager.Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) Handles _eventTopicSelectionChanged.Fire
        ' f_ObjectToDocument catches cast failures, so this stays outside the Try.
        Dim oDoc As Mindjet.MindManager.Interop.Document = f_ObjectToDocument(pSource)
        Try
            If Not oDoc Is Nothing Then
                If M_Functions.f_MapIsWordX(oDoc) = True Then


                    ' And does not short-circuit, so Count is read even when PrimaryObject is
                    ' Nothing. An empty or multiple selection leaves the menu unchanged.
                    If Not oDoc.Selection.PrimaryObject Is Nothing And oDoc.Selection.Count = 1 Then
                        ' A single selected topic is checked further. Any other single object
                        ' turns the menu off.
                        If oDoc.Selection.PrimaryObject.Type = Interop.MmDocumentObjectType.mmDocumentObjectTypeTopic Then
                            M_WordX2Main.sub_checkWordXDocument(oDoc)
                        Else
                            M_WordX2Main.s_WordXMenuIsInActive()
                        End If
                    End If

                Else

                    ' Selecting in a non-WordX map always turns the menu off.
                    M_WordX2Main.s_WordXMenuIsInActive()

                End If
            End If

        Catch ex As Exception
            ' Errors are shown to the user instead of reaching the host.
            MsgBox(ex.Message)
        End Try
        oDoc = Nothing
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

    Friend Sub TopicSelectionChangedEventDeInit()
        p_DestroyEvent(_eventTopicSelectionChanged)
    End Sub

    ' small sub, to destroy all Events
    Private Sub p_DestroyEvent(ByRef mEvent As Mindjet.MindManager.Interop.Event)
        ' Disable before clearing. A field already Nothing is skipped.
        If Not mEvent Is Nothing Then
            mEvent.Enabled = False
            mEvent = Nothing
        End If
    End Sub
End Module
End Namespace
