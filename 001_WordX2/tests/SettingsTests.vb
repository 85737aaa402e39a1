Imports WordX2.Configuration
Imports WordX2.Forms

''' <summary>The settings dialog the pane's Options button opens.</summary>
Public Class SettingsTests

    ''' <summary>
    ''' The test changes the shared WordXSettings.Current instance, so it saves the five values it
    ''' touches first and puts them back in the Finally block, even when an assertion fails.
    ''' </summary>
    <Fact>
    Public Sub A9_SettingsAreSavedOnApplyShownOnReopenAndAboutShowsTheSplash()
        Dim settings = WordXSettings.Current
        Dim kept = (settings.CalloutText, settings.CalloutFontColor, settings.PrefixFontSize, settings.PrefixBold, settings.ShowMessageCenterScreen)
        Using host As New AddInHost
            ShowPane(host)
            ' Made by OnConnection before the licence check; the splash reads the licence from it.
            Commons.OOptions = New ClsOptions
            Dim shown As New List(Of String)
            Try
                ' This handler runs when the Options button opens the settings dialog; it sets all
                ' five controls and presses Apply, which is what writes them into settings, as the
                ' assertion after the Using checks.
                Using OnDialogs(Sub(f)
                                    Dim dialog = CType(f, FrmSettings)
                                    dialog.txtCallOut.Text = "Note:"
                                    dialog.cpCallOutFont.SelectedColor = Color.Red
                                    dialog.nudPrefixFontSize.Value = 14
                                    dialog.cbPrefixBold.Checked = False
                                    dialog.cbxFormPosition.Checked = True
                                    dialog.btn_Apply.PerformClick()
                                End Sub)
                    Pane.btn_Options.PerformClick()
                End Using
                ' The font colour is kept as the Color's ToString form, so Color.Red compares as
                ' "Color [Red]", while the reopened dialog below reports the same colour by its
                ' Name, "Red".
                Assert.Equal(("Note:", "Color [Red]", 14, False, True), (settings.CalloutText, settings.CalloutFontColor, settings.PrefixFontSize, settings.PrefixBold, settings.ShowMessageCenterScreen))

                ' Reopened: the saved values; About; edits left with Cancel are dropped.
                Using OnDialogs(Sub(f)
                                    ' One handler serves both forms: the splash that LinkLabel1
                                    ' opens is recorded and answered with OK, and every other form
                                    ' is taken to be the settings dialog.
                                    Dim splash = TryCast(f, FrmSplash)
                                    If splash IsNot Nothing Then
                                        shown.Add("about " & splash.BShowAsAboutDialogue)
                                        splash.DialogResult = DialogResult.OK
                                        Exit Sub
                                    End If
                                    Dim dialog = CType(f, FrmSettings)
                                    shown.Add(String.Join("|", dialog.txtCallOut.Text, dialog.cpCallOutFont.SelectedColor.Name, dialog.nudPrefixFontSize.Value, dialog.cbPrefixBold.Checked, dialog.cbxFormPosition.Checked))
                                    ' The link opens the splash while the settings dialog is still
                                    ' open, which is why "about True" comes after the settings
                                    ' line in the expected list.
                                    Click(dialog.LinkLabel1)
                                    ' Text changed and then left with Cancel must not reach
                                    ' settings; the CalloutText assertion after the Using checks
                                    ' that it is still "Note:".
                                    dialog.txtCallOut.Text = "Dropped"
                                    dialog.btn_Cancel.PerformClick()
                                End Sub)
                    Pane.btn_Options.PerformClick()
                End Using
                Assert.Equal({"Note:|Red|14|False|True", "about True"}, shown)
                Assert.Equal("Note:", settings.CalloutText)
            Finally
                settings.CalloutText = kept.Item1
                settings.CalloutFontColor = kept.Item2
                settings.PrefixFontSize = kept.Item3
                settings.PrefixBold = kept.Item4
                settings.ShowMessageCenterScreen = kept.Item5
            End Try
        End Using
    End Sub

End Class
