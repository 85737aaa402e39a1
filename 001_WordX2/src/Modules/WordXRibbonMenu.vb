' Builds a WordX group on MindManager's Home ribbon tab, handles its four commands and tears them
' down again. InitialiseWx2Ribbon finds the Home tab, reuses or adds the group, creates the
' commands and places them in a two-part button. The Handles clauses on the WithEvents fields
' route each command's UpdateState and Click events to the subs below. The main command toggles
' the task pane TpWordX2 and shows its visibility as the checked state, while the other three open
' a guide file or web pages. DeinitialiseWx2Ribbon releases the objects that initialisation stored
' in these fields.
Imports Mindjet.MindManager.Interop


Namespace Modules
Module WordXRibbonMenu

    '======================================================================================

    Private _wXSupportRibbonGroup As RibbonGroup
    ''' <summary>
    ''' These are WithEvents fields, so assigning a Command here wires it to the Handles subs below,
    ''' and setting the field to Nothing unhooks it.
    ''' </summary>
    Public WithEvents CmdWordX2 As Command
    Public WithEvents CtrlWordX As Mindjet.MindManager.Interop.Control
    Public WithEvents CmdGuide As Command
    Public WithEvents CmdWebsite As Command
    Public WithEvents CmdUpdates As Command

    '======================================================================================

    Sub InitialiseWx2Ribbon()

        Dim ribbonHomeTab As ribbonTab = Nothing
        Dim T_RibbonTab As ribbonTab

        ' An error while scanning the tabs is shown in a message box and then ignored. In that
        ' case ribbonHomeTab stays Nothing and all of the group and command setup below is
        ' skipped.
        Try

            For Each T_RibbonTab In Connect.WordXMm.Ribbon.Tabs
                If T_RibbonTab.Uri = "http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab" Then
                    ribbonHomeTab = T_RibbonTab
                    Exit For
                End If
            Next T_RibbonTab

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If ribbonHomeTab IsNot Nothing Then
            ' Checks for the group URI "uriWordX2" so that running initialisation again does not
            ' add a second group, but puts the new button into the one there.
            Dim existingGroup As RibbonGroup = ribbonHomeTab.Groups().Cast(Of RibbonGroup)().FirstOrDefault(Function(t_RibbonGroup) _
                                           t_RibbonGroup.Uri = "uriWordX2")

            ' The Home tab's current group count is passed as the index for a new group, so a tab
            ' with five groups gives index 5.
            Dim NewIndex As Integer = 0
            NewIndex = Connect.WordXMm.Ribbon.Tabs.FindRibbonTabByUri _
                ("http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab").Groups.Count

            ' The group is added only when no group with the URI uriWordX2 exists, so running this
            ' again reuses that group instead of adding another.
            If existingGroup Is Nothing Then
                _wXSupportRibbonGroup = ribbonHomeTab.Groups.Add _
                    (NewIndex, "WordX 4", "uriWordX2", "")
            Else
                _wXSupportRibbonGroup = existingGroup
            End If

            '   Create a command and insert it into the new ribbon group
            CmdWordX2 = Connect.WordXMm.Commands.Add("WordX2.Connect", "CmdWordX2")
            ' Icon file names are appended to ImageDirectory; the commands themselves are created
            ' anew on each run.
            CmdWordX2.LargeImagePath = Variables.ImageDirectory & "WordX_32.ico"
            CmdWordX2.ToolTip = "Opens the WordX 4 Taskpane" & vbLf & "Open WordX 4"

            CmdWordX2.Caption = "Export Map via WordX 4"

            CmdGuide = Connect.WordXMm.Commands.Add("WordX2.Connect", "CmdGuide")
            CmdGuide.ImagePath = Variables.ImageDirectory & "WordX4_Guide.ico"
            CmdGuide.BasicCommand = True
            CmdGuide.Caption = "WordX 4 User Guide (Map format)"

            CmdUpdates = Connect.WordXMm.Commands.Add("WordX2.Connect", "cmdUpdates")
            CmdUpdates.ImagePath = Variables.ImageDirectory & "WordX4_Update.ico"
            CmdUpdates.BasicCommand = True
            CmdUpdates.Caption = "Check for Updates"

            CmdWebsite = Connect.WordXMm.Commands.Add("WordX2.Connect", "cmdWebsite")
            CmdWebsite.ImagePath = Variables.ImageDirectory & "WordX4_Website.ico"
            CmdWebsite.BasicCommand = True
            CmdWebsite.Caption = "More MindManager Add-ins from Contoso"

            '    Insert the launch command into the new group
            CtrlWordX = _wXSupportRibbonGroup.GroupControls.AddTwoPartButton(CmdWordX2, 0)
            ' The Guide, Updates and Website commands become the sub-buttons of the two-part
            ' button, each added at index 0.
            CtrlWordX.Controls.AddButton(CmdGuide, 0)
            CtrlWordX.Controls.AddButton(CmdUpdates, 0)
            CtrlWordX.Controls.AddButton(CmdWebsite, 0)

            ' Only the local references are cleared here; the group, the commands and the control
            ' stay in the module fields until DeinitialiseWx2Ribbon.
            ribbonHomeTab = Nothing
            T_RibbonTab = Nothing

        End If

    End Sub

    ''' <summary>
    ''' The command is always enabled, and its checked state mirrors the task pane's visibility, so
    ''' the ribbon button shows as pressed while the pane is open. The ElseIf tests the exact
    ''' negation of the If, so exactly one branch runs.
    ''' </summary>
    Sub CmdWordX2_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdWordX2.UpdateState

        '======================================================================================
        '   When public TP is visible display checked state
        '   This controls the ribbon TWB icon display   
        '======================================================================================

        pEnabled = True
        If MTaskPaneWordX2.TpWordX2.Visible Then
            pChecked = True
        ElseIf Not (MTaskPaneWordX2.TpWordX2.Visible) Then
            pChecked = False
        End If

    End Sub

    ''' <summary>
    ''' The website, updates and guide commands are always enabled and are never shown as checked.
    ''' </summary>
    Sub _cmdWebsite_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdWebsite.UpdateState

        pEnabled = True
        pChecked = False

    End Sub

    Sub _cmdUpdates_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdUpdates.UpdateState

        pEnabled = True
        pChecked = False

    End Sub

    Sub CmdGuide_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdGuide.UpdateState

        pEnabled = True
        pChecked = False

    End Sub

    ''' <summary>
    ''' Toggles the task pane, making a visible pane hidden and a hidden pane visible. The next
    ''' UpdateState call then reports the new state on the button.
    ''' </summary>
    Private Sub CmdWordX2_Click() Handles CmdWordX2.Click

        If MTaskPaneWordX2.TpWordX2.Visible = True Then
            MTaskPaneWordX2.TpWordX2.Visible = False
        ElseIf Not (MTaskPaneWordX2.TpWordX2.Visible) Then
            MTaskPaneWordX2.TpWordX2.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Hands the updates address to Process.Start, which opens it with the system's default
    ''' handler.
    ''' </summary>
    Private Sub _cmdUpdates_Click() Handles CmdUpdates.Click

        System.Diagnostics.Process.Start("https://www.contoso-tools.example/download-gateway/downloads-access/")

    End Sub

    ''' <summary>
    ''' Opens the user guide map from AppPath under Program Files. Process.Start passes the file to
    ''' whatever program is registered for its extension.
    ''' </summary>
    Private Sub CmdGuide_Click() Handles CmdGuide.Click

        '======================================================================================


        '   User guide called from installation folder


        System.Diagnostics.Process.Start(AppPath & "WordX User Guide.mmap")


    End Sub

    Private Sub _cmdWebsite_Click() Handles CmdWebsite.Click

        System.Diagnostics.Process.Start("https://www.contoso-tools.example/mindmanager-add-ins/")

    End Sub

    '================================================================================================================

    Public Sub DeinitialiseWx2Ribbon()

        ' Each field is released through Marshal.ReleaseComObject and then set to Nothing. For the
        ' WithEvents commands, this also detaches their handlers.
        If Runtime.InteropServices.Marshal.IsComObject(CmdWordX2) Then Runtime.InteropServices.Marshal.ReleaseComObject(CmdWordX2)
        CmdWordX2 = Nothing

        If Runtime.InteropServices.Marshal.IsComObject(CmdWebsite) Then Runtime.InteropServices.Marshal.ReleaseComObject(CmdWebsite)
        CmdWebsite = Nothing

        If Runtime.InteropServices.Marshal.IsComObject(CmdUpdates) Then Runtime.InteropServices.Marshal.ReleaseComObject(CmdUpdates)
        CmdUpdates = Nothing

        If Runtime.InteropServices.Marshal.IsComObject(CmdGuide) Then Runtime.InteropServices.Marshal.ReleaseComObject(CmdGuide)
        CmdGuide = Nothing

        If Runtime.InteropServices.Marshal.IsComObject(CtrlWordX) Then Runtime.InteropServices.Marshal.ReleaseComObject(CtrlWordX)
        CtrlWordX = Nothing

        If Runtime.InteropServices.Marshal.IsComObject(_wXSupportRibbonGroup) Then Runtime.InteropServices.Marshal.ReleaseComObject(_wXSupportRibbonGroup)
        _wXSupportRibbonGroup = Nothing

        GC.Collect()

    End Sub

   
End Module
End Namespace
