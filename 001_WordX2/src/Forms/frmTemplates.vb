' Lists the template files in the "WordX2 Templates" folder under ResourceDirectory as TreeView1
' nodes, each tagged with its full path and shown with image 1 when that path equals
' SCurrentWordTemplate. Selecting a node records it in sn_SelectedNode, enables Apply when Word
' has an active document, and turns Edit and Delete off for the built-in Normal entries. Add
' copies a chosen .dot or .dotx file into the folder, and Delete sends the selected file to the
' Recycle Bin. Both then rebuild the tree through refresh_Treeview.
Imports System.IO
Imports WordX2.Modules
Imports WordX2.Modules.M_Registry_Functions

Namespace Forms
Public Class frmTemplates
    Sub New()
        ' Read first: the designer's Checked = True raises CheckedChanged, which stores True.
        Dim bUseDefaultWordStyles As Boolean = GetRegistryKeyBooleanSetting("wx2UseDefaultWordStyles")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        refresh_Treeview()
        Try
            ' With an empty template folder no node is selected; the stored setting is still read.
            If TreeView1.Nodes.Count > 0 Then
                sn_SelectedNode = TreeView1.Nodes(0)
                TreeView1.SelectedNode = sn_SelectedNode
            End If
            ' Setting the state raises CheckedChanged only if it differs from the designer's
            ' value. In that case the handler writes this same value back to the registry.
            If bUseDefaultWordStyles = True Then
                Me.cbx_wx2UseDefaultWordStyles.CheckState = CheckState.Checked
            ElseIf bUseDefaultWordStyles = False Then
                Me.cbx_wx2UseDefaultWordStyles.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#Region "Form Animation"
    Dim _myAnimator As New FormAnimator(Me, _
    FormAnimator.AnimationMethod.Slide, _
    FormAnimator.AnimationDirection.Down, _
    FormAnimator.AnimationDirection.Up, _
    250)
