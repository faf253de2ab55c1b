Imports System.Configuration
Imports System.Net
Imports LanriRix

' One test per thing the Manager does, each driving the real forms.
<Collection("Manager")>
Public Class JobTests

    ''' <summary>
    ''' The test runs in two passes: the first writes the settings and window position, and the
    ''' second starts the program and checks that it restores them.
    ''' </summary>
    <Fact>
    Public Sub StartShowsSplashThenWizardWithLastSettingsAndSwitchesSteps()
        ' A previous session saves its settings and position on close.
        Run(Sub()
                ' The text passed to OpenMain is an ini section, so this first pass starts with a
                ' known first day, time increment and web folder instead of the defaults.
                Dim fm = OpenMain("[USERSETTING]" & vbCrLf & "FDOW=Wednesday" & vbCrLf & "MINTIMEINCR=0.5" & vbCrLf & "WEBFOLDER=/srv/web/")
                ' Closing the form here is what saves this position and the ini values that the
                ' second pass reads back.
                fm.Top = 120 : fm.Left = 130
                fm.Close()
            End Sub)
        ' The variable started is taken before Main runs, so shownAfter counts the splash time as
        ' well as the time to show the main window.
        Dim got As New List(Of String), started As Date = Now, shownAfter As Double
        Run(Sub()
                ' The checks run from a timer tick because they must happen while Main is running.
                ' Polling every 200 ms means the first tick that finds a visible main window does
                ' the work; it stops the timer so that work runs only once.
                Dim tm As New Timer With {.Interval = 200}
                AddHandler tm.Tick, Sub()
                                        Dim fm As frmWebiServer = Application.OpenForms.OfType(Of frmWebiServer).FirstOrDefault()
                                        If fm Is Nothing OrElse Not fm.Visible Then Exit Sub
                                        tm.Stop()
                                        shownAfter = (Now - started).TotalSeconds
                                        ' The settings are recorded as "top,left day incr folder".
                                        ' With the values above this gives "120,130 Wednesday 0.50
                                        ' /srv/web/", because the increment control shows two
                                        ' decimals.
                                        got.Add(fm.Top & "," & fm.Left & " " & Ctl(fm, "lstFirstDay").Text & " " & Ctl(fm, "txtTimeIncr").Text & " " & Ctl(fm, "txtWebFolder").Text)
                                        Dim frames() As String = {"FrameStepDB", "FrameStepLRKey", "FrameAWU", "FrameSett", "FrameClientSet"}
                                        ' The step shown is taken to be the first frame in the
                                        ' list that is visible. First throws if none is visible,
                                        ' which fails the test instead of recording a blank step.
                                        Dim shown = Function() frames.First(Function(n) CType(Ctl(fm, n), Control).Visible)
                                        got.Add(shown())
                                        ' Each click is followed by recording the frame it leaves
                                        ' shown. The expected order is DB, LRKey, AWU, back to
                                        ' LRKey, then ClientSet, Sett, AWU, LRKey and DB.
                                        For Each h In {"pctNxt_Click", "pctNxt_Click", "pctPrev_Click", "cmdFS_Click", "cmdCS_Click", "cmdAU_Click", "cmdLK_Click", "cmdSelectDB_Click"}
                                            Click(fm, h)
                                            got.Add(shown())
                                        Next
                                        ' Hovering over the next arrow and then leaving it should
                                        ' restore its normal image, whose width the assertion
                                        ' expects to be 1.
                                        Mem(fm, "pctNxt_MouseMove", fm, New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
                                        Mem(fm, "pctNxt_MouseLeave", fm, EventArgs.Empty)
                                        got.Add(CType(Ctl(fm, "pctNxt"), PictureBox).Image.Width.ToString())
                                        ' Closing the main window ends the session, so the
                                        ' assertions below run after Main has returned.
                                        fm.Close()
                                    End Sub
                tm.Start()
                Mem("mdlGProc", "Main")
            End Sub)
        ' The splash must stay up for at least three seconds before the main window shows.
        Assert.True(shownAfter >= 3, "splash shown for its three seconds")
        Assert.NotNull(Mem("mdlGProc", "frmsplash"))
        Assert.Equal({"120,130 Wednesday 0.50 /srv/web/", "FrameStepDB", "FrameStepLRKey", "FrameAWU", "FrameStepLRKey",
                      "FrameClientSet", "FrameSett", "FrameAWU", "FrameStepLRKey", "FrameStepDB", "1"}, got)
    End Sub

    <Fact>
    Public Sub VerifyDatabaseFileReadsCompanyThenLicenceCheckRefusesAndExits()
        ' This database holds the company "Acme Co"; it is read before the licence refusal.
        Dim db As String = NewDb()
        Dim coName As String = "", open As Boolean = True
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           Ctl(fm, "txtDb_Path").Text = db
                           CType(Ctl(fm, "txtTimeIncr"), NumericUpDown).Value = 0.5D
                           ' Verify fills the company label before the refusal, so the label is
                           ' read right after the click. Pump then lets the form close, and the
                           ' test records whether it is still visible.
                           Click(fm, "cmdVerify_Click")
                           coName = Ctl(fm, "lblCoName").Text
                           Pump()
                           open = fm.Visible
                       End Sub)
        Assert.Equal("Company Name : Acme Co", coName)
        ' Exactly one message is expected, and it is the time-lock refusal.
        Assert.EndsWith(" Time Lock verification failed.", seen.Single())
        Assert.False(open)
    End Sub

    <Fact>
    Public Sub SqlServerListsMarkedDatabasesChecksConnectivityThenRefuses()
        ' The folder holding Acme.db stands as the server name. A second database has its BQSTable
        ' marker dropped, so only Acme should be listed.
        Dim server As String = Path.GetDirectoryName(NewDb(name:="Acme.db"))
        NewDb(folder:=server, name:="Other.db")
        Sql(Path.Combine(server, "Other.db"), "DROP TABLE BQSTable;")
        Dim names As String() = Nothing, winAuthNames As String() = Nothing, coName As String = ""
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           CType(Ctl(fm, "chkSQLServer"), CheckBox).Checked = True
                           Click(fm, "chkSQLServer_Click")
                           Ctl(fm, "txtServerName").Text = server
                           Dim cmb As ComboBox = Ctl(fm, "cmbDatabaseNames")
                           ' The list is opened once with Windows authentication and a blank
                           ' login, then again with the login sa. Both ways must list only Acme.
                           CType(Ctl(fm, "chkUseWinAuth"), CheckBox).Checked = True
                           Ctl(fm, "txtSaID").Text = ""
                           Click(fm, "cmbDatabaseNames_DropDown")
                           winAuthNames = cmb.Items.Cast(Of String).ToArray()
                           CType(Ctl(fm, "chkUseWinAuth"), CheckBox).Checked = False
                           Ctl(fm, "txtSaID").Text = "sa"
                           Click(fm, "cmbDatabaseNames_DropDown")
                           names = cmb.Items.Cast(Of String).ToArray()
                           cmb.Text = "Acme"
                           Click(fm, "cmdVerify_Click")
                           coName = Ctl(fm, "lblCoName").Text
                       End Sub)
        Assert.Equal({"Acme"}, names)
        Assert.Equal({"Acme"}, winAuthNames)
        Assert.Equal("Company Name : Acme Co", coName)
        Assert.EndsWith(" Time Lock verification failed.", seen.Single())
    End Sub

    <Fact>
    Public Sub ChangeThenValidateLicenceKeyIsRefusedAndNothingSaved()
        Dim db As String = NewDb()
        Dim states As New List(Of String)
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           BehindCheck(db, 2)
                           Ctl(fm, "txtDb_Path").Text = db
                           Dim key As TextBox = Ctl(fm, "txtLickey"), btn As Button = Ctl(fm, "cmdValidate")
                           ' The first Validate click only enables key entry and sets the button
                           ' caption to "Vali&date", where & marks the access key. The second
                           ' click, with a key typed in, is refused. The button turns back to
                           ' "&Change" and the box is locked, with no message and no LicKey row
                           ' written.
                           Click(fm, "cmdValidate_Click")
                           states.Add(btn.Text & " " & key.Enabled)
                           key.Text = "AAAA-0100-BBBB-CCCC"
                           Click(fm, "cmdValidate_Click")
                           states.Add(btn.Text & " " & key.Enabled)
                       End Sub)
        Assert.Equal({"Vali&date True", "&Change False"}, states)
        Assert.Empty(seen)
        Assert.Empty(Sql(db, "SELECT LicKey FROM BQLicense"))
    End Sub

    <Fact>
    Public Sub RegistrationKeyIsCheckedForLengthThenRefused()
        ' A licence row already exists here, so the registration prompt can show the company and
        ' the paid user count.
        Dim db As String = NewDb("INSERT INTO BQLicense (ProductCode, LicKey, NumofUsers) VALUES ('BM08E', 'AAAA-0100-BBBB-CCCC', '5');")
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           BehindCheck(db, 5)
                           Ctl(fm, "txtDb_Path").Text = db
                           ' The link is clicked twice. The strings after the lambda in Run are
                           ' the answers, in order, to the prompts and messages. The short key
                           ' "=ABCD-EFGH" fails the length check and gives "Invalid Registration
                           ' Key.". The full-length key passes that check but is then refused when
                           ' it is recorded.
                           Mem(fm, "lblRegister_LinkClicked", fm, Nothing)
                           Mem(fm, "lblRegister_LinkClicked", fm, Nothing)
                       End Sub, "=ABCD-EFGH", "", "=ABCD-EFGH-IJKL-MNOP", "")
        Assert.Equal({"Company Name: Acme Co" & vbLf & "Enter registration code:", "Invalid Registration Key.",
                      "Company Name: Acme Co" & vbLf & "Enter registration code:", "There was a problem recording your registration key."}, seen)
    End Sub

    <Fact>
    Public Sub AssignMobileUsersEachWayCappedAndSaved()
        Dim db As String = NewDb()
        Dim lists As New List(Of String)
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           ' The cap of 3 set here is the limit the move-all step must respect.
                           BehindCheck(db, 3)
                           Mem(fm, "fp_CheckWebUserTable")
                           Dim emp As ListBox = Ctl(fm, "lstEmployees"), web As ListBox = Ctl(fm, "lstWebUsers")
                           Dim show = Sub() lists.Add(String.Join(",", emp.Items.Cast(Of String)) & "|" & String.Join(",", web.Items.Cast(Of String)))
                           ' Tracing the moves: moving E1 and E2 gives "E3,E4|E1,E2". A second
                           ' click with nothing selected changes nothing. Moving E1 back gives
                           ' "E1,E3,E4|E2". Move all to employees empties the web list. Move all
                           ' to web users stops at three and leaves E4, with the single limit
                           ' message.
                           emp.SetSelected(0, True) : emp.SetSelected(1, True) : Click(fm, "CmdMovetoWU_Click") : show()
                           Click(fm, "CmdMovetoWU_Click") : show()
                           web.SelectedItem = "E1" : Click(fm, "cmdMoveToE_Click") : show()
                           Click(fm, "cmdMoveAllToE_Click") : show()
                           Click(fm, "cmdMoveAllToWU_Click") : show()
                           ' Saving writes the three web users under product code BM08E.
                           Mem(fm, "fp_UpdateUsers")
                       End Sub)
        Assert.Equal({"E3,E4|E1,E2", "E3,E4|E1,E2", "E1,E3,E4|E2", "E1,E2,E3,E4|", "E4|E1,E2,E3"}, lists)
        Assert.Single(seen)
        Assert.Contains("maximum license limit of : 3.", seen(0))
        Assert.Equal({"E1", "E2", "E3"}, Sql(db, "SELECT EmployeeID FROM WebUsers WHERE Misc1 = 'BM08E' ORDER BY EmployeeID"))
    End Sub

    ''' <summary>
    ''' This block follows appSettings in the test Web.Config. The update test checks that it
    ''' survives the rewrite unchanged.
    ''' </summary>
    Friend Const AfterAppSettings As String = "<location path=""Admin""><system.web><pages /></system.web></location>"

    ' A web folder holding a Web.Config with what comes before and after <appSettings> and an old <appSettings>.
    Friend Shared Function NewWebFolder() As String
        Dim web As String = Path.Combine(Path.GetTempPath(), "lrweb-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(web)
        ' The file starts with an old appSettings entry for DBName, so the tests show that the
        ' section is replaced rather than appended.
        File.WriteAllText(Path.Combine(web, "Web.Config"), "<?xml version=""1.0""?>" & vbCrLf & "<configuration>" & vbCrLf & "<system.web><pages /></system.web>" & vbCrLf &
                          "<appSettings><add key='DBName' value='old' /></appSettings>" & vbCrLf & AfterAppSettings & vbCrLf & "</configuration>")
        Return web
    End Function

    ' Settings as the web app reads them (through System.Configuration) from the folder's Web.Config.
    Friend Shared Function WebSettings(ByVal web As String) As Dictionary(Of String, String)
        ' An ExeConfigurationFileMap lets System.Configuration open any file as a config. The
        ' settings are therefore read the same way the web app would read them.
        Dim map As New ExeConfigurationFileMap With {.ExeConfigFilename = Path.Combine(web, "Web.Config")}
        Dim cfg = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None).AppSettings.Settings
        Return cfg.AllKeys.ToDictionary(Function(k) k, Function(k) cfg(k).Value)
    End Function

    <Fact>
    Public Sub UpdateWritesWebSettingsIntoWebConfig()
        Dim db As String = NewDb(), web As String = NewWebFolder()
        Dim seen = Run(Sub()
                           Dim fm = OpenMain("[USERSETTING]" & vbCrLf & "WEBFOLDER=" & web & "/")
                           BehindCheck(db, 5)
                           Ctl(fm, "txtDb_Path").Text = db
                           ' fp_checkValidDB must succeed before the update, because the update
                           ' writes settings from the database it opened.
                           Assert.True(CBool(Mem(fm, "fp_checkValidDB")))
                           Ctl(fm, "lstFirstDay").Text = "Monday"
                           CType(Ctl(fm, "txtTimeIncr"), NumericUpDown).Value = 0.5D
                           CType(Ctl(fm, "chkAutopost"), CheckBox).Checked = True
                           CType(Ctl(fm, "chkTEEval"), CheckBox).Checked = False
                           CType(Ctl(fm, "chkProjectControl"), CheckBox).Checked = True
                           Click(fm, "cmdUpdateIndex_Click")
                       End Sub)
        Assert.Single(seen)
        Assert.StartsWith("Web configuration settings were successfully updated.", seen(0))
        Dim s = WebSettings(web)
        ' Checked boxes are written as "-1" and unchecked ones as "0". FirstDay Monday becomes
        ' "2", following the Sunday-is-1 numbering that RuleTests checks. The JET provider writes
        ' the database path as DBName.
        Assert.Equal({db, "JET", "0.50", "0", "-1", "2", "", "1000", "-1"}, {s("DBName"), s("DataProvider"), s("TimeIncr"), s("SkipEval"), s("AutoPost"), s("FirstDay"), s("Regkey"), s("MaximumRecords"), s("ProjectControl")})
        ' The product code is stored encrypted, so it is compared only after DoDecrypt.
        Assert.Equal("BM08E", Mem("mdlGProc", "DoDecrypt", s("ProdCode")))
        ' The rewrite must keep everything before and after appSettings, byte for byte.
        Assert.StartsWith("<?xml version=""1.0""?>" & vbCrLf & "<configuration>" & vbCrLf & "<system.web><pages /></system.web>", File.ReadAllText(Path.Combine(web, "Web.Config")))
        Assert.EndsWith("</appSettings>" & vbCrLf & AfterAppSettings & vbCrLf & "</configuration>", File.ReadAllText(Path.Combine(web, "Web.Config")))
        Directory.Delete(web, True)
    End Sub

    <Fact>
    Public Sub CloseAsksToSaveWebSettingsThenSavesSettingsAndPosition()
        Dim db As String = NewDb(), web As String = NewWebFolder()
        Dim openAfterCancel As Boolean
        Dim seen = Run(Sub()
                           Dim fm = OpenMain("[USERSETTING]" & vbCrLf & "WEBFOLDER=" & web & "/")
                           BehindCheck(db, 5)
                           Ctl(fm, "txtDb_Path").Text = db
                           Mem(fm, "fp_checkValidDB")
                           CType(Ctl(fm, "txtTimeIncr"), NumericUpDown).Value = 1.25D
                           fm.Top = 77 : fm.Left = 88
                           ' The first close is answered "Cancel", so the form must stay open. The
                           ' second close is answered "Yes" to saving the web settings, which
                           ' writes TimeIncr 1.25, the ini values and the registry position.
                           fm.Close()
                           openAfterCancel = fm.Visible
                           fm.Close()
                       End Sub, "Cancel", "Yes", "")
        Assert.True(openAfterCancel)
        Assert.Equal(3, seen.Count)
        Assert.Contains("Do you want to save the changes?", seen(1))
        Assert.Equal("1.25", WebSettings(web)("TimeIncr"))
        Dim ini As String = File.ReadAllText(Path.Combine(AppDir(), "AldeVan.ini"))
        Assert.Contains("DBPATH=" & db, ini)
        Assert.Contains("MINTIMEINCR=1.25", ini)
        ' The window position is stored in the registry under the form's name, separate from the
        ' ini file.
        Assert.Equal("77,88", Mem("mdlGProc", "gf_GetfromReg", RegKey() & "frmWebiServer", "Top", "") & "," & Mem("mdlGProc", "gf_GetfromReg", RegKey() & "frmWebiServer", "Left", ""))
        Directory.Delete(web, True)
    End Sub

    ' The update site's folder with a manifest offering version major.minor.build and a download of size bytes.
    Friend Shared Sub WriteManifest(ByVal site As String, ByVal major As Integer, ByVal minor As Integer, ByVal build As Integer, ByVal final As String, Optional ByVal size As Integer = 0)
        Directory.CreateDirectory(Path.Combine(site, "UserService"))
        Directory.CreateDirectory(Path.Combine(site, "Downloads"))
        ' Each value is written as a "Field<i>" line followed by its value line. The version parts
        ' come first and the final flag is Field4.
        Dim values() As String = {major, minor, build, "http://updates.example/Downloads/WMUpdate.exe", final, "new", "sec", "1", "http://updates.example/log.htm", "Fixes.", "Recommended.", "None."}
        File.WriteAllText(Path.Combine(site, "UserService", "AldeVanUpdates.txt"), String.Concat(values.Select(Function(v, i) "Field" & i & vbCrLf & v & vbCrLf)))
        ' The download is made of size zero bytes. When size is 0 the upper bound is -1, so the
        ' array is empty.
        File.WriteAllBytes(Path.Combine(site, "Downloads", "WMUpdate.exe"), New Byte(size - 1) {})
    End Sub

    ' Starts stubs/UpdateServer on a free port serving site, as the proxy of every web request.
    Friend Shared Function StartUpdateSite(ByVal site As String) As Process
        ' Port 0 lets the system pick a free port. The listener is stopped so the stub server can
        ' bind that same port.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe") & """ """ & site & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the server writes its first line, so no request is sent before
        ' that line appears.
        p.StandardOutput.ReadLine()
        ' Routing every WebRequest through this proxy makes the manifest's example.com style URLs
        ' reach the local stub.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        Return p
    End Function

    Friend Shared Function CurrentVersion() As Integer()
        ' The version is read from the assembly's file version. Update manifests are built
        ' relative to it, so tests do not depend on the actual number.
        Dim v = FileVersionInfo.GetVersionInfo(Asm.Location)
        Return {v.FileMajorPart, v.FileMinorPart, v.FileBuildPart}
    End Function

    ' Clicks "check for updates" on the main window; returns the update notice it shows, if any.
    Friend Shared Function CheckForUpdates(ByVal fm As frmWebiServer) As frmUpdate
        Mem(fm, "lnkUpdates_LinkClicked", fm, New LinkLabelLinkClickedEventArgs(Nothing))
        ' SingleOrDefault returns Nothing when no update notice opened, which is how a check that
        ' offers nothing is detected.
        Return Application.OpenForms.OfType(Of frmUpdate).SingleOrDefault()
    End Function

    <Fact>
    Public Sub UpdateLinkShowsNoticeThenDownloadWithProgress()
        Dim site As String = Path.Combine(Path.GetTempPath(), "lrupd-" & Guid.NewGuid().ToString("N")), v = CurrentVersion()
        WriteManifest(site, v(0), v(1), v(2) + 1, "0", 200000)
        ' The old download is removed first, so the file checks below refer only to this run.
        File.Delete(Path.Combine(AppDir(), "WMUpdate.exe"))
        Dim server As Process = StartUpdateSite(site)
        Dim notice As String = "", progress As Integer, progressText As String = "", closedWithoutDownload As Boolean
        Try
            Dim seen = Run(Sub()
                               Dim fm = OpenMain()
                               ' The first notice is closed without downloading, to show that
                               ' closing alone neither downloads nor keeps the form.
                               Dim first As frmUpdate = CheckForUpdates(fm)
                               Click(first, "cmdClose_Click")
                               closedWithoutDownload = first.IsDisposed AndAlso Not File.Exists(Path.Combine(AppDir(), "WMUpdate.exe"))
                               Dim fu As frmUpdate = CheckForUpdates(fm)
                               notice = Ctl(fu, "txtMessage").Text
                               ' Adding a message filter lets the test sample the progress form
                               ' while the download pumps messages. The highest bar value is kept,
                               ' along with the last text shown.
                               Dim watch As New OnPump(Sub()
                                                           For Each m In Application.OpenForms.OfType(Of msgForm)()
                                                               progress = Math.Max(progress, CType(Ctl(m, "pbProg"), ProgressBar).Value)
                                                               progressText = Ctl(m, "txtProg").Text
                                                           Next
                                                       End Sub)
                               Application.AddMessageFilter(watch)
                               Click(fu, "cmdDownload_Click")
                               Application.RemoveMessageFilter(watch)
                           End Sub)
            ' The assertion sits inside the Try so the server process is killed even when it
            ' fails.
            Assert.Equal({"Download completed successfully!"}, seen)
        Finally
            server.Kill()
        End Try
        Assert.True(closedWithoutDownload)
        Assert.Contains("Upgrade Version available = " & v(0) & "." & v(1) & "." & (v(2) + 1), notice)
        Assert.Equal(200000, New FileInfo(Path.Combine(AppDir(), "WMUpdate.exe")).Length)
        Assert.True(progress > 0)
        ' 200000 bytes divided by 1024 is about 195.3, so the total is shown as 195kb.
        Assert.Matches("^Downloading \d+kb of 195kb$", progressText)
        ' A finished download sets RunUpdate to "1". It is reset to "0" so later tests in the
        ' collection, such as the cancel test, start from "0".
        Assert.Equal("1", Mem("mdlGProc", "gf_GetfromReg", RegKey(), "RunUpdate", "0"))
        Mem("mdlGProc", "gp_WritetoReg", RegKey(), "RunUpdate", "0")
    End Sub

    <Fact>
    Public Sub AboutShowsVersionHelpRunsExitCloses()
        Dim version As String = "", drawn As Boolean, closeShown As Boolean, aboutGone As Boolean, mainGone As Boolean
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           ' About must show the file version and its close button. Help must
                           ' raise no message, and Exit must hide the main window.
                           Click(fm, "cmdAbout_Click")
                           Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout).Single()
                           Dim lbl As Label = Ctl(about, "lblVersion"), bmp As New Drawing.Bitmap(lbl.Width, lbl.Height)
                           version = lbl.Text
                           lbl.DrawToBitmap(bmp, lbl.ClientRectangle)
                           drawn = Enumerable.Range(0, bmp.Width * bmp.Height).Any(Function(i) bmp.GetPixel(i Mod bmp.Width, i \ bmp.Width).GetBrightness() < 0.5)
                           closeShown = Ctl(about, "cmdClose").Visible
                           Click(about, "cmdClose_Click")
                           aboutGone = about.IsDisposed
                           Click(fm, "cmdHelp_Click")
                           Click(fm, "cmdExit_Click")
                           mainGone = Not fm.Visible
                       End Sub)
        ' Concatenating "" turns a Nothing version into an empty string, so the comparison does
        ' not fail on null.
        Assert.Equal(FileVersionInfo.GetVersionInfo(Asm.Location).FileVersion & "", version & "")
        Assert.True(drawn, "version drawn")
        Assert.True(closeShown AndAlso aboutGone AndAlso mainGone)
        Assert.Empty(seen)
    End Sub
End Class
