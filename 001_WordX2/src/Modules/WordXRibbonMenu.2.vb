Imports Mindjet.MindManager.Interop
Imports System.Diagnostics


Namespace Modules
''' <summary>
''' Represents the WordX Ribbon UI and ribbon action functions
''' </summary>
Module WordXRibbonMenu
#Region "Ribbon Elements"
    Public WithEvents CmdWordX2 As Command
        Public WithEvents CtrlWordX As Mindjet.MindManager.Interop.Control
        Public WithEvents CmdGuide As Command
        Public WithEvents CmdWebsite As Command
        Public WithEvents CmdUpdates As Command

#End Region

#Region "Private Ribbon Members"

        ''' <summary>
        '''     Ribbon Group Object specific to this Add-In which we add to the Home tab
        ''' </summary>
        Private _wXSupportRibbonGroup As RibbonGroup

#End Region

        ''' <summary>
        '''     Add WordX2 commands and menu items to the Ribbon in the same was as an AddOn.xll
        ''' </summary>
        Public Sub InitialiseWx2Ribbon()
            'Find the Home tab
            Dim ribbonTabHome As RibbonTab
            Dim t_RibbonTab As RibbonTab
            Try
                ' The loop stops at the first tab whose Uri is the Home tab Uri; the steps below
                ' use ribbonTabHome and assume a match was found here.
                For Each t_RibbonTab In Connect.WordXMm.Ribbon.Tabs
                    If t_RibbonTab.Uri = "http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab" Then
                        ribbonTabHome = t_RibbonTab
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' The error is only shown to the user, and the method then carries on with
                ' whatever ribbonTabHome holds.
                MsgBox(ex.Message)
            End Try

            ' The group is looked up by its Uri "uriWordX2", so running this again does not add a
            ' second WordX group to the Home tab.
            Dim groupExists As Boolean = ribbonTabHome.Groups.Cast(Of RibbonGroup).Any(Function(t_RibbonGroup) t_RibbonGroup.Uri = "uriWordX2")
            Dim intCount As Integer = 0
            ' intCount is the number of groups already on the Home tab, and it is passed as the
            ' position of the new group.
            intCount = Connect.WordXMm.Ribbon.Tabs.FindRibbonTabByUri("http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab").Groups.Count
            If Not groupExists Then
                ' The group caption carries the add-in version, e.g. "WordX 2.1".
                _wXSupportRibbonGroup = ribbonTabHome.Groups.Add(intCount, "WordX " & MCheckForUpdates.Version, "uriWordX2", "")
            End If

            ' WordX2 Commands
            CmdWordX2 = Connect.WordXMm.Commands.Add("WordX2.Connect", "CmdWordX2")
            ' ImageDirectory ends with a backslash, so the file name is appended directly.
            CmdWordX2.LargeImagePath = ImageDirectory & "WordX_32.png"
            CmdWordX2.ToolTip = "Opens the WordX2 Taskpane" & vbLf & "Open WordX2"
            CmdWordX2.Caption = "Export Map via WordX"

            ' Guide
            CmdGuide = Connect.WordXMm.Commands.Add("WordX2.Connect", "CmdGuide")
            CmdGuide.ImagePath = ImageDirectory & "help2.png"
            CmdGuide.BasicCommand = True
            CmdGuide.Caption = "WordX2 User Guide (Map format)"

            'Check for Updates
            CmdUpdates = Connect.WordXMm.Commands.Add("WordX2.Connect", "cmdUpdates")
            CmdUpdates.ImagePath = ImageDirectory & "BW_Update_16.png"
            CmdUpdates.BasicCommand = True
            CmdUpdates.Caption = "Check for Updates"

            ' More MindManager Utilities
            CmdWebsite = Connect.WordXMm.Commands.Add("WordX2.Connect", "cmdWebsite")
            CmdWebsite.ImagePath = ImageDirectory & "BW_More_Add-ins_16.png"
            CmdWebsite.BasicCommand = True
            CmdWebsite.Caption = "More MindManager Add-ins from Northwind Tools"

            'Add WordX Button to the Home tab
            CtrlWordX = _wXSupportRibbonGroup.GroupControls.AddTwoPartButton(CmdWordX2, 0)
            ' Each menu item is added at index 0, so the menu order depends on the order of these
            ' three calls.
            CtrlWordX.Controls.AddButton(CmdGuide, 0)
            CtrlWordX.Controls.AddButton(CmdUpdates, 0)
            CtrlWordX.Controls.AddButton(CmdWebsite, 0)

            ribbonTabHome = Nothing
            t_RibbonTab = Nothing

        End Sub

        ''' <summary>
        ''' The checked state follows the task pane, so the button shows as pressed while the pane
        ''' is open.
        ''' </summary>
        Public Sub CmdWordX2_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdWordX2.UpdateState
            pEnabled = True

            If TpWordX2.Visible Then
                pChecked = True
            ElseIf Not TpWordX2.Visible Then
                pChecked = False
            End If

        End Sub

        ''' <summary>
        ''' This menu item is always enabled and never shown as checked.
        ''' </summary>
        Public Sub _cmdWebsite_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdWebsite.UpdateState
            pEnabled = True
            pChecked = False
        End Sub
        Public Sub _cmdUpdates_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdUpdates.UpdateState
            pEnabled = True
            pChecked = False

        End Sub
        Public Sub CmdGuide_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CmdGuide.UpdateState
            pEnabled = True
            pChecked = False
        End Sub

        ''' <summary>
        ''' Each click flips the task pane's visibility, and UpdateState then shows the new state on
        ''' the button.
        ''' </summary>
        Private Sub CmdWordX2_Click() Handles CmdWordX2.Click

            If TpWordX2.Visible Then
                TpWordX2.Visible = False
            ElseIf Not TpWordX2.Visible Then
                TpWordX2.Visible = True
            End If

        End Sub

        Private Sub _cmdUpdates_Click() Handles CmdUpdates.Click
            ' Process.Start passes the URL to the shell, which opens it in the default browser.
            System.Diagnostics.Process.Start("https://www.northwind-tools.example/download-gateway/downloads-access/")
        End Sub

        Private Sub CmdGuide_Click() Handles CmdGuide.Click
            ' AppPath ends with a backslash; the .mmap file opens in whatever program the shell
            ' links to that file type.
            System.Diagnostics.Process.Start(AppPath & "WordX User Guide.mmap")
        End Sub

        Private Sub _cmdWebsite_Click() Handles CmdWebsite.Click
            System.Diagnostics.Process.Start("https://www.northwind-tools.example/mindmanager-add-ins/")
        End Sub

        ''' <summary>
        '''     Dispose of all WordX related Ribbon elements and release allocated memory
        ''' </summary>

        Public Sub DeinitialiseKnaRibbon()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(CmdWordX2)
            CmdWordX2 = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(CmdWebsite)
            CmdWebsite = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(CmdUpdates)
            CmdUpdates = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(CmdGuide)
            CmdGuide = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(CtrlWordX)
            CtrlWordX = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_wXSupportRibbonGroup)
            _wXSupportRibbonGroup = Nothing

            ' Ensure that the memory is released
            GC.Collect()
        End Sub

    End Module
End Namespace
