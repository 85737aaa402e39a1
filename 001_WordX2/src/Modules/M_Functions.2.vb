Imports System.Text
Imports Microsoft.Office.Interop
Imports Mindjet.MindManager.Interop
Imports WordX2.Forms
Imports WordX2.Modules

Namespace Modules
Module M_Functions
    ''' <summary>
    ''' Function to determine if active map is attached with a namespace
    ''' </summary>
    ''' <param name="o_ActiveMap">Document object</param>
    ''' <returns>Boolean</returns>
    Public Function f_MapIsWordX(ByVal o_ActiveMap As Document) As Boolean
        ' A true result also stores the template path that f_StringBuilderStyle and
        ' f_StringBuilderTable open. That path is read from the host's active document, not from
        ' o_ActiveMap.
        If o_ActiveMap.CentralTopic.HasAttributesNamespace("http://vendor.example/oWord/") = True Then
            Variables.SCurrentWordTemplate = Connect.WordXMm.ActiveDocument.CentralTopic.Attributes("http://vendor.example/oWord/").GetAttributeValue("attrWordTemplatePath")
            f_MapIsWordX = True
        Else
            f_MapIsWordX = False
        End If

    End Function

    ''' <summary>
    ''' Function to determine if the selected topic is attached with a namespace
    ''' </summary>
    ''' <param name="o_SelectedTopic">Topic Object</param>
    Public Function f_TopicIsWordX(ByVal o_SelectedTopic As Topic) As Boolean
        If o_SelectedTopic.HasAttributesNamespace("http://vendor.example/oWord/") = True Then
            f_TopicIsWordX = True
        Else
            f_TopicIsWordX = False
        End If
    End Function

    ''' <summary>
    ''' String builder function to get the font styles for the Word document
    ''' </summary>
    ''' <returns>String</returns>
    Public Function f_StringBuilderStyle() As String
        ' Returns style names each followed by a comma, so "Normal,Heading 1," has a trailing
        ' comma. If no style matches, the result is an empty string.
        Dim sbBuilderStyle As New StringBuilder()
        ' Instance of the Word Application instance
        Dim oWordApplication As New Word.Application

        'Open the current Word Template
        Dim oCurrentTemplate As Word.Document = oWordApplication.Documents.Add(Variables.SCurrentWordTemplate.ToString())

        'Cycle round available styles
        For Each oStyle As Word.Style In oCurrentTemplate.Styles
            'If the style type is character, linked, list or paragraph then 
            If oStyle.Type = Word.WdStyleType.wdStyleTypeCharacter Or _
            oStyle.Type = Word.WdStyleType.wdStyleTypeLinked Or _
            oStyle.Type = Word.WdStyleType.wdStyleTypeList Or _
            oStyle.Type = Word.WdStyleType.wdStyleTypeParagraph Then
                ' Character, linked, list and paragraph styles all land in the same list. Table
                ' styles are left for f_StringBuilderTable.
                sbBuilderStyle.Append(oStyle.NameLocal.ToString() & ",")
            End If
        Next

        ' Close the document
        oCurrentTemplate.Close(Word.WdSaveOptions.wdDoNotSaveChanges)

        ' Quit Word
        oWordApplication.Quit()
        ' Release the COM object
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oWordApplication)

        'Output the styles
        Return sbBuilderStyle.ToString()

    End Function

    ''' <summary>
    ''' String builder function to get the table styles for the Word document
    ''' </summary>
    ''' <returns>String</returns>
    Public Function f_StringBuilderTable() As String
        ' Set up variables
        Dim sbBuilderTable As New StringBuilder()

        'Instance of Word application
        Dim oWordApplication As New Word.Application

        'Open Document
        Dim oCurrentTemplate As Word.Document

        ' Documents.Add creates a new document based on the template, so the template file is not
        ' edited. It is closed without saving before Word quits.
        oCurrentTemplate = oWordApplication.Documents.Add(Variables.SCurrentWordTemplate.ToString())

        'Cycle round table styles
        For Each oStyle As Word.Style In oCurrentTemplate.Styles
            'If the available styles are tables
            If oStyle.Type = Word.WdStyleType.wdStyleTypeTable Then
                ' Uses the same comma-terminated format as f_StringBuilderStyle, for example
                ' "Table Grid,".
                sbBuilderTable.Append(oStyle.NameLocal.ToString() & ",")
            End If
        Next

        ' Close the opening document after passing through the table styles
        oCurrentTemplate.Close(Word.WdSaveOptions.wdDoNotSaveChanges)

        ' Quit Word
        oWordApplication.Quit()
        ' Release the COM object
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oWordApplication)

        'Return the output
        Return sbBuilderTable.ToString()

    End Function

    ''' <summary>
    ''' Error message display box
    ''' </summary>
    ''' <param name="s_ErrorMessage">String variable pass of the error message to display</param>
    Public Sub ps_DisplayErrorMessage(ByVal s_ErrorMessage As String)

        ' The window rectangle is read again on every call, so the message follows the host window
        ' wherever it currently is.
        Connect.PtrMindManagerApplication = CType(Connect.WordXMm.hWnd, System.IntPtr)
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)

        ' create an instance of the messagebox form
        Dim MessageForm As New FrmMessagebox

        'Set the display text on the messegebox label
        MessageForm.lblMessageText.Text = s_ErrorMessage

        ' set the form location
        If Not Connect.WordXMm.Options.LeftHandedUserInterface Then

            ' This inset is 10 pixels from the top-right corner. For example, a right edge of 1600
            ' and a form width of 300 give x = 1290.
            Connect.FormScreenPosition = New Point(Connect._rect.Right - (MessageForm.Width + 10), Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        End If

        ' Check the registry whether to centre the message on the screen
        If M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") Then
            ' When this registry setting is on, it overrides the position computed above.
            MessageForm.StartPosition = FormStartPosition.CenterScreen
        Else
            MessageForm.Location = Connect.FormScreenPosition
        End If

        ' The form is closed and disposed whatever the dialog result.
        If MessageForm.ShowDialog = DialogResult.OK Then
            MessageForm.Close()
            MessageForm.Dispose()
        Else
            MessageForm.Close()
            MessageForm.Dispose()
        End If

    End Sub
End Module
End Namespace
