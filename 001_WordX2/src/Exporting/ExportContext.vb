Imports System.Collections
Imports Mindjet.MindManager.Interop

Namespace Exporting
    ''' <summary>
    ''' Holds all data collected during initialization and information that has to be passed around the export process.
    ''' </summary>
    Friend NotInheritable Class ExportContext
#Region "Properties"
        ''' <summary>
        ''' The currently opened MindManager document (the source data).
        ''' </summary>
        Friend Property MindManagerDocument() As Mindjet.MindManager.Interop.Document

        ''' <summary>
        ''' The central topic of the mind map or a marked subtree.
        ''' </summary>
        Friend Property CentralTopic() As Mindjet.MindManager.Interop.Topic

        ''' <summary>
        ''' The path to the template used for the new document.
        ''' </summary>
        Friend Property TemplatePath() As String

        ''' <summary>
        ''' The path where we will save the new document.
        ''' </summary>
        Friend Property OutputPath() As String

        ''' <summary>
        ''' The folder where the MindManager document is located. If the document is not saved yet, this will be the default path to documents. We will need this for the preview and this is why we don't use the OutputPath.
        ''' </summary>
        Friend Property DocumentLocation() As String

        ''' <summary>
        ''' The reference to the Word application.
        ''' </summary>
        Friend Property WordApplication() As Microsoft.Office.Interop.Word.Application

        ''' <summary>
        ''' The reference to the document we create in Word.
        ''' </summary>
        Friend Property WordDocument() As Microsoft.Office.Interop.Word.Document

        ''' <summary>
        ''' This topic collection holds the topics that follow the central topic in their postions.
        ''' </summary>
        Friend Property Topics() As ArrayList 'ArrayList<Mindjet.MindManager.Interop.Topic>

        ''' <summary>
        ''' This topic collection holds the floating topics, that will be shown on the last page of the document.
        ''' </summary>
        Friend Property FloatingTopics() As ArrayList 'ArrayList<Mindjet.MindManager.Interop.Topic>

        ''' <summary>
        ''' The TopicFinder of MindManager is utilized to find floating topics.
        ''' </summary>
        Friend Property Finder() As Mindjet.MindManager.Interop.TopicFinder

        ''' <summary>
        ''' Indicates at least one image is used in the document.
        ''' </summary>
        Friend Property ImageUsed() As Boolean

        ''' <summary>
        ''' Indicates that at least one topic has been written to the Word document so far.
        ''' </summary>
        Friend Property HasExportedTopic() As Boolean

        ''' <summary>
        ''' Indicates cancellation has been requested.
        ''' </summary>
        Friend Property CancellationRequested() As Boolean

        ''' <summary>
        ''' The reference to the progress form so we can notify the user.
        ''' </summary>
        Friend Property ProgressForm() As WordX2.Forms.FrmExportProgress

        ''' <summary>
        ''' The settings used for the export process.
        ''' </summary>
        Friend Property Settings() As Configuration.WordXSettings
#End Region
    End Class
End Namespace
