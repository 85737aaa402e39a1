' Creates and removes the add-in's task pane in MindManager, hosting the form in FrmTaskPaneWordX2
' by its window handle. InitWordX2TaskPane must run before DeinitWordX2TaskPane, which hides the
' pane and releases the COM object stored in TpWordX2.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Mindjet.MindManager.Interop.WinFX


Namespace Modules
Module MTaskPaneWordX2

    Private Const TaskPaneChromeAllowance As Integer = 16
    Private Const MinimumUsableTaskPaneWidth As Integer = 320
    Private Const MindManagerVisibleWidth As Integer = 160

    Public TpWordX2 As Mindjet.MindManager.Interop.TaskPane
    Public FrmTaskPaneWordX2 As New WordX2.Forms.frmTaskPaneWordX2()

    Public Sub InitWordX2TaskPane()
        TpWordX2 = Connect.WordXMm.TaskPanes.Add(FrmTaskPaneWordX2.Handle.ToInt32, _
                                         Variables.ImageDirectory & "WordX4_TaskPane_16.png", _
                                         "WordX 4 - Extended Word Export", "WordX 4 ")
        TpWordX2.TabVisible = True
        TpWordX2.Width = GetInitialTaskPaneWidth()

    End Sub

    Private Function GetInitialTaskPaneWidth() As Integer
        Dim desiredWidth = Math.Max(FrmTaskPaneWordX2.ClientSize.Width, FrmTaskPaneWordX2.MinimumSize.Width) + TaskPaneChromeAllowance
        Dim screenWidth = Screen.FromHandle(FrmTaskPaneWordX2.Handle).WorkingArea.Width

        If screenWidth <= 0 Then
            Return desiredWidth
        End If

        ' The width is the form width plus chrome, capped so MindManager keeps 160 pixels visible
        ' but never below 320. A form 400 wide gives 416, which stays 416 on a 1920 screen and
        ' becomes 320 on a 400 screen.
        Dim sideBySideWidth = Math.Max(MinimumUsableTaskPaneWidth, screenWidth - MindManagerVisibleWidth)
        Return Math.Min(desiredWidth, sideBySideWidth)
    End Function

    Public Sub DeinitWordX2TaskPane()
        TpWordX2.Visible = False
        TpWordX2.TabVisible = False
        If Marshal.IsComObject(TpWordX2) Then Marshal.ReleaseComObject(TpWordX2)

    End Sub




End Module
End Namespace
