' Keeps the WordX menu in step with the current selection. For a WordX map with a non-Nothing
' primary object and exactly one selected object, a topic goes to sub_checkWordXDocument and any
' other object type deactivates the menu. A document that is not a WordX map also deactivates the
' menu. Several selected objects leave the menu as it was. Registration and teardown follow the
' same pattern as the other event modules and use Connect.WordXMm.
Option Strict On
Option Explicit On
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop
Imports WordX2.Modules
Namespace Events
Module SelectionChanged
    Private WithEvents _eventTopicSelectionChanged As Mindjet.MindManager.Interop.Event

    Friend Sub TopicSelectionChangedEventInit()
        Try
            Dim fEventFlags As Integer
            fEventFlags = MmEvent.mmEventSelectionChanged
            _eventTopicSelectionChanged = Connect.WordXMm.Events.AddDocumentEvent(fEventFlags, False, True, Nothing)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub EventSelectionChanged_Fire(ByVal eventFlag As Integer, ByVal time As Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) Handles _eventTopicSelectionChanged.Fire
        Dim oDocument As Mindjet.MindManager.Interop.Document

        oDocument = f_ObjectToDocument(pSource)
        Try
            If Not oDocument Is Nothing Then
                If (M_Functions.f_MapIsWordX(oDocument) = True) Then
                    ' Both conditions are evaluated. For example, with two topics selected Count
                    ' is 2, nothing is called and the menu keeps its previous state.
                    If oDocument.Selection.PrimaryObject IsNot Nothing And oDocument.Selection.Count = 1 Then

                        ' Only a topic is passed on for checking, while every other primary object
                        ' type switches the menu off.
                        If (oDocument.Selection.PrimaryObject.Type = MmDocumentObjectType.mmDocumentObjectTypeTopic) Then
                            M_WordX2Main.sub_checkWordXDocument(oDocument)
                        Else
                            M_WordX2Main.s_WordXMenuIsInActive()
                        End If
                    End If
                Else
                    ' Selecting inside a map that is not a WordX map deactivates the menu.
                    M_WordX2Main.s_WordXMenuIsInActive()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Clears the local COM document reference on every path, including after an error has been
        ' shown.
        oDocument = Nothing
    End Sub
    ''' <summary>
    ''' Same conversion as in the other event modules: Nothing in, or a failed cast, gives Nothing.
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
    Friend Sub TopicSelectionChangedEventDeInit()
        ' Disables and clears the field through ByRef, so repeated teardown is harmless.
        p_DestroyEvent(_eventTopicSelectionChanged)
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
