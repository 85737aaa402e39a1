' Helpers shared by the add-in. They detect maps and topics that carry the add-in's attribute
' namespace, list style names from the current Word template, and show an error dialog placed next
' to the MindManager window. f_MapIsWordX also stores the template path in
' Variables.SCurrentWordTemplate, which the two style-listing functions open, so it must have
' succeeded before they are called. Each style-listing call starts its own Word instance and quits
' it before returning.
Imports Mindjet.MindManager.Interop
Imports System.Drawing
Imports System.Text
Imports Microsoft.Office.Interop
Imports WordX2.Forms
Imports WordX2.Modules
Imports System.Runtime.InteropServices


Namespace Modules

Module M_Functions

    ''' <summary>
    ''' Tests the passed map's central topic, but reads the template path from the
    ''' attrWordTemplatePath attribute of the application's active document.
    ''' </summary>
    Public Function f_MapIsWordX(ByVal o_ActiveMap As Document) As Boolean

        'Checks root topic to see if it contains attribute
        If o_ActiveMap.CentralTopic.HasAttributesNamespace(WordXAttributes.NamespaceUri) Then
            'Remembers template file name
            Variables.SCurrentWordTemplate = Connect.WordXMm.ActiveDocument.CentralTopic.AttributesNamespace(WordXAttributes.NamespaceUri) _
                                                     .GetAttributeValue("attrWordTemplatePath")
            Return True
        Else
            ' not WordX3-enabled

            Return False
        End If

    End Function

    Public Function f_TopicIsWordX(ByVal o_SelectedTopic As Topic) As Boolean

        'Checks for attributes in selected topic
        If o_SelectedTopic.HasAttributesNamespace(WordXAttributes.NamespaceUri) Then
            Return True
        End If
        Return False

    End Function


    ''' <summary>
    ''' Returns the local names of character, linked, list and paragraph styles as one string, each
    ''' followed by a comma, such as "Normal,Heading 1,"; it returns an empty string when none
    ''' match. Wdocs.Add creates a new document based on the template, so the template file itself
    ''' is left as is, and that document is closed unsaved.
    ''' </summary>
    Public Function f_StringBuilderStyle() As String


        Dim stlSb As StringBuilder = New StringBuilder()
        Dim AppWord As New Microsoft.Office.Interop.Word.Application
        ' Word is quit and released in the Finally, also when the template cannot be opened or
        ' its styles cannot be read.
        Try
            Dim Wdocs As Word.Documents = AppWord.Documents
            Dim doc As Word.Document
            doc = Wdocs.Add(Variables.SCurrentWordTemplate.ToString)

            For Each stl As Word.Style In doc.Styles

                If stl.Type = Word.WdStyleType.wdStyleTypeCharacter _
                                             Or stl.Type = Word.WdStyleType.wdStyleTypeLinked _
                                             Or stl.Type = Word.WdStyleType.wdStyleTypeList _
                                             Or stl.Type = Word.WdStyleType.wdStyleTypeParagraph _
                                             Then

                    stlSb.Append(stl.NameLocal.ToString() + ",")
                End If


            Next
            doc.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
        Finally
            AppWord.Quit()
            Marshal.ReleaseComObject(AppWord)
        End Try

        Return stlSb.ToString
    End Function

    ''' <summary>
    ''' Same procedure as f_StringBuilderStyle, limited to table styles, with the same
    ''' trailing-comma format.
    ''' </summary>
    Public Function f_StringBuilderTable() As String


        Dim stlSb As StringBuilder = New StringBuilder()
        Dim AppWord As New Microsoft.Office.Interop.Word.Application
        ' Word is quit and released in the Finally, also when the template cannot be opened or
        ' its styles cannot be read.
        Try
            Dim Wdocs As Word.Documents = AppWord.Documents
            Dim doc As Word.Document
            doc = Wdocs.Add(Variables.SCurrentWordTemplate.ToString)

            For Each stl As Word.Style In doc.Styles

                If stl.Type = Word.WdStyleType.wdStyleTypeTable Then
                    stlSb.Append(stl.NameLocal.ToString() + ",")
                End If


            Next
            doc.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
        Finally
            AppWord.Quit()
            Marshal.ReleaseComObject(AppWord)
        End Try

        Return stlSb.ToString
    End Function

    Public Sub ps_DisplayErrorMessage(ByVal s_ErrorMessage As String)

        'Display pretty dialogbox
        Connect.PtrMindManagerApplication = New IntPtr(Connect.WordXMm.hWnd)
        ' Refreshes the MindManager window rectangle in Connect._rect, which is used below to
        ' place the dialog.
        Connect.GetWindowRect(Connect.PtrMindManagerApplication, Connect._rect)
        Dim msgForm As New FrmMessagebox()
        msgForm.lblMessageText.Text = s_ErrorMessage

        If Connect.WordXMm.Options.LeftHandedUserInterface = False Then
            ' The right-handed layout puts the dialog 10 pixels inside the top-right corner; Right
            ' 1500, Top 100 and a 400-wide form give (1090, 110). The left-handed layout uses the
            ' top-left corner.
            Connect.FormScreenPosition = New Point(Connect._rect.Right - (msgForm.Width + 10), Connect._rect.Top + 10)
        Else
            Connect.FormScreenPosition = New Point(Connect._rect.Left + 10, Connect._rect.Top + 10)
        End If

        ' The center-screen setting overrides the computed position, which is still stored in
        ' Connect.FormScreenPosition.
        If WordX2.Configuration.WordXSettings.Current.ShowMessageCenterScreen = True Then
            msgForm.StartPosition = FormStartPosition.CenterScreen
        Else
            msgForm.Location = Connect.FormScreenPosition
        End If
        ' ShowDialog blocks until the dialog closes; both results lead to the same close and
        ' dispose.
        If msgForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            msgForm.Close()
            msgForm.Dispose()

        Else
            msgForm.Close()
            msgForm.Dispose()
        End If


    End Sub

End Module

End Namespace
