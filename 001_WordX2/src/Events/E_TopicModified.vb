Option Strict On
Option Explicit On
Imports Mindjet.MindManager.Interop
Imports Mindjet.MindManager
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Syncfusion.Windows.Shared
Imports System.Windows.Forms
Imports WordX2.Modules

Namespace Events
Module E_TopicModified
    Private WithEvents topicModifiedEvent As Mindjet.MindManager.Interop.Event

    Friend Sub EventTopicModifiedInit()
        Dim fEventFlags As Integer
        Try
            fEventFlags = MmEvent.mmEventTopicModified
            ' A registration failure is swallowed. The field stays Nothing and
            ' EventTopicModifiedDeInit then has nothing to disable.
            topicModifiedEvent = Connect.WordXMm.Events.AddDocumentEvent(fEventFlags, False, True, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The handler is empty, so while this event is registered it has no effect.
    ''' </summary>
    Private Sub e_TopicModified_Fire(ByVal eventFlag As Integer, ByVal time As Interop.MmEventTime, ByVal pSource As Object, ByRef pExtra As Object) Handles topicModifiedEvent.Fire
    End Sub


    ''' <summary>
    ''' This returns Nothing for a null object or one that is not a Topic, instead of throwing.
    ''' </summary>
    Friend Function f_ObjectToTopic(ByRef oObject As Object) As Mindjet.MindManager.Interop.Topic
        Dim oTopic As Mindjet.MindManager.Interop.Topic = Nothing
        If Not (oObject Is Nothing) Then
            Try
                oTopic = CType(oObject, Mindjet.MindManager.Interop.Topic)
            Catch ex As Exception
                oTopic = Nothing
            End Try
        End If
        Return oTopic
    End Function
    '-----------------------------------------------------------------------------------    
    Friend Sub EventTopicModifiedDeInit()
        p_DestroyEvent(topicModifiedEvent)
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

End Module
End Namespace