#End Region

    ''' <summary>
    ''' Rebuilds the whole tree from the folder contents. It is called from the constructor, after
    ''' Add and after Delete, so any selection made before the rebuild is lost.
    ''' </summary>
    Public Sub refresh_Treeview()
        Try
            Dim filename As String

            Dim slocation As String

            slocation = ResourceDirectory & "WordX2 Templates\"

            ' Dir with a path returns the first file name, and each later Dir() returns the next
            ' one. An empty string marks the end, so an empty folder adds no nodes.
            filename = Dir(slocation, vbNormal)

            TreeView1.Nodes.Clear()

            Do Until filename = ""
                ' add nodes for each of the files in the directory found
                Dim n = TreeView1.Nodes.Add(filename)

                n.Tag = slocation & filename

                ' This is an exact, case-sensitive string match. A node tagged "...\WordX2
                ' Templates\Report.dotx" gets image 1 only if SCurrentWordTemplate holds that
                ' identical path.
                If n.Tag.ToString = SCurrentWordTemplate Then
                    n.ImageIndex = 1
                Else
                    n.ImageIndex = 0
                End If

                filename = Dir()
            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ' The node picked last: once the dialog has closed, Mono moves TreeView1.SelectedNode to the first node.
    Friend sn_SelectedNode As TreeNode

    ''' <summary>
    ''' Apply is only switched on here, never off. Delete is the step that disables it again.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            sn_SelectedNode = e.Node

            If Not Connect.WordXMm.ActiveDocument Is Nothing Then
                Me.btn_Apply.Enabled = True
            End If

            ' This is a substring test on the file name. Any file whose name contains one of these
            ' phrases is also protected from Edit and Delete.
            If e.Node.Text.Contains("Normal (Word 2010)") Or _
                    e.Node.Text.Contains("Normal (Word 2013)") Or _
                    e.Node.Text.Contains("Normal (Word 2007)") Or _
                    e.Node.Text.Contains("Normal (Word 2016)") Then

                btn_Delete.Enabled = False
                btn_Edit.Enabled = False
            Else
                btn_Delete.Enabled = True
                btn_Edit.Enabled = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' An Indeterminate state writes nothing to the registry, but the settings are still saved.
    ''' </summary>
    Private Sub cbx_wx2UseDefaultWordStyles_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_wx2UseDefaultWordStyles.CheckedChanged

        Try
            If Me.cbx_wx2UseDefaultWordStyles.CheckState = CheckState.Checked Then
                SetRegistryKeyBooleanSetting("wx2UseDefaultWordStyles", True)
            ElseIf Me.cbx_wx2UseDefaultWordStyles.CheckState = CheckState.Unchecked Then
                SetRegistryKeyBooleanSetting("wx2UseDefaultWordStyles", False)

            End If

            My.Settings.Save()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picked file into the templates folder under its own name. The tree is reloaded
    ''' only after the copy succeeds.
    ''' </summary>
    Private Sub btn_Add_Click(sender As Object, e As EventArgs) Handles btn_Add.Click
        Try
            Dim OFD As New OpenFileDialog
            OFD.Filter = "Word Templates (*.dot; *.dotx)|*.dot;*.dotx"
            Dim sFile As String
            Dim sInsertFile As String
            Dim slocation As String = ResourceDirectory & "WordX2 Templates\"

            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                sInsertFile = OFD.FileName

                Dim oFileInfo As FileInfo
                oFileInfo = New FileInfo(sInsertFile)

                sFile = oFileInfo.Name

                Try
                    ' AllDialogs shows the shell's progress and overwrite prompts. With DoNothing,
                    ' a cancelled copy returns without throwing, and the tree is still refreshed.
                    Microsoft.VisualBasic.FileIO.FileSystem.CopyFile( _
                      sInsertFile, _
                      slocation & sFile, _
                      Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, _
                      Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' The dialog is disposed on every exit path: failure, success and cancel.
                    OFD.Dispose()
                    Exit Sub
                End Try

                refresh_Treeview()
                OFD.Dispose()
            Else
                'Cancel
                OFD.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected template file itself through the shell. It reads TreeView1.SelectedNode,
    ''' not sn_SelectedNode.
    ''' </summary>
    Private Sub btn_Edit_Click(sender As Object, e As EventArgs) Handles btn_Edit.Click
        Try

            Dim filename As String

            If TreeView1.SelectedNode Is Nothing Then

                Dim frm = New FrmMessagebox
                frm.lblMessageText.Text = "You have not selected a template. Please select a template and try again"
                ' Show test dialog as a modal dialog and determine if DialogResult = OK.
                If frm.ShowDialog() = DialogResult.OK Then
                    frm.Close()
                    frm.Dispose()
                Else
                    frm.Close()
                    frm.Dispose()
                End If

                Exit Sub
            End If
            ' The tag holds the full path that refresh_Treeview stored, so this opens the real
            ' file in the templates folder.
            filename = TreeView1.SelectedNode.Tag.ToString

            Try
                ' The shell's default action for a template makes a new document from it; Open
                ' opens the template itself for editing.
                Process.Start(New ProcessStartInfo(filename) With {.Verb = "open"})
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected template file, then reloads the list.
    ''' </summary>
    Private Sub btn_Delete_Click(sender As Object, e As EventArgs) Handles btn_Delete.Click
        Try

            Dim filename As String

            If TreeView1.SelectedNode Is Nothing Then

                Dim frm = New FrmMessagebox
                frm.lblMessageText.Text = "You have not selected a template. Please select a template and try again"
                ' Show test dialog as a modal dialog and determine if DialogResult = OK.
                If frm.ShowDialog() = DialogResult.OK Then
                    frm.Close()
                    frm.Dispose()
                Else
                    frm.Close()
                    frm.Dispose()
                End If

                Exit Sub
            End If
            filename = TreeView1.SelectedNode.Tag.ToString

            Try
                ' The file goes to the Recycle Bin with confirmation dialogs. If the user cancels,
                ' the call returns quietly and the refresh below still runs.
                My.Computer.FileSystem.DeleteFile( _
                filename, _
                Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, _
                Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            refresh_Treeview()

            ' After the rebuild, no template is known to be selected, so these buttons stay off
            ' until the user picks a node again.
            Me.btn_Apply.Enabled = False
            Me.btn_Delete.Enabled = False
            Me.btn_Edit.Enabled = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
End Namespace
