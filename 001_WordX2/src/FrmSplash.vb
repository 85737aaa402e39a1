''' <summary>
''' Shows a startup splash screen, or an about box when BShowAsAboutDialogue is set to True before
''' the form loads. On load, every caption and tool tip is built from resource strings through
''' Commons.f_Format and f_CropShortcut, and then p_Resize shows the license state. Typing in
''' txtLicense re-enables the Enter button, and btnEnter_Click stores the key and calls p_Resize
''' again. The Help, Purchase and Continue/OK buttons all end in p_SaveAndClose, which stores the
''' "show splash" choice unless ForceSplash is set.
''' </summary>
Public Class FrmSplash

#Region " Declarations "

    ' Members

    Friend BShowAsAboutDialogue As Boolean = False

#End Region

#Region " Form events "

    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        StartPosition = FormStartPosition.CenterParent
        Me.Text = Commons.f_Format(My.Resources.T_SplashCaption, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%")
        lblSplashVersion.Text = Commons.f_Format(My.Resources.T_SplashVersion, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%")
        grpLicense.Text = Commons.f_Format(My.Resources.T_SplashLicense, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%")

        ' Buttons' captions and tool tips
        ' btnEnter
        btnEnter.Text = f_CropShortcut(Commons.f_Format(f_CropShortcut(My.Resources.T_BtnEnterCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
        Commons.p_SetToolTip(tipEnter, btnEnter, Commons.f_Format(f_CropShortcut(My.Resources.T_BtnEnterTip), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))

        ' chkStartupSplash
        chkShowSplash.Text = Commons.f_Format(f_CropShortcut(My.Resources.T_ChkShowSplashCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%")
        ' The tool tip's first argument is the tab caption, which is itself cropped and formatted,
        ' so that caption is inserted into the check box's tip text.
        Commons.p_SetToolTip(tipShowSplash, chkShowSplash, Commons.f_Format(My.Resources.T_ChkShowSplashTip, _
            Commons.f_Format(f_CropShortcut(My.Resources.T_TabCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"), _
            "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))

        ' btnHelp
        btnHelp.Text = f_CropShortcut(Commons.f_Format(f_CropShortcut(My.Resources.T_BtnHelpCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
        Commons.p_SetToolTip(tipHelp, btnHelp, Commons.f_Format(My.Resources.T_BtnHelpTip, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))

        ' btnPurchase
        btnPurchase.Text = f_CropShortcut(Commons.f_Format(f_CropShortcut(My.Resources.T_BtnPurchaseCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
        Commons.p_SetToolTip(tipPurchase, btnPurchase, Commons.f_Format(My.Resources.T_BtnPurchaseTip, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))

        ' btnContinue
        If BShowAsAboutDialogue Then
            btnContinue.Text = f_CropShortcut(Commons.f_Format(f_CropShortcut(My.Resources.T_BtnOKCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
            Commons.p_SetToolTip(tipContinue, btnContinue, Commons.f_Format(f_CropShortcut(My.Resources.T_BtnOKTip), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
        Else
            ' The caption is cropped both before and after formatting, so a line feed that is only
            ' present in the formatted text is cut as well.
            btnContinue.Text = f_CropShortcut(Commons.f_Format(f_CropShortcut(My.Resources.T_BtnContinueCaption), "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
            Commons.p_SetToolTip(tipContinue, btnContinue, Commons.f_Format(My.Resources.T_BtnContinueTip, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%"))
        End If

        btnContinue.Select()
        p_Resize()

    End Sub

    Private Sub p_Resize()
        ' The license box, the Enter button and the Purchase button appear unless the key never
        ' expires, and they always appear in about mode. For example, a non-expiring key on the
        ' startup splash hides them, but the same key in the about box shows them.
        Dim bShowLicencingControls As Boolean = (Commons.OOptions.License.LicenseStatus <> ClsLicense.EnumLicenseKeyStatus.LksNonExpiring) Or BShowAsAboutDialogue

        lblLicenseStatus.Text = Commons.OOptions.License.LicenseStatusAsString
        lblLicenseStatus.BackColor = Commons.OOptions.License.LicenseStatusAsColor

        txtLicense.Visible = bShowLicencingControls
        btnEnter.Visible = bShowLicencingControls
        If bShowLicencingControls Then
            txtLicense.Text = Commons.OOptions.License.KeyText
            ' This must come after setting txtLicense.Text, because that assignment raises
            ' TextChanged, which enables the button again.
            btnEnter.Enabled = False
        End If

        ' Turning the CheckBox off will bypass the splash screen.
        chkShowSplash.Checked = Commons.OOptions.ShowSplash
        ' When the splash is forced, the box is locked and p_SaveAndClose does not write its value
        ' back.
        chkShowSplash.Enabled = Not Commons.OOptions.ForceSplash

        ' Turning this button visible tells to the user that a purchase is needed
        btnPurchase.Visible = bShowLicencingControls

    End Sub

    ''' <summary>
    ''' Any edit, including the programmatic one in p_Resize, enables Enter, so the user can submit
    ''' a changed key.
    ''' </summary>
    Private Sub p_txtLicense_TextChanged(sender As Object, e As EventArgs) _
        Handles txtLicense.TextChanged

        ' Force clicking the [Enter] button if the licese is changed
        btnEnter.Enabled = True

    End Sub

    Private Sub frmSplash_KeyDown(oSender As Object, oKeyEventArgs As KeyEventArgs) Handles Me.KeyDown

        p_ConsumeF1Key(oKeyEventArgs)

    End Sub

    ''' <summary>
    ''' Pressing F1 will take users directly to the user guide
    ''' </summary>
    Private Sub p_ConsumeF1Key(ByRef oKeyEventArgs As KeyEventArgs)

        ' Other keys are left unhandled and continue through normal processing.
        If oKeyEventArgs.KeyValue <> Windows.Forms.Keys.F1 Then Exit Sub

        ' if it was F1, then we consume this event!
        oKeyEventArgs.Handled = True
        p_MyHelp()

    End Sub

    Private Sub p_MyHelp()

        ' The file name is appended directly to AppPath, so AppPath must end with a path
        ' separator. The file is opened by whatever program is associated with its extension.
        Process.Start(Modules.Variables.AppPath & "WordX User Guide.mmap")

    End Sub

    ''' <summary>
    ''' The check box value is persisted only here, so closing the form another way keeps the
    ''' previous ShowSplash setting.
    ''' </summary>
    Private Sub p_SaveAndClose()

        If Not Commons.OOptions.ForceSplash Then
            Commons.OOptions.ShowSplash = chkShowSplash.Checked
        End If

        p_Close()

    End Sub

    Private Sub p_Close()

        Me.Close()

    End Sub

    ''' <summary>
    ''' '%lf%' stands for "line feed", and some button caption has it
    ''' This function discards this string or a line feed, and all that follows it
    ''' </summary>
    Friend Function f_CropShortcut(sCaption As String) As String

        ' The line-feed marker is searched for first, then "%lf%" in what remains. For example,
        ' "Enter%lf%Ctrl+E" becomes "Enter". Because the test is iIndex > 0, a marker at position
        ' 0 is never cropped, and "%lf%Enter" is returned unchanged.
        For Each sToDiscard As String In New String() {vbLf, "%lf%"}

            Dim iIndex As Integer = sCaption.IndexOf(sToDiscard, StringComparison.Ordinal)
            If iIndex > 0 Then sCaption = sCaption.Substring(0, iIndex)

        Next

        Return sCaption

    End Function

#End Region

#Region " Button Events "

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click

        ' Shows the help
        Process.Start(Modules.Variables.AppPath & "WordX User Guide.mmap")
        p_SaveAndClose()

    End Sub

    ' Purchase and show the on-line purchase web page
    Private Sub btnPurchase_Click(sender As Object, e As EventArgs) Handles btnPurchase.Click

        ' The purchase address comes from resources and is opened by the shell's default handler.
        Process.Start(My.Resources.Buy_URL)
        p_SaveAndClose()

    End Sub

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) _
        Handles btnContinue.Click

        p_SaveAndClose()

    End Sub

    Private Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click

        ' p_Resize then reloads txtLicense from KeyText and disables Enter again, and it refreshes
        ' the status label and colour for the new key.
        Commons.OOptions.License.KeyText = txtLicense.Text
        lblSplashVersion.Text = Commons.f_Format(My.Resources.T_SplashVersion, "%1%", "%2%", "%3%", "%4%", "%5%", "%6%", "%7%", "%8%", "%9%")
        p_Resize()

    End Sub

#End Region

End Class
