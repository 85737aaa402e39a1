' Lets the user view and edit the WordXSettings.Current values for prefix and table fonts and for
' the text and four colours of seven content groups. The constructor loads every setting into its
' control, turning the stored colour strings back into Color values through ColourFromData. Apply
' copies the controls back into the same shared settings object, storing each colour as
' Color.ToString text so that ColourFromData can read it on the next load. The two checkbox
' handlers write their own setting and call My.Settings.Save at once. Each ColorSelected handler
' keeps a picker's MetroColor equal to its SelectedColor.
Imports System.Text.RegularExpressions
Imports WordX2.Configuration

Namespace Forms
Public Class FrmSettings

    ''' <summary>
    ''' Built in a field initializer, so it exists before the constructor body runs, and it is
    ''' handed a reference to this form. The arguments are a Slide method, Down and Up directions
    ''' and 250.
    ''' </summary>
    Private _myAnimator As New FormAnimator(Me, _
                                        FormAnimator.AnimationMethod.Slide, _
                                        FormAnimator.AnimationDirection.Down, FormAnimator.AnimationDirection.Up, 250)

    ''' <summary>
    ''' InitializeComponent has to come first, because every control filled below is created there
    ''' and would still be Nothing before it. The rest of the body pushes settings into controls in
    ''' one direction only; nothing is written back except through the event handlers.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If WordXSettings.Current.ShowLicenceSplash = True Then
            ' Assigning CheckState here can raise CheckedChanged when it differs from the designer
            ' default. The handler then writes the same value back into the settings and calls
            ' My.Settings.Save while the form is still being built.
            cbxSplash.CheckState = CheckState.Checked
        Else
            cbxSplash.CheckState = CheckState.Unchecked
        End If

        ' Same pattern as the splash checkbox. Only an exact True gives Checked; anything else
        ' leaves the box Unchecked.
        If WordXSettings.Current.ShowMessageCenterScreen = True Then
            cbxFormPosition.CheckState = CheckState.Checked
        Else
            cbxFormPosition.CheckState = CheckState.Unchecked
        End If

        cbPrefixBold.Checked = WordXSettings.Current.PrefixBold
        cbPrefixUnderline.Checked = WordXSettings.Current.PrefixUnderline
        ' NumericUpDown.Value throws ArgumentOutOfRangeException if the stored size lies outside
        ' the control's Minimum and Maximum. A bad saved value therefore stops the form from being
        ' built.
        nudPrefixFontSize.Value = WordXSettings.Current.PrefixFontSize
        nudTableFontSize.Value = WordXSettings.Current.TableFontSize

        txtCallOut.Text = WordXSettings.Current.CalloutText
        ' SelectedColor and MetroColor are both set from the same parsed string, so the picker
        ' opens already in sync, and the ColorSelected handlers keep it that way. Any string that
        ' ColourFromData cannot read shows as Black. Apply would then save it back as "Color
        ' [Black]", replacing the unreadable value.
        cpCallOutFont.SelectedColor = ColourFromData(WordXSettings.Current.CalloutFontColor)
        cpCallOutFont.MetroColor = ColourFromData(WordXSettings.Current.CalloutFontColor)

        cpCallOutTitle.SelectedColor = ColourFromData(WordXSettings.Current.CalloutTitleColor)
        cpCallOutTitle.MetroColor = ColourFromData(WordXSettings.Current.CalloutTitleColor)

        cpCallOutBorder.SelectedColor = ColourFromData(WordXSettings.Current.CalloutBorderColor)
        cpCallOutBorder.MetroColor = ColourFromData(WordXSettings.Current.CalloutBorderColor)

        cpCallOutTable.SelectedColor = ColourFromData(WordXSettings.Current.CalloutTableColor)
        cpCallOutTable.MetroColor = ColourFromData(WordXSettings.Current.CalloutTableColor)

        ' Each of the remaining groups follows the same order: its text box, then the font, title,
        ' border and table colour pickers. A new group needs the matching lines here and in
        ' btn_Apply_Click.
        txtTaskInfo.Text = WordXSettings.Current.TaskInformationText
        cpTaskInfoFont.SelectedColor = ColourFromData(WordXSettings.Current.TaskInformationFontColor)
        cpTaskInfoFont.MetroColor = ColourFromData(WordXSettings.Current.TaskInformationFontColor)

        cpTaskInfoTitle.SelectedColor = ColourFromData(WordXSettings.Current.TaskInformationTitleColor)
        cpTaskInfoTitle.MetroColor = ColourFromData(WordXSettings.Current.TaskInformationTitleColor)

        cpTaskInfoBorder.SelectedColor = ColourFromData(WordXSettings.Current.TaskInformationBorderColor)
        cpTaskInfoBorder.MetroColor = ColourFromData(WordXSettings.Current.TaskInformationBorderColor)

        cpTaskInfoTable.SelectedColor = ColourFromData(WordXSettings.Current.TaskInformationTableColor)
        cpTaskInfoTable.MetroColor = ColourFromData(WordXSettings.Current.TaskInformationTableColor)

        txtCustomProperties.Text = WordXSettings.Current.CustomPropertiesText
        cpCustomPropertiesFont.SelectedColor = ColourFromData(WordXSettings.Current.CustomPropertiesFontColor)
        cpCustomPropertiesFont.MetroColor = ColourFromData(WordXSettings.Current.CustomPropertiesFontColor)

        cpCustomPropertiesTitle.SelectedColor = ColourFromData(WordXSettings.Current.CustomPropertiesTitleColor)
        cpCustomPropertiesTitle.MetroColor = ColourFromData(WordXSettings.Current.CustomPropertiesTitleColor)

        cpCustomPropertiesBorder.SelectedColor = ColourFromData(WordXSettings.Current.CustomPropertiesBorderColor)
        cpCustomPropertiesBorder.MetroColor = ColourFromData(WordXSettings.Current.CustomPropertiesBorderColor)

        cpCustomPropertiesTable.SelectedColor = ColourFromData(WordXSettings.Current.CustomPropertiesTableColor)
        cpCustomPropertiesTable.MetroColor = ColourFromData(WordXSettings.Current.CustomPropertiesTableColor)

        txtReviewComments.Text = WordXSettings.Current.ReviewCommentText
        cpReviewFont.SelectedColor = ColourFromData(WordXSettings.Current.ReviewCommentFontColor)
        cpReviewFont.MetroColor = ColourFromData(WordXSettings.Current.ReviewCommentFontColor)

        cpReviewTitle.SelectedColor = ColourFromData(WordXSettings.Current.ReviewCommentTitleColor)
        cpReviewTitle.MetroColor = ColourFromData(WordXSettings.Current.ReviewCommentTitleColor)

        cpReviewBorder.SelectedColor = ColourFromData(WordXSettings.Current.ReviewCommentBorderColor)
        cpReviewBorder.MetroColor = ColourFromData(WordXSettings.Current.ReviewCommentBorderColor)

        cpReviewTable.SelectedColor = ColourFromData(WordXSettings.Current.ReviewCommentTableColor)
        cpReviewTable.MetroColor = ColourFromData(WordXSettings.Current.ReviewCommentTableColor)


        ' Spreadsheet, hyperlink and relationship groups are loaded exactly like the callout group
        ' above, one text setting and four colour settings each.
        txtSpreadsheet.Text = WordXSettings.Current.SpreadsheetText
        cpSpreadsheetFont.SelectedColor = ColourFromData(WordXSettings.Current.SpreadsheetFontColor)
        cpSpreadsheetFont.MetroColor = ColourFromData(WordXSettings.Current.SpreadsheetFontColor)

        cpSpreadsheetTitle.SelectedColor = ColourFromData(WordXSettings.Current.SpreadsheetTitleColor)
        cpSpreadsheetTitle.MetroColor = ColourFromData(WordXSettings.Current.SpreadsheetTitleColor)

        cpSpreadsheetBorder.SelectedColor = ColourFromData(WordXSettings.Current.SpreadsheetBorderColor)
        cpSpreadsheetBorder.MetroColor = ColourFromData(WordXSettings.Current.SpreadsheetBorderColor)

        cpSpreadsheetTable.SelectedColor = ColourFromData(WordXSettings.Current.SpreadsheetTableColor)
        cpSpreadsheetTable.MetroColor = ColourFromData(WordXSettings.Current.SpreadsheetTableColor)

        txtHyperlinks.Text = WordXSettings.Current.HyperlinkText
        cpHyperlinksFont.SelectedColor = ColourFromData(WordXSettings.Current.HyperlinkFontColor)
        cpHyperlinksFont.MetroColor = ColourFromData(WordXSettings.Current.HyperlinkFontColor)

        cpHyperlinksTitle.SelectedColor = ColourFromData(WordXSettings.Current.HyperlinkTitleColor)
        cpHyperlinksTitle.MetroColor = ColourFromData(WordXSettings.Current.HyperlinkTitleColor)

        cpHyperlinksBorder.SelectedColor = ColourFromData(WordXSettings.Current.HyperlinkBorderColor)
        cpHyperlinksBorder.MetroColor = ColourFromData(WordXSettings.Current.HyperlinkBorderColor)

        cpHyperlinksTable.SelectedColor = ColourFromData(WordXSettings.Current.HyperlinkTableColor)
        cpHyperlinksTable.MetroColor = ColourFromData(WordXSettings.Current.HyperlinkTableColor)

        txtRelationships.Text = WordXSettings.Current.RelationshipText
        cpRelationshipFont.SelectedColor = ColourFromData(WordXSettings.Current.RelationshipFontColor)
        cpRelationshipFont.MetroColor = ColourFromData(WordXSettings.Current.RelationshipFontColor)

        cpRelationshipTitle.SelectedColor = ColourFromData(WordXSettings.Current.RelationshipTitleColor)
        cpRelationshipTitle.MetroColor = ColourFromData(WordXSettings.Current.RelationshipTitleColor)

        cpRelationshipBorder.SelectedColor = ColourFromData(WordXSettings.Current.RelationshipBorderColor)
        cpRelationshipBorder.MetroColor = ColourFromData(WordXSettings.Current.RelationshipBorderColor)

        cpRelationshipTable.SelectedColor = ColourFromData(WordXSettings.Current.RelationshipTableColor)
        cpRelationshipTable.MetroColor = ColourFromData(WordXSettings.Current.RelationshipTableColor)


    End Sub

    ''' <summary>
    ''' Copies every edited value into WordXSettings.Current in one pass. The two checkboxes are not
    ''' touched here because their handlers already write them. Unlike those handlers, this method
    ''' makes no My.Settings.Save call of its own.
    ''' </summary>
    Private Sub btn_Apply_Click(sender As Object, e As EventArgs) Handles btn_Apply.Click
        ' Convert.ToInt32 on a Decimal rounds halves to the even neighbour. So 10.5 becomes 10 and
        ' 11.5 becomes 12; whole values pass through unchanged.
        WordXSettings.Current.PrefixFontSize = Convert.ToInt32(nudPrefixFontSize.Value)
        WordXSettings.Current.TableFontSize = Convert.ToInt32(nudTableFontSize.Value)
        WordXSettings.Current.PrefixBold = cbPrefixBold.Checked
        WordXSettings.Current.PrefixUnderline = cbPrefixUnderline.Checked

        WordXSettings.Current.CalloutText = txtCallOut.Text
        ' Color.ToString gives "Color [Red]" for a named colour and "Color [A=255, R=10, G=20,
        ' B=30]" for any other. Both are shapes ColourFromData reads back, so load and save
        ' round-trip. SelectedColor is read rather than MetroColor, though the handlers keep the
        ' two equal.
        WordXSettings.Current.CalloutFontColor = cpCallOutFont.SelectedColor.ToString
        WordXSettings.Current.CalloutTitleColor = cpCallOutTitle.SelectedColor.ToString
        WordXSettings.Current.CalloutBorderColor = cpCallOutBorder.SelectedColor.ToString
        WordXSettings.Current.CalloutTableColor = cpCallOutTable.SelectedColor.ToString

        ' Each group's block must name the same settings the constructor loaded. Otherwise a
        ' colour edited in one picker is saved under another group's key.
        WordXSettings.Current.TaskInformationText = txtTaskInfo.Text
        WordXSettings.Current.TaskInformationFontColor = cpTaskInfoFont.SelectedColor.ToString
        WordXSettings.Current.TaskInformationTitleColor = cpTaskInfoTitle.SelectedColor.ToString
        WordXSettings.Current.TaskInformationBorderColor = cpTaskInfoBorder.SelectedColor.ToString
        WordXSettings.Current.TaskInformationTableColor = cpTaskInfoTable.SelectedColor.ToString

        WordXSettings.Current.CustomPropertiesText = txtCustomProperties.Text
        WordXSettings.Current.CustomPropertiesFontColor = cpCustomPropertiesFont.SelectedColor.ToString
        WordXSettings.Current.CustomPropertiesTitleColor = cpCustomPropertiesTitle.SelectedColor.ToString
        WordXSettings.Current.CustomPropertiesBorderColor = cpCustomPropertiesBorder.SelectedColor.ToString
        WordXSettings.Current.CustomPropertiesTableColor = cpCustomPropertiesTable.SelectedColor.ToString

        WordXSettings.Current.ReviewCommentText = txtReviewComments.Text
        WordXSettings.Current.ReviewCommentFontColor = cpReviewFont.SelectedColor.ToString
        WordXSettings.Current.ReviewCommentTitleColor = cpReviewTitle.SelectedColor.ToString
        WordXSettings.Current.ReviewCommentBorderColor = cpReviewBorder.SelectedColor.ToString
        WordXSettings.Current.ReviewCommentTableColor = cpReviewTable.SelectedColor.ToString

        WordXSettings.Current.SpreadsheetText = txtSpreadsheet.Text
        WordXSettings.Current.SpreadsheetFontColor = cpSpreadsheetFont.SelectedColor.ToString
        WordXSettings.Current.SpreadsheetTitleColor = cpSpreadsheetTitle.SelectedColor.ToString
        WordXSettings.Current.SpreadsheetBorderColor = cpSpreadsheetBorder.SelectedColor.ToString
        WordXSettings.Current.SpreadsheetTableColor = cpSpreadsheetTable.SelectedColor.ToString

        ' The hyperlink and relationship blocks follow the same five-assignment pattern: text
        ' first, then font, title, border and table colours.
        WordXSettings.Current.HyperlinkText = txtHyperlinks.Text
        WordXSettings.Current.HyperlinkFontColor = cpHyperlinksFont.SelectedColor.ToString
        WordXSettings.Current.HyperlinkTitleColor = cpHyperlinksTitle.SelectedColor.ToString
        WordXSettings.Current.HyperlinkBorderColor = cpHyperlinksBorder.SelectedColor.ToString
        WordXSettings.Current.HyperlinkTableColor = cpHyperlinksTable.SelectedColor.ToString

        WordXSettings.Current.RelationshipText = txtRelationships.Text
        WordXSettings.Current.RelationshipFontColor = cpRelationshipFont.SelectedColor.ToString
        WordXSettings.Current.RelationshipTitleColor = cpRelationshipTitle.SelectedColor.ToString
        WordXSettings.Current.RelationshipBorderColor = cpRelationshipBorder.SelectedColor.ToString
        WordXSettings.Current.RelationshipTableColor = cpRelationshipTable.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' Only Checked and Unchecked change the setting. An Indeterminate state, possible only if the
    ''' box allows three states, leaves ShowLicenceSplash as it was but still saves.
    ''' </summary>
    Private Sub cbxSplash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSplash.CheckedChanged

        If cbxSplash.CheckState = CheckState.Checked Then
            WordXSettings.Current.ShowLicenceSplash = True
        ElseIf cbxSplash.CheckState = CheckState.Unchecked Then
            WordXSettings.Current.ShowLicenceSplash = False
        End If
        ' Saves right away, so this choice persists even if Apply is never pressed.
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Mirrors the splash handler for ShowMessageCenterScreen, with the same handling of
    ''' Indeterminate and the same immediate save.
    ''' </summary>
    Private Sub cbxFormPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFormPosition.CheckedChanged

        If cbxFormPosition.CheckState = CheckState.Checked Then
            WordXSettings.Current.ShowMessageCenterScreen = True
        ElseIf cbxFormPosition.CheckState = CheckState.Unchecked Then
            WordXSettings.Current.ShowMessageCenterScreen = False
        End If
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Turns Color.ToString text back into a Color and falls back to Black for anything it cannot
    ''' read. s must not be Nothing, because StartsWith is called on it directly. For example,
    ''' "Color [red]" passes the prefix test and yields "red" from the brackets. That matches
    ''' KnownColor name "Red", so Color.Red comes back. "Color [A=255, R=10, G=20, B=30]" misses
    ''' every known name and is built as FromArgb(255, 10, 20, 30).
    ''' </summary>
    Public Shared Function ColourFromData(s As String) As Color
        'expected format: Color [rr]
        Dim returnColour As Color = Color.Black
        ' The prefix test ignores case, so "COLOR [Red]" and "colour [Red]" both pass, since
        ' either starts with "color". Text such as "#FF0000" fails and returns Black.
        If Not s.StartsWith("color", StringComparison.OrdinalIgnoreCase) Then
            Return returnColour
        End If
        ' The lazy +? stops at the first closing bracket and needs at least one character. "Color
        ' []" finds no match and returns Black, and "Color [Red] [Blue]" uses only "Red".
        Dim bracketRegex As Regex = New Regex("\[(.+?)]")
        Dim m As Match = bracketRegex.Match(s)
        If Not m.Success Then
            Return returnColour
        End If
        Dim colourData As String = m.Groups(1).Value
        'test for a system colour 
        'get the system colour names
        Dim names As String() = [Enum].GetNames(GetType(KnownColor))
        'find a match, if there is one 
        Dim colourName As String = names.FirstOrDefault(Function(c) [String].Compare(c, colourData, StringComparison.OrdinalIgnoreCase) = 0)
        'was there a system colour?
        If Not [String].IsNullOrEmpty(colourName) Then
            ' A colour rebuilt by name stays a named colour. Its ToString therefore gives the same
            ' "Color [Name]" text again on the next Apply.
            Return Color.FromName(colourName)
        End If

        'next test for 'A=255, R=255, G=255, B=255'
        Dim cr As Regex = New Regex("A=(\d+).*?R=(\d+).*?G=(\d+).*?B=(\d+)", RegexOptions.IgnoreCase)
        'find a match, if there is one
        m = cr.Match(colourData)
        If Not m.Success Then Return returnColour
        ' Integer.Parse can still throw OverflowException for a digit run beyond Int32, such as
        ' "A=99999999999". The range check below only covers values that parse.
        Dim A As Integer = Integer.Parse(m.Groups(1).Value)
        Dim R As Integer = Integer.Parse(m.Groups(2).Value)
        Dim G As Integer = Integer.Parse(m.Groups(3).Value)
        Dim B As Integer = Integer.Parse(m.Groups(4).Value)
        Dim limit As Integer = 255
        ' Color.FromArgb accepts only 0 to 255 per channel. Any part above 255, such as R=300,
        ' returns Black instead of letting FromArgb throw. No lower check is needed because the
        ' regex admits no sign.
        If A > limit OrElse R > limit OrElse G > limit OrElse B > limit Then
            Return returnColour
        End If
        ' A colour rebuilt from numbers is never a named colour, even when its values equal a
        ' known one. On save it keeps the "A=.., R=.., G=.., B=.." form.
        Return Color.FromArgb(A, R, G, B)
    End Function

    ''' <summary>
    ''' Copies the chosen colour into MetroColor so the picker shows it at once. Every ColorSelected
    ''' handler below does the same for its own picker. Apply reads SelectedColor, so saving does
    ''' not depend on this display step.
    ''' </summary>
    Private Sub cpCallOutFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCallOutFont.ColorSelected
        cpCallOutFont.MetroColor = cpCallOutFont.SelectedColor
    End Sub

    Private Sub cpCallOutTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCallOutTitle.ColorSelected
        cpCallOutTitle.MetroColor = cpCallOutTitle.SelectedColor
    End Sub

    Private Sub cpCallOutBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCallOutBorder.ColorSelected
        cpCallOutBorder.MetroColor = cpCallOutBorder.SelectedColor
    End Sub

    Private Sub cpCallOutTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCallOutTable.ColorSelected
        cpCallOutTable.MetroColor = cpCallOutTable.SelectedColor
    End Sub

    ''' <summary>
    ''' The handler names use TaskInformation while the controls use TaskInfo. The Handles clause,
    ''' not the method name, decides which picker each one serves.
    ''' </summary>
    Private Sub cpTaskInformationFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpTaskInfoFont.ColorSelected
        cpTaskInfoFont.MetroColor = cpTaskInfoFont.SelectedColor
    End Sub

    Private Sub cpTaskInformationTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpTaskInfoTitle.ColorSelected
        cpTaskInfoTitle.MetroColor = cpTaskInfoTitle.SelectedColor
    End Sub

    Private Sub cpTaskInformationBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpTaskInfoBorder.ColorSelected
        cpTaskInfoBorder.MetroColor = cpTaskInfoBorder.SelectedColor
    End Sub

    Private Sub cpTaskInformationTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpTaskInfoTable.ColorSelected
        cpTaskInfoTable.MetroColor = cpTaskInfoTable.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesFont.ColorSelected
        cpCustomPropertiesFont.MetroColor = cpCustomPropertiesFont.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesTitle.ColorSelected
        cpCustomPropertiesTitle.MetroColor = cpCustomPropertiesTitle.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesBorder.ColorSelected
        cpCustomPropertiesBorder.MetroColor = cpCustomPropertiesBorder.SelectedColor
    End Sub

    Private Sub cpCustomPropertiesTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpCustomPropertiesTable.ColorSelected
        cpCustomPropertiesTable.MetroColor = cpCustomPropertiesTable.SelectedColor
    End Sub

    ''' <summary>
    ''' Handler names say ReviewComment while the controls are cpReview pickers. Each handler still
    ''' updates only the picker it handles.
    ''' </summary>
    Private Sub cpReviewCommentFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpReviewFont.ColorSelected
        cpReviewFont.MetroColor = cpReviewFont.SelectedColor
    End Sub

    Private Sub cpReviewCommentTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpReviewTitle.ColorSelected
        cpReviewTitle.MetroColor = cpReviewTitle.SelectedColor
    End Sub

    Private Sub cpReviewCommentBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpReviewBorder.ColorSelected
        cpReviewBorder.MetroColor = cpReviewBorder.SelectedColor
    End Sub

    Private Sub cpReviewCommentTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpReviewTable.ColorSelected
        cpReviewTable.MetroColor = cpReviewTable.SelectedColor
    End Sub

    Private Sub cpSpreadsheetFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpSpreadsheetFont.ColorSelected
        cpSpreadsheetFont.MetroColor = cpSpreadsheetFont.SelectedColor
    End Sub

    Private Sub cpSpreadsheetTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpSpreadsheetTitle.ColorSelected
        cpSpreadsheetTitle.MetroColor = cpSpreadsheetTitle.SelectedColor
    End Sub

    Private Sub cpSpreadsheetBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpSpreadsheetBorder.ColorSelected
        cpSpreadsheetBorder.MetroColor = cpSpreadsheetBorder.SelectedColor
    End Sub

    Private Sub cpSpreadsheetTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpSpreadsheetTable.ColorSelected
        cpSpreadsheetTable.MetroColor = cpSpreadsheetTable.SelectedColor
    End Sub

    Private Sub cpHyperlinksFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpHyperlinksFont.ColorSelected
        cpHyperlinksFont.MetroColor = cpHyperlinksFont.SelectedColor
    End Sub

    Private Sub cpHyperlinksTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpHyperlinksTitle.ColorSelected
        cpHyperlinksTitle.MetroColor = cpHyperlinksTitle.SelectedColor
    End Sub

    Private Sub cpHyperlinksBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpHyperlinksBorder.ColorSelected
        cpHyperlinksBorder.MetroColor = cpHyperlinksBorder.SelectedColor
    End Sub

    Private Sub cpHyperlinksTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpHyperlinksTable.ColorSelected
        cpHyperlinksTable.MetroColor = cpHyperlinksTable.SelectedColor
    End Sub

    ''' <summary>
    ''' The relationship pickers follow the same one-line sync as every other group. Removing any of
    ''' these handlers leaves that picker showing its old MetroColor until the form is reopened.
    ''' </summary>
    Private Sub cpRelationshipFont_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpRelationshipFont.ColorSelected
        cpRelationshipFont.MetroColor = cpRelationshipFont.SelectedColor
    End Sub

    Private Sub cpRelationshipTitle_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpRelationshipTitle.ColorSelected
        cpRelationshipTitle.MetroColor = cpRelationshipTitle.SelectedColor
    End Sub

    Private Sub cpRelationshipBorder_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpRelationshipBorder.ColorSelected
        cpRelationshipBorder.MetroColor = cpRelationshipBorder.SelectedColor
    End Sub

    Private Sub cpRelationshipTable_ColorSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpRelationshipTable.ColorSelected
        cpRelationshipTable.MetroColor = cpRelationshipTable.SelectedColor
    End Sub

    ''' <summary>
    ''' Hands off to Commons.p_ModalSplash with both arguments True. No setting is read or written
    ''' here.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Commons.p_ModalSplash(True, True)
    End Sub

End Class
End Namespace
