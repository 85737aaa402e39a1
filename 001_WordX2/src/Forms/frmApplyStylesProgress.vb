' Applies the current Word template to the active mind map and shows progress while it runs, using
' a BackgroundWorker that the constructor starts. The worker stamps the central topic with the
' template's path, timestamp, style and table-style names and reset export options. When default
' Word styles are enabled, it also writes a style name and include flags onto each topic that is
' not a callout, floating or summary topic. Changes to the label, progress bar, close button, map
' selection and style combo boxes go through OnWindowThread, which blocks the worker until the
' window thread has run them. When the worker finishes, the completion handler sets the dialog
' result to OK, and closing the form early requests cancellation.
Imports System.ComponentModel
Imports Mindjet.MindManager.Interop
Imports Syncfusion.Windows.Forms.Tools

Imports WordX2.Diagnostics

Imports System.IO
Imports System.Diagnostics
Imports WordX2.Configuration
Imports WordX2.Templates
Imports WordX2.Modules

Namespace Forms
Public Class frmApplyStylesProgress
    Inherits System.Windows.Forms.Form
    Private _myAnimator As FormAnimator = New FormAnimator(Me, FormAnimator.AnimationMethod.Slide, FormAnimator.AnimationDirection.Down, FormAnimator.AnimationDirection.Up, 250)

    ''' <summary>
    ''' The window thread's context, taken in the constructor. The worker changes this form's
    ''' controls, the map's selection and the pane's lists only through OnWindowThread.
    ''' </summary>
    Private _windowThread As System.Threading.SynchronizationContext

    ''' <summary>
    ''' Runs work on the window thread and waits for it to finish.
    ''' </summary>
    Private Sub OnWindowThread(work As Action)
        ' Send is synchronous, so the worker pauses at each UI step, and each closure, such as the
        ' one reading the loop topic, runs with that iteration's value.
        _windowThread.Send(Sub(state) work(), Nothing)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The progress bar gets one increment for the template step and one
    ''' per initialized topic. For example, with 5 eligible topics the maximum is 6, and the six
    ''' Increment calls fill it.
    ''' </summary>
    Private Sub bgw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Times the whole run so that both the success log and the failure log can report the
        ' elapsed milliseconds.
        Dim applyStylesStopwatch = Stopwatch.StartNew()

        DiagnosticLogger.Information("Template application started.")

        ' Do work loop on Background worker here
        Dim applyStylesMapDocument As Document = Connect.WordXMm.ActiveDocument
        ' The null-conditional access leaves the central topic Nothing when no document is active,
        ' and the template step below is then skipped.
        Dim applyStylesCentralTopic As Topic = applyStylesMapDocument?.CentralTopic

        Dim currentSettings As WordXSettings = WordXSettings.Current
        Dim useDefaultWordStyles = currentSettings.UseDefaultWordStyles

        Dim topicsInitialized As List(Of Topic) = Nothing

        ' The topic list is gathered only when default styles will be applied; otherwise it stays
        ' Nothing.
        If useDefaultWordStyles = True AndAlso applyStylesMapDocument IsNot Nothing Then
            topicsInitialized = GetTopicsToInitialize(applyStylesMapDocument)

            OnWindowThread(Sub() Me.pb1.Maximum = topicsInitialized.Count + 1)

        Else
            OnWindowThread(Sub() Me.pb1.Maximum = 1)
        End If

        OnWindowThread(Sub() Me.pb1.Value = 0)
        ' The waiting gradient shows activity while the template is read, and it switches to Metro
        ' once the styles are retrieved and real increments begin.
        OnWindowThread(Sub() Me.pb1.ProgressStyle = ProgressBarStyles.WaitingGradient)

        OnWindowThread(Sub() Me.Label2.Text = "Getting MS Word Styles...")
        ' Get the Word Template Catalog

        Try
            If Not applyStylesMapDocument Is Nothing Then
                Dim WordTemplateStyleCatalog As WordTemplateStyleCatalog = Nothing

                If Not applyStylesCentralTopic Is Nothing Then
                    ' When no template path is set, the Normal (Word 2010) template in the
                    ' resource directory is used. That path is then stored on the central topic
                    ' and made the current template.
                    If String.IsNullOrEmpty(s_TemplatePath) Then
                        s_TemplatePath = Variables.ResourceDirectory + "WordX2 Templates\Normal (Word 2010).dotx"
                    End If
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordTemplateName", s_TemplateName)
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordTemplatePath", s_TemplatePath)

                    Variables.SCurrentWordTemplate = s_TemplatePath

                    ' The file info is created here so that its last write time can be saved below
                    ' as the template timestamp.
                    Dim wordTemplate As New IO.FileInfo(Variables.SCurrentWordTemplate)

                    WordTemplateStyleCatalog = Templates.WordTemplateStyleCatalog.Load(Variables.SCurrentWordTemplate)

                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTemplateTimeStamp", wordTemplate.LastWriteTime.ToString)
                    ' The catalog's topic style names and table style names are stored on the
                    ' central topic so that they can be read back later from the map.
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrStyleString", WordTemplateStyleCatalog.TopicStyleNames)
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTableString", WordTemplateStyleCatalog.TableStyleNames)

                    ' The central topic's own options are reset: the include flags, indent and
                    ' page break become "0" and the export value becomes "1". Only the hyperlink
                    ' and relationship text come from settings.
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTitlePage", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTOC", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrMapImage", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrMapOveridesWordStyle", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordIndentValue", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrWordExportValue", "1")

                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTopicNotes", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTaskInfo", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrRelationships", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTopicImage", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrHyperlinks", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrSpreadSheets", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrCustomProperties", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrAttachments", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrColumnHeaders", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrRowHeaders", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrPageBreak", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrReviewComments", "0")


                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrHyperlinkText", currentSettings.HyperlinkText)
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrRelationshipText", currentSettings.RelationshipText)

                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrStandardIcons", "0")
                    applyStylesCentralTopic.Item(WordXAttributes.NamespaceUri).SetAttributeValue("attrTaskIcons", "0")

                    OnWindowThread(Sub() Me.Label2.Text = "Styles retrieved...")

                    ' Set the progress bar to show the latest value
                    OnWindowThread(Sub() Me.pb1.Increment())
                    OnWindowThread(Sub() Me.pb1.ProgressStyle = ProgressBarStyles.Metro)
                End If


                ' This is the same flag tested at the top, so topicsInitialized was filled there
                ' when a document was active.
                If useDefaultWordStyles = True Then
                    Try

                        Dim hyperlinkTextCA As String = currentSettings.HyperlinkText
                        Dim relationshipTextCA As String = currentSettings.RelationshipText

                        ' Using tri-state logic for attributes
                        'Set each of the tri-state defaults to the WordX settings defined in the Options form

                        Dim taskInfoCA As String = ToAttributeValue(currentSettings.IncludeTaskInformationByDefault)
                        ' The settings are read once before the loop, so every topic receives the
                        ' same flag values. ToAttributeValue turns each Boolean into "1" or "0".
                        Dim topicNotesCA As String = ToAttributeValue(currentSettings.IncludeNotesByDefault)
                        Dim callOutsCA As String = ToAttributeValue(currentSettings.IncludeCalloutsByDefault)
                        Dim relationshipsCA As String = ToAttributeValue(currentSettings.IncludeRelationshipsByDefault)
                        Dim topicImageCA As String = ToAttributeValue(currentSettings.IncludeTopicImagesByDefault)
                        Dim hyperlinksCA As String = ToAttributeValue(currentSettings.IncludeHyperlinksByDefault)
                        Dim spreadSheetsCA As String = ToAttributeValue(currentSettings.IncludeSpreadsheetsByDefault)
                        Dim customPropertiesCA As String = ToAttributeValue(currentSettings.IncludeCustomPropertiesByDefault)
                        Dim reviewCommentsCA As String = ToAttributeValue(currentSettings.IncludeReviewCommentsByDefault)
                        Dim attachmentsCA As String = ToAttributeValue(currentSettings.IncludeAttachmentsByDefault)
                        Dim columnHeadersCA As String = ToAttributeValue(currentSettings.IncludeColumnHeadersByDefault)
                        Dim rowHeadersCA As String = ToAttributeValue(currentSettings.IncludeRowHeadersByDefault)
                        Dim standardIconsCA As String = ToAttributeValue(currentSettings.IncludeStandardIconsByDefault)
                        Dim taskIconsCA As String = ToAttributeValue(currentSettings.IncludeTaskIconsByDefault)
                        Dim showIcon As Boolean = currentSettings.ShowWordXIcons


                        'Progress bar code
                        For Each topicToInitialize As Topic In topicsInitialized

                            ' Do some time-consuming work on this thread.
                            OnWindowThread(Sub() Me.Label2.Text = "Processing Topic: " + topicToInitialize.Text)

                            ' Force the attributes to the current WordX template
                            With topicToInitialize.Item(WordXAttributes.NamespaceUri)
                                ' The style is chosen by the catalog from the topic's Level, so
                                ' topics that report the same level get the same Word style name.
                                .SetAttributeValue("attrWordStyleName", WordTemplateStyleCatalog.GetTopicStyleName(topicToInitialize.Level))
                                .SetAttributeValue("attrWordExportValue", "1")
                                ' Each topic is marked for export and shown in the map, replacing
                                ' any values it held before.
                                .SetAttributeValue("attrShowInMap", "1")

                                .SetAttributeValue("attrHyperlinkText", hyperlinkTextCA)
                                .SetAttributeValue("attrRelationshipText", relationshipTextCA)

                                ' Set attributes to current Word Styles tri-State defaults
                                .SetAttributeValue("attrTaskInfo", taskInfoCA)
                                .SetAttributeValue("attrTopicNotes", topicNotesCA)
                                .SetAttributeValue("attrCallOuts", callOutsCA)
                                .SetAttributeValue("attrRelationships", relationshipsCA)
                                .SetAttributeValue("attrTopicImage", topicImageCA)
                                .SetAttributeValue("attrHyperlinks", hyperlinksCA)
                                .SetAttributeValue("attrSpreadSheets", spreadSheetsCA)
                                .SetAttributeValue("attrCustomProperties", customPropertiesCA)
                                .SetAttributeValue("attrReviewComments", reviewCommentsCA)
                                .SetAttributeValue("attrAttachments", attachmentsCA)
                                .SetAttributeValue("attrColumnHeaders", columnHeadersCA)
                                .SetAttributeValue("attrRowHeaders", rowHeadersCA)
                                .SetAttributeValue("attrStandardIcons", standardIconsCA)
                                .SetAttributeValue("attrTaskIcons", taskIconsCA)

                                ' Set page break and word indent defaults 
                                .SetAttributeValue("attrWordIndentValue", "0")
                                ' Indent and page break are reset to "0" on every processed topic,
                                ' whatever they were set to earlier.
                                .SetAttributeValue("attrPageBreak", "0")

                            End With

                            ' This flag is read once from settings; when it is set, each processed
                            ' topic gets the W_Green_32.png custom icon from the image directory.
                            If showIcon Then
                                topicToInitialize.Icons.AddCustomIcon(Variables.ImageDirectory + "W_Green_32.png", True)
                            End If
                            ' Set the progress bar to show the latest value
                            OnWindowThread(Sub() Me.pb1.Increment())

                        Next

                        OnWindowThread(Sub() Me.Label2.Text = "Completed - Good to go!")
                        ' Once we're done, enable the Close Button
                        OnWindowThread(Sub() Me.btn_CloseApply.Enabled = True)

                    Catch ex As Exception
                        ' Exit Sub skips the selection, the combo box refresh and the completion
                        ' log below, and the label keeps showing the last topic that was
                        ' processed.
                        DiagnosticLogger.LogError("Default Word styles could not be applied to the map.", ex)
                        M_Functions.ps_DisplayErrorMessage(ex.Message + vbCrLf + vbCrLf +
                                                                            "There may be a problem with the MS Word normal.dotx file")
                        Exit Sub
                    End Try

                Else
                    ' Without default styles only the central topic was changed, so the run
                    ' completes right after the template step.
                    OnWindowThread(Sub() Me.Label2.Text = "Completed - Good to go!")
                    ' Once we're done, enable the Close Button
                    OnWindowThread(Sub() Me.btn_CloseApply.Enabled = True)
                End If

                'Applying Word Template Processing
                OnWindowThread(Sub() applyStylesCentralTopic.SelectOnly())

                ' This runs on the window thread after the central topic has been made the only
                ' selected topic.
                OnWindowThread(Sub() s_RefreshStyleComboBoxes())

                applyStylesStopwatch.Stop()
                Dim topicsProcessedCount = 0
                If topicsInitialized IsNot Nothing Then
                    topicsProcessedCount = topicsInitialized.Count
                End If

                ' With default styles off, topicsInitialized is Nothing and the logged count is 0.
                DiagnosticLogger.Information("Template application completed in " & applyStylesStopwatch.ElapsedMilliseconds.ToString() & " ms. Topics initialized: " & topicsProcessedCount.ToString())
            End If


        Catch ex As Exception
            applyStylesStopwatch.Stop()
            DiagnosticLogger.LogError("Template application failed after " & applyStylesStopwatch.ElapsedMilliseconds.ToString() & " ms.", ex)
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after DoWork returns, including after an early Exit Sub or a caught error. Setting
    ''' DialogResult to OK closes the form when it is shown as a dialog.
    ''' </summary>
    Private Sub bgw_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' The constructor always sets WorkerSupportsCancellation, so this check holds: closing
    ''' requests cancellation and marks the result as Cancel.
    ''' </summary>
    Private Sub frmApplyStylesProgress_FormClosing(sender As Object, e As EventArgs) Handles MyBase.FormClosing
        If Me.BackgroundWorker1.WorkerSupportsCancellation Then
            Me.BackgroundWorker1.CancelAsync()
            DialogResult = DialogResult.Cancel
        End If
    End Sub


    ''' <summary>
    ''' The worker starts immediately, so the form must be created on the window thread, because the
    ''' context captured here is the one OnWindowThread sends to.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        ' The context is captured before RunWorkerAsync, so the worker never sees it unset. On a
        ' thread without a synchronization context this would be Nothing.
        _windowThread = System.Threading.SynchronizationContext.Current

        ' A newly built worker is not busy, so this guard only prevents a second start.
        If Me.BackgroundWorker1.IsBusy <> True Then
            ' Start the asynchronous operation.
            BackgroundWorker1.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Returns every topic from the all-topics range except callout, floating and summary topics,
    ''' in the order the range yields them. These are the topics the loop styles and counts toward
    ''' the progress bar.
    ''' </summary>
    Private Function GetTopicsToInitialize(mapDocument As Document) As List(Of Topic)

        Dim topicsToInitialize As New List(Of Topic)

        For Each candidateTopic As Topic In mapDocument.Range(MmRange.mmRangeAllTopics, False)
            If candidateTopic.IsCalloutTopic = False AndAlso candidateTopic.IsFloatingTopic = False AndAlso
                candidateTopic.IsSummaryTopic = False Then
                topicsToInitialize.Add(candidateTopic)
            End If
        Next

        Return topicsToInitialize

    End Function

    ''' <summary>
    ''' True gives "1" and False gives "0", the strings stored in the include attributes.
    ''' </summary>
    Private Shared Function ToAttributeValue(ByVal value As Boolean) As String
        If value Then
            Return "1"
        End If
        Return "0"
    End Function


    ''' <summary>
    ''' Closes the form, which runs FormClosing and its cancel request, and then disposes it.
    ''' </summary>
    Private Sub btn_CloseApply_Click(sender As Object, e As EventArgs) Handles btn_CloseApply.Click

        Me.Close()
        MyBase.Dispose()

    End Sub

End Class
End Namespace
