Imports Mindjet.MindManager.Interop
Imports WordX2.Forms

Namespace Modules
Module MTaskPaneWordX2
    ' Create an instance of the task pane form
    Public FrmTaskPaneWordX2 As New frmTaskPaneWordX2

    ' Instance variable for the task pane
    Public TpWordX2 As TaskPane

    ''' <summary>
    ''' Set up and initialisation of a task pane
    ''' </summary>
    Public Sub InitWordX2TaskPane()
        'set the pane to be part of the form handle, usethe task pane images in the install directory
        'set the tooltip for the name:wordx to export to Word and for the Text in the task pane wordx or Word Extended
        TpWordX2 = Connect.WordXMm.TaskPanes.Add(FrmTaskPaneWordX2.Handle.ToInt32(), Variables.ImageDirectory & "WordX_32.png", "WordX2 - Extended Word Export", "WordX2 ")

        ' Ensure the task pane is visible
        TpWordX2.TabVisible = True
        ' Width is set after the pane is added to the host.
        TpWordX2.Width = 350

    End Sub

    ''' <summary>
    ''' Requires InitWordX2TaskPane to have run first, because TpWordX2 is Nothing until then.
    ''' </summary>
    Public Sub DeinitWordX2TaskPane()
        ' Hide the task pane
        TpWordX2.Visible = False
        ' After release the field still holds the released object, so it must not be used again
        ' without reinitialising.
        TpWordX2.TabVisible = False
        'Releasing the task pane
        Runtime.InteropServices.Marshal.ReleaseComObject(TpWordX2)
    End Sub


End Module
End Namespace
