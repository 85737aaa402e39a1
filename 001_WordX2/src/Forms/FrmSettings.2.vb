Imports WordX2.Modules.M_Registry_Functions
Imports Syncfusion.Windows.Forms

Namespace Forms
Public Class FrmSettings

    ''' <summary>
    ''' Loads every setting into the form. Each registry key name here must match the name Apply
    ''' writes, or a saved value will never be read back.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


        If Modules.M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2ShowLicenceSplash") = True Then
            ' Setting the state here raises cbxSplash_CheckedChanged when it differs from the
            ' unchecked designer default. The value just read is then written straight back to the
            ' registry.
            cbxSplash.CheckState = CheckState.Checked
        Else
            cbxSplash.CheckState = CheckState.Unchecked
        End If

        ' As with the splash box, a checked value read here fires the CheckedChanged handler and
        ' writes the same value back.
        If Modules.M_Registry_Functions.GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen") = True Then
            cbxFormPosition.CheckState = CheckState.Checked
        Else
            cbxFormPosition.CheckState = CheckState.Unchecked
        End If


        cbPrefixBold.Checked = GetRegistryKeyBooleanSetting("wx2PrefixBold")
        cbPrefixUnderline.Checked = GetRegistryKeyBooleanSetting("wx2PrefixUnderline")


        ' NumericUpDown throws if Value falls outside Minimum..Maximum. The designer leaves these
        ' at the 0 to 100 defaults, so a stored size outside that range fails here.
        nudPrefixFontSize.Value = GetRegistryKeyNumericSetting("wx2PrefixFontSize")
        nudTableFontSize.Value = GetRegistryKeyNumericSetting("wx2TableFontSize")


        txtCallOut.Text = GetRegistryKeyStringSetting("wx2CallOutText")
        ' Each colour is set twice. SelectedColor is the value Apply saves, and MetroColor is what
        ' the button shows. Both must be set so the swatch matches what will be written.
        cpCallOutFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutFontColor"))
        cpCallOutFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutFontColor"))

        cpCallOutTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTitleColor"))
        cpCallOutTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTitleColor"))

        cpCallOutBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutBorderColor"))
        cpCallOutBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutBorderColor"))

        cpCallOutTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTableColor"))
        cpCallOutTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CallOutTableColor"))


        txtTaskInfo.Text = GetRegistryKeyStringSetting("wx2TaskInformationText")
        cpTaskInfoFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationFontColor"))
        cpTaskInfoFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationFontColor"))

        cpTaskInfoTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationTitleColor"))
        cpTaskInfoTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationTitleColor"))

        cpTaskInfoBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationBorderColor"))
        cpTaskInfoBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationBorderColor"))

        cpTaskInfoTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationTableColor"))
        cpTaskInfoTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2TaskInformationTableColor"))


        txtCustomProperties.Text = GetRegistryKeyStringSetting("wx2CustomPropertiesText")
        cpCustomPropertiesFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesFontColor"))
        cpCustomPropertiesFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesFontColor"))

        cpCustomPropertiesTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesTitleColor"))
        cpCustomPropertiesTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesTitleColor"))

        cpCustomPropertiesBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesBorderColor"))
        cpCustomPropertiesBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesBorderColor"))

        cpCustomPropertiesTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesTableColor"))
        cpCustomPropertiesTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2CustomPropertiesTableColor"))


        txtReviewComments.Text = GetRegistryKeyStringSetting("wx2ReviewCommentText")
        cpReviewFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentFontColor"))
        cpReviewFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentFontColor"))

        cpReviewTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentTitleColor"))
        cpReviewTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentTitleColor"))

        cpReviewBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentBorderColor"))
        cpReviewBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentBorderColor"))

        cpReviewTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentTableColor"))
        cpReviewTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2ReviewCommentTableColor"))


        txtSpreadsheet.Text = GetRegistryKeyStringSetting("wx2SpreadsheetText")
        cpSpreadsheetFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetFontColor"))
        cpSpreadsheetFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetFontColor"))

        cpSpreadsheetTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetTitleColor"))
        cpSpreadsheetTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetTitleColor"))

        cpSpreadsheetBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetBorderColor"))
        cpSpreadsheetBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetBorderColor"))

        cpSpreadsheetTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetTableColor"))
        cpSpreadsheetTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2SpreadsheetTableColor"))


        txtHyperlinks.Text = GetRegistryKeyStringSetting("wx2HyperlinkText")
        cpHyperlinksFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkFontColor"))
        cpHyperlinksFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkFontColor"))

        cpHyperlinksTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkTitleColor"))
        cpHyperlinksTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkTitleColor"))

        cpHyperlinksBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkBorderColor"))
        cpHyperlinksBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkBorderColor"))

        cpHyperlinksTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkTableColor"))
        cpHyperlinksTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2HyperlinkTableColor"))


        txtRelationships.Text = GetRegistryKeyStringSetting("wx2RelationshipText")
        cpRelationshipFont.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipFontColor"))
        cpRelationshipFont.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipFontColor"))

        cpRelationshipTitle.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipTitleColor"))
        cpRelationshipTitle.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipTitleColor"))

        cpRelationshipBorder.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipBorderColor"))
        cpRelationshipBorder.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipBorderColor"))

        cpRelationshipTable.SelectedColor = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipTableColor"))
        cpRelationshipTable.MetroColor() = ColourFromData(GetRegistryKeyStringSetting("wx2RelationshipTableColor"))

    End Sub

    'Initialise a new instance of the FormAnimator class 
    Private _myAnimator As FormAnimator = New FormAnimator(Me, FormAnimator.AnimationMethod.Slide, FormAnimator.AnimationDirection.Down, FormAnimator.AnimationDirection.Up, 250)

    ''' <summary>
    ''' btn_Apply has DialogResult OK, so the form closes after this handler runs. Cancel has no
    ''' handler and writes nothing here. The splash and centre-screen options are not saved here
    ''' because their checkboxes save as soon as they change.
    ''' </summary>
    Private Sub btn_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Apply.Click

        ' CInt turns the Decimal Value into the Integer form the numeric setting takes. With the
        ' default of no decimal places, the value is already whole.
        SetRegistryKeyNumericSetting("wx2PrefixFontSize", CInt(nudPrefixFontSize.Value))
        SetRegistryKeyNumericSetting("wx2TableFontSize", CInt(nudTableFontSize.Value))

        SetRegistryKeyBooleanSetting("wx2PrefixBold", cbPrefixBold.Checked)
        SetRegistryKeyBooleanSetting("wx2PrefixUnderline", cbPrefixUnderline.Checked)

        SetRegistryKeyStringSetting("wx2CallOutText", txtCallOut.Text)
        ' SelectedColor.ToString produces the "Color [...]" text that ColourFromData parses when
        ' the form next opens.
        SetRegistryKeyStringSetting("wx2CallOutFontColor", cpCallOutFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2CallOutTitleColor", cpCallOutTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2CallOutBorderColor", cpCallOutBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2CallOutTableColor", cpCallOutTable.SelectedColor.ToString)


        SetRegistryKeyStringSetting("wx2TaskInformationText", txtTaskInfo.Text)
        SetRegistryKeyStringSetting("wx2TaskInformationFontColor", cpTaskInfoFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2TaskInformationTitleColor", cpTaskInfoTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2TaskInformationBorderColor", cpTaskInfoBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2TaskInformationTableColor", cpTaskInfoTable.SelectedColor.ToString)


        SetRegistryKeyStringSetting("wx2CustomPropertiesText", txtCustomProperties.Text)
        SetRegistryKeyStringSetting("wx2CustomPropertiesFontColor", cpCustomPropertiesFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2CustomPropertiesTitleColor", cpCustomPropertiesTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2CustomPropertiesBorderColor", cpCustomPropertiesBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2CustomPropertiesTableColor", cpCustomPropertiesTable.SelectedColor.ToString)


        SetRegistryKeyStringSetting("wx2ReviewCommentText", txtReviewComments.Text)
        SetRegistryKeyStringSetting("wx2ReviewCommentFontColor", cpReviewFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2ReviewCommentTitleColor", cpReviewTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2ReviewCommentBorderColor", cpReviewBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2ReviewCommentTableColor", cpReviewTable.SelectedColor.ToString)


        SetRegistryKeyStringSetting("wx2SpreadsheetText", txtSpreadsheet.Text)
        SetRegistryKeyStringSetting("wx2SpreadsheetFontColor", cpSpreadsheetFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2SpreadsheetTitleColor", cpSpreadsheetTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2SpreadsheetBorderColor", cpSpreadsheetBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2SpreadsheetTableColor", cpSpreadsheetTable.SelectedColor.ToString)


        SetRegistryKeyStringSetting("wx2HyperlinkText", txtHyperlinks.Text)
        SetRegistryKeyStringSetting("wx2HyperlinkFontColor", cpHyperlinksFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2HyperlinkTitleColor", cpHyperlinksTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2HyperlinkBorderColor", cpHyperlinksBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2HyperlinkTableColor", cpHyperlinksTable.SelectedColor.ToString)


        SetRegistryKeyStringSetting("wx2RelationshipText", txtRelationships.Text)
        SetRegistryKeyStringSetting("wx2RelationshipFontColor", cpRelationshipFont.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2RelationshipTitleColor", cpRelationshipTitle.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2RelationshipBorderColor", cpRelationshipBorder.SelectedColor.ToString)
        SetRegistryKeyStringSetting("wx2RelationshipTableColor", cpRelationshipTable.SelectedColor.ToString)

    End Sub

    ''' <summary>
    ''' Saves the option the moment the box changes, so it takes effect even if the dialog is then
    ''' cancelled. The Indeterminate state matches neither branch, so nothing is written for it.
    ''' </summary>
    Private Sub cbxSplash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSplash.CheckedChanged
        If cbxSplash.CheckState = CheckState.Checked Then
            Modules.M_Registry_Functions.SetRegistryKeyBooleanSetting("wx2ShowLicenceSplash", True)
        ElseIf cbxSplash.CheckState = CheckState.Unchecked Then
            Modules.M_Registry_Functions.SetRegistryKeyBooleanSetting("wx2ShowLicenceSplash", False)
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Like the splash option, this saves on every change, independent of Apply or Cancel.
    ''' </summary>
    Private Sub cbxFormPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFormPosition.CheckedChanged
        If cbxFormPosition.CheckState = CheckState.Checked Then
            Modules.M_Registry_Functions.SetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen", True)
        ElseIf cbxFormPosition.CheckState = CheckState.Unchecked Then
            Modules.M_Registry_Functions.SetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen", False)
        End If
        My.Settings.Save()
    End Sub


    ''' <summary>
    ''' Reads back the text that Color.ToString writes, so Apply and the constructor can round-trip
    ''' colours through the registry as plain strings. A named colour looks like "Color [Red]" and
    ''' any other like "Color [A=255, R=22, G=165, B=220]", which gives Color.FromArgb(255, 22, 165,
    ''' 220). Any text that fits neither form gives black. s must not be Nothing, or StartsWith
    ''' throws.
    ''' </summary>
    Public Shared Function ColourFromData(ByVal s As String) As System.Drawing.Color
        Dim Defaultcolor As Color = Color.Black
        ' Must start with "Color"
        If Not s.StartsWith("color", StringComparison.OrdinalIgnoreCase) Then
            Return Defaultcolor
        End If

        ' Extract out the things between [ and ]. Only 0 or 1 will match
        Dim reg As New System.Text.RegularExpressions.Regex("\[(.+?)]")
        Dim m As System.Text.RegularExpressions.Match = reg.Match(s)

        ' If it didn't match, return the default colour
        If Not m.Success Then
            Return Defaultcolor
        End If

        Dim colorToMatch As String = m.Groups(1).Value

        ' The bracketed text may be a known colour name
        Dim cln As String = [Enum].GetNames(GetType(KnownColor)).FirstOrDefault(Function(c As String) String.Compare(c, colorToMatch, StringComparison.OrdinalIgnoreCase) = 0)

        If Not String.IsNullOrEmpty(cln) Then
            Return System.Drawing.Color.FromName(cln)
        Else
            ' The lazy ".*?" gaps skip the ", " separators between the four parts. The parts must
            ' appear in A, R, G, B order.
            Dim reg2 As New System.Text.RegularExpressions.Regex("A=(\d+).*?R=(\d+).*?G=(\d+).*?B=(\d+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim m2 As System.Text.RegularExpressions.Match = reg2.Match(colorToMatch)

            If m2.Success Then
                ' Convert to argb
                Dim alpha As Integer = Integer.Parse(m2.Groups(1).Value)
                Dim red As Integer = Integer.Parse(m2.Groups(2).Value)
                Dim green As Integer = Integer.Parse(m2.Groups(3).Value)
                Dim blue As Integer = Integer.Parse(m2.Groups(4).Value)

                ' Must belong to [0,255] Range
                Dim ArgbRange As Integer = 255
                ' \d+ cannot capture a minus sign, so only the upper bound of 255 needs checking
                ' here.
                If alpha > ArgbRange OrElse red > ArgbRange OrElse green > ArgbRange OrElse blue > ArgbRange Then
                    Return Defaultcolor
                Else
                    Return System.Drawing.Color.FromArgb(alpha, red, green, blue)
                End If
            Else
                Return Defaultcolor
            End If

        End If
    End Function


    ''' <summary>
    ''' Each ColorSelected handler copies the picked colour to MetroColor so the button shows the
    ''' current choice. The value saved on Apply still comes from SelectedColor.
    ''' </summary>
    Private Sub cpCallOutFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCallOutFont.ColorSelected
        cpCallOutFont.MetroColor() = cpCallOutFont.SelectedColor
    End Sub

    Private Sub cpCallOutTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCallOutTitle.ColorSelected
        cpCallOutTitle.MetroColor() = cpCallOutTitle.SelectedColor
    End Sub

    Private Sub cpCallOutBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCallOutBorder.ColorSelected
        cpCallOutBorder.MetroColor() = cpCallOutBorder.SelectedColor
    End Sub

    Private Sub cpCallOutTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCallOutTable.ColorSelected
        cpCallOutTable.MetroColor() = cpCallOutTable.SelectedColor
    End Sub

    Private Sub cpTaskInformationFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpTaskInfoFont.ColorSelected
        cpTaskInfoFont.MetroColor() = cpTaskInfoFont.SelectedColor
    End Sub

    Private Sub cpTaskInformationTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpTaskInfoTitle.ColorSelected
        cpTaskInfoTitle.MetroColor() = cpTaskInfoTitle.SelectedColor
    End Sub

    Private Sub cpTaskInformationBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpTaskInfoBorder.ColorSelected
        cpTaskInfoBorder.MetroColor() = cpTaskInfoBorder.SelectedColor
    End Sub

    Private Sub cpTaskInformationTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpTaskInfoTable.ColorSelected
        cpTaskInfoTable.MetroColor() = cpTaskInfoTable.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesFont.ColorSelected
        cpCustomPropertiesFont.MetroColor() = cpCustomPropertiesFont.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesTitle.ColorSelected
        cpCustomPropertiesTitle.MetroColor() = cpCustomPropertiesTitle.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesBorder.ColorSelected
        cpCustomPropertiesBorder.MetroColor() = cpCustomPropertiesBorder.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesTable.ColorSelected
        cpCustomPropertiesTable.MetroColor() = cpCustomPropertiesTable.SelectedColor
    End Sub

    Private Sub cpReviewCommentFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpReviewFont.ColorSelected
        cpReviewFont.MetroColor() = cpReviewFont.SelectedColor
    End Sub

    Private Sub cpReviewCommentTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpReviewTitle.ColorSelected
        cpReviewTitle.MetroColor() = cpReviewTitle.SelectedColor
    End Sub

    Private Sub cpReviewCommentBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpReviewBorder.ColorSelected
        cpReviewBorder.MetroColor() = cpReviewBorder.SelectedColor
    End Sub

    Private Sub cpReviewCommentTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpReviewTable.ColorSelected
        cpReviewTable.MetroColor() = cpReviewTable.SelectedColor
    End Sub

    Private Sub cpSpreadsheetCommentFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpSpreadsheetFont.ColorSelected
        cpSpreadsheetFont.MetroColor() = cpSpreadsheetFont.SelectedColor
    End Sub

    Private Sub cpSpreadsheetCommentTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpSpreadsheetTitle.ColorSelected
        cpSpreadsheetTitle.MetroColor() = cpSpreadsheetTitle.SelectedColor
    End Sub

    Private Sub cpSpreadsheetCommentBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpSpreadsheetBorder.ColorSelected
        cpSpreadsheetBorder.MetroColor() = cpSpreadsheetBorder.SelectedColor
    End Sub

    Private Sub cpSpreadsheetCommentTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpSpreadsheetTable.ColorSelected
        cpSpreadsheetTable.MetroColor() = cpSpreadsheetTable.SelectedColor
    End Sub

    Private Sub cpHyperlinksFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpHyperlinksFont.ColorSelected
        cpHyperlinksFont.MetroColor() = cpHyperlinksFont.SelectedColor
    End Sub

    Private Sub cpHyperlinksTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpHyperlinksTitle.ColorSelected
        cpHyperlinksTitle.MetroColor() = cpHyperlinksTitle.SelectedColor
    End Sub

    Private Sub cpHyperlinksBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpHyperlinksBorder.ColorSelected
        cpHyperlinksBorder.MetroColor() = cpHyperlinksBorder.SelectedColor
    End Sub

    Private Sub cpHyperlinksTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpHyperlinksTable.ColorSelected
        cpHyperlinksTable.MetroColor() = cpHyperlinksTable.SelectedColor
    End Sub

    Private Sub cpRelationshipFont_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpRelationshipFont.ColorSelected
        cpRelationshipFont.MetroColor() = cpRelationshipFont.SelectedColor
    End Sub

    Private Sub cpRelationshipTitle_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpRelationshipTitle.ColorSelected
        cpRelationshipTitle.MetroColor() = cpRelationshipTitle.SelectedColor
    End Sub

    Private Sub cpRelationshipBorder_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpRelationshipBorder.ColorSelected
        cpRelationshipBorder.MetroColor() = cpRelationshipBorder.SelectedColor
    End Sub

    Private Sub cpRelationshipTable_ColorSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpRelationshipTable.ColorSelected
        cpRelationshipTable.MetroColor() = cpRelationshipTable.SelectedColor
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Commons.p_ModalSplash(True, True)

    End Sub
End Class
End Namespace
