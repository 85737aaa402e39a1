Imports Extensibility
Imports Microsoft.Win32
Imports WordX2.Modules

''' <summary>
''' Start and licence. The licence check stays in force: without a valid key the add-in shows
''' the splash and sets up nothing behind the check.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ConnectingWithoutAValidKeyShowsTheSplashAndSetsUpNothingBehindTheCheck()
        ' AnswerDialogs answers each modal dialog with OK and records its caption in Seen, which
        ' is how the splash is both detected and closed.
        Using host As New AddInHost, answers = AddInHost.AnswerDialogs(DialogResult.OK)
            ' Removing the settings key, without throwing if it is absent, makes this connect a
            ' first start with no stored licence key.
            Registry.CurrentUser.DeleteSubKeyTree(M_Registry_Functions.Wx2RegistrySettingsKey, False)
            host.Open("example.mmap")
            Dim addIn As New Connect
            Dim custom As Array = Nothing

            addIn.OnConnection(host.App, ext_ConnectMode.ext_cm_Startup, Nothing, custom)

            Assert.Contains(answers.Seen, Function(s) s.StartsWith(My.Resources.T_SplashCaption))
            Assert.False(Commons.OOptions.License(-1))
            ' Nothing was set up behind the check: the Home tab has no groups, and there are no
            ' task panes and no event handlers.
            Assert.Equal(0, host.App.Ribbon.Tabs.FindRibbonTabByUri("http://www.mindjet.com/MindManager/Ribbon/2007/HomeTab").Groups.Count)
            Assert.Empty(host.App.TaskPanes.All)
            Assert.Empty(host.App.Events.All)
            Using settings = Registry.CurrentUser.OpenSubKey(M_Registry_Functions.Wx2RegistrySettingsKey)
                ' The registry defaults are still written when the check fails: the licence splash
                ' is switched on and the last-update date gets its initial value.
                Assert.Equal(1, settings.GetValue("wx2ShowLicenceSplash"))
                Assert.Equal("01/01/2001 00:00:00", settings.GetValue("DateLastUpdateChecked"))
            End Using

            ' Disconnecting must clear the shared WordXMm reference even though setup stopped at
            ' the check.
            addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
            Assert.Null(Connect.WordXMm)
        End Using
    End Sub

    <Fact>
    Public Sub AnEnteredKeyIsKeptAndCheckedAgainButDoesNotPassTheCheck()
        Using host As New AddInHost
            ' An empty stored key makes the fresh ClsOptions start with the LksNoKey status.
            M_Registry_Functions.SetRegistryKeyStringSetting("wx2LicenseKey", "")
            Commons.OOptions = New ClsOptions
            Assert.Equal(ClsLicense.EnumLicenseKeyStatus.LksNoKey, Commons.OOptions.License.LicenseStatus)

            Using splash As New FrmSplash
                splash.Show()
                splash.txtLicense.Text = "ABCD-1234-EFGH"
                ' Enter is enabled once text has been typed; after the click the status label
                ' shows the licence's own text and colour, and Enter is disabled again.
                Assert.True(splash.btnEnter.Enabled)
                splash.btnEnter.PerformClick()

                Assert.Equal(Commons.OOptions.License.LicenseStatusAsString, splash.lblLicenseStatus.Text)
                Assert.Equal(Commons.OOptions.License.LicenseStatusAsColor, splash.lblLicenseStatus.BackColor)
                Assert.False(splash.btnEnter.Enabled)
            End Using

            Assert.Equal(ClsLicense.EnumLicenseKeyStatus.LksInvalid, Commons.OOptions.License.LicenseStatus)
            Assert.False(Commons.OOptions.License(-1))
            ' The key is kept in the settings key and read back at the next start.
            Dim nextStart As New ClsOptions
            Assert.Equal("ABCD-1234-EFGH", nextStart.License.KeyText)
            Assert.Equal(ClsLicense.EnumLicenseKeyStatus.LksInvalid, nextStart.License.LicenseStatus)
        End Using
    End Sub

    <Fact>
    Public Sub SplashIsForcedWithoutALicenceAndContinueKeepsShowSplash()
        Using host As New AddInHost
            Commons.OOptions = New ClsOptions
            ' Turning ShowSplash off writes through to WordXSettings.Current.ShowLicenceSplash,
            ' yet ForceSplash stays on because there is no licence.
            Commons.OOptions.ShowSplash = False
            Assert.False(WordX2.Configuration.WordXSettings.Current.ShowLicenceSplash)
            Assert.True(Commons.OOptions.ForceSplash)

            Using answers = AddInHost.AnswerDialogs(DialogResult.OK)
                ' The splash is still shown, once, despite ShowSplash being off.
                Commons.p_ModalSplash(False, False)
                Assert.Single(answers.Seen)
            End Using

            Using splash As New FrmSplash
                splash.Show()
                ' While the splash is forced its checkbox is disabled, and ticking it in code then
                ' pressing Continue does not turn ShowSplash back on.
                Assert.False(splash.chkShowSplash.Enabled)
                splash.chkShowSplash.Checked = True
                splash.btnContinue.PerformClick()
            End Using
            Assert.False(Commons.OOptions.ShowSplash)
        End Using
    End Sub

    <Fact>
    Public Sub CaptionsAreFormattedAndCroppedAtTheLineFeedMarker()
        ' Each %n% marker is replaced by the argument at that position; an argument that looks
        ' like a marker is inserted as plain text.
        Assert.Equal("Export 3 topics to Word", Commons.f_Format("Export %1% topics to %2%", "3", "Word"))
        Assert.Equal("%1% stays", Commons.f_Format("%1% stays", "%1%", "%2%"))
        Using splash As New FrmSplash
            ' The text is cut at the first line feed or %lf% marker, whichever comes first, but a
            ' marker at the very start leaves the text unchanged.
            Assert.Equal("Help", splash.f_CropShortcut("Help%lf%F1"))
            Assert.Equal("Help", splash.f_CropShortcut("Help" & vbLf & "F1%lf%x"))
            Assert.Equal("%lf%Help", splash.f_CropShortcut("%lf%Help"))
        End Using
    End Sub

End Class
