Imports LanriRix

' The rules the Manager's jobs rest on.
<Collection("Manager")>
Public Class RuleTests

    <Fact>
    Public Sub LoadingUsersCapsWebUsersAtPaidUsersAndRewritesOnlyThisProductsRows()
        ' Three web users belong to BM08E and one to another product. With a cap of two, E3 must
        ' go back to the employee list and be deleted, while E9 is left alone.
        Dim db As String = NewDb("INSERT INTO WebUsers (EmployeeID, Misc1) VALUES ('E1','BM08E'),('E2','BM08E'),('E3','BM08E'),('E9','OTHER');")
        Dim lists As String = "", label As String = ""
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           BehindCheck(db, 2)
                           Mem(fm, "fp_CheckWebUserTable")
                           lists = String.Join(",", CType(Ctl(fm, "lstEmployees"), ListBox).Items.Cast(Of String)) & "|" & String.Join(",", CType(Ctl(fm, "lstWebUsers"), ListBox).Items.Cast(Of String))
                           label = Ctl(fm, "lblWebUsers").Text
                       End Sub)
        Assert.Equal("E3,E4|E1,E2", lists)
        ' The label reads used over paid, here 2 of 2.
        Assert.Equal("Mobile Users (2/2)", label)
        Assert.Empty(seen)
        Assert.Equal({"E1 BM08E", "E2 BM08E", "E9 OTHER"}, Sql(db, "SELECT EmployeeID || ' ' || Misc1 FROM WebUsers ORDER BY EmployeeID"))
    End Sub

    <Fact>
    Public Sub WebConfigMapsFirstDayAndWritesTheSqlServerBranch()
        ' A folder of databases serves as the SQL server. With Windows authentication this
        ' exercises the SQL branch of the web config.
        Dim server As String = Path.GetDirectoryName(NewDb(name:="Acme.db")), web As String = JobTests.NewWebFolder()
        Dim days As New List(Of String), s As Dictionary(Of String, String) = Nothing
        Run(Sub()
                Dim fm = OpenMain("[USERSETTING]" & vbCrLf & "WEBFOLDER=" & web & "/")
                CType(Ctl(fm, "chkSQLServer"), CheckBox).Checked = True
                CType(Ctl(fm, "chkUseWinAuth"), CheckBox).Checked = True
                Ctl(fm, "txtServerName").Text = server
                Ctl(fm, "cmbDatabaseNames").Text = "Acme"
                Assert.True(CBool(Mem(fm, "fp_checkValidDB")))
                ' Each day is written in turn and read back. The expected mapping runs from Sunday
                ' as 1 to Saturday as 7.
                For Each d In {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"}
                    Ctl(fm, "lstFirstDay").Text = d
                    Mem(fm, "fp_UpdateWebConfiguration", False)
                    days.Add(JobTests.WebSettings(web)("FirstDay"))
                Next
                s = JobTests.WebSettings(web)
            End Sub)
        Assert.Equal({"1", "2", "3", "4", "5", "6", "7"}, days)
        Assert.Equal({server, "Acme", "SQL", "-1"}, {s("ServerName"), s("InitialCatalog"), s("DataProvider"), s("UseWinAuth")})
        ' The SQL branch writes server and catalog instead of DBName, and the old DBName entry
        ' from NewWebFolder is removed.
        Assert.False(s.ContainsKey("DBName"))
        Directory.Delete(web, True)
    End Sub

    <Fact>
    Public Sub SettingsFileRoundTripsThroughWriteAndGetSettings()
        Dim ini As String = Path.Combine(Path.GetTempPath(), "lr-" & Guid.NewGuid().ToString("N") & ".ini")
        Dim got As New List(Of String)
        Run(Sub()
                Dim fm As New frmWebiServer
                ' Writing dbpath after DBPATH must overwrite the same key, so keys match
                ' regardless of case. The UID value " sa" with a trailing tab must read back
                ' trimmed to "sa". Each write returns 1.
                For Each kv In {({"SETUP", "DBPATH", "/data/old.mdb"}), ({"USERSETTING", "FDOW", "Friday"}), ({"SETUP", "dbpath", "/data/bq.mdb"}), ({"SETUP", "UID", " sa" & vbTab})}
                    Assert.Equal(1, Mem(fm, "ff_WriteSettings", kv(0), kv(1), kv(2), ini))
                Next
                ' Reading FDOW under SETUP, or any key in a section that does not exist, must give
                ' an empty result. So a key is found only within its own section.
                For Each k In {({"SETUP", "DBPATH"}), ({"USERSETTING", "FDOW"}), ({"SETUP", "UID"}), ({"SETUP", "FDOW"}), ({"NONE", "X"})}
                    got.Add(Mem(fm, "ff_GetSettings", k(0), k(1), ini) & "")
                Next
                fm.Dispose()
            End Sub)
        Assert.Equal({"/data/bq.mdb", "Friday", "sa", "", ""}, got)
        File.Delete(ini)
    End Sub

    <Fact>
    Public Sub CheckValidDbRefusesAMissingFileANonDatabaseAndADatabaseWithoutTheMarkerTable()
        ' Two bad cases are set up: a real database without the BQSTable marker, and a text file
        ' given an .mdb name.
        Dim db As String = NewDb("DROP TABLE BQSTable;"), junk As String = Path.Combine(Path.GetDirectoryName(db), "junk.mdb")
        File.WriteAllText(junk, "not a database file, just some text that is long enough to be read as a header")
        Dim results As New List(Of Boolean)
        Dim seen = Run(Sub()
                           Dim fm = OpenMain()
                           Ctl(fm, "txtDb_Path").Text = db & ".missing"
                           ' A missing path is refused on Verify with the "cannot locate" message,
                           ' before any database is opened.
                           Click(fm, "cmdVerify_Click")
                           For Each f In {db, junk}
                               Ctl(fm, "txtDb_Path").Text = f
                               results.Add(CBool(Mem(fm, "fp_checkValidDB")))
                               ' After each refusal the shared connection must not be left open.
                               results.Add(CType(Mem("mdlGProc", "gc_Connection"), Object).State = ConnectionState.Open)
                           Next
                       End Sub)
        Assert.Equal({False, False, False, False}, results)
        ' The expected messages are: the missing file, then the database without the marker ("not
        ' a valid database"), then the text file, which fails to open.
        Assert.Equal(3, seen.Count)
        Assert.Contains("cannot locate the following", seen(0))
        Assert.Equal("The selected database is not a valid database.", seen(1))
        Assert.StartsWith("An error occured while opening the database.", seen(2))
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersOnlyANewerVersionThatIsNotFinal()
        Dim site As String = Path.Combine(Path.GetTempPath(), "lrupd-" & Guid.NewGuid().ToString("N")), v = JobTests.CurrentVersion()
        Dim server As Process = JobTests.StartUpdateSite(site)
        Dim offered As New List(Of Boolean), seen As List(Of String)
        Try
            seen = Run(Sub()
                           Dim fm = OpenMain()
                           ' Each case is version plus final flag. The same version with final 0
                           ' is not offered and gives the "latest version" message. A higher major
                           ' is offered. A newer build with final "1" is neither offered nor
                           ' reported. A newer build with final "0" is offered.
                           For Each m In {({v(0), v(1), v(2), 0}), ({v(0) + 1, 0, 0, 0}), ({v(0), v(1), v(2) + 1, 1}), ({v(0), v(1), v(2) + 1, 0})}
                               JobTests.WriteManifest(site, m(0), m(1), m(2), CStr(m(3)))
                               Dim notice As frmUpdate = JobTests.CheckForUpdates(fm)
                               offered.Add(notice IsNot Nothing)
                               If notice IsNot Nothing Then notice.Close()
                           Next
                       End Sub)
        Finally
            server.Kill()
        End Try
        Assert.Equal({False, True, False, True}, offered)
        ' Only the same version is the latest; a newer final build says nothing.
        Assert.Equal(1, seen.Count)
        Assert.StartsWith("You are using the latest version of ", seen(0))
    End Sub

    <Fact>
    Public Sub CancellingTheDownloadStopsItAndLeavesNoUpdateToInstall()
        Dim site As String = Path.Combine(Path.GetTempPath(), "lrupd-" & Guid.NewGuid().ToString("N")), v = JobTests.CurrentVersion()
        ' Three million bytes keep the download running long enough for the cancel to land partway
        ' through.
        JobTests.WriteManifest(site, v(0), v(1), v(2) + 1, "0", 3000000)
        Dim server As Process = JobTests.StartUpdateSite(site), seen As List(Of String)
        Try
            seen = Run(Sub()
                           Dim done As Boolean
                           ' The filter fires on every message. The done flag makes it click
                           ' Cancel only once, on the first visible progress form. BeginInvoke
                           ' runs the click after the filter returns instead of inside it.
                           Dim filter As New OnPump(Sub()
                                                        Dim f As msgForm = Application.OpenForms.OfType(Of msgForm).FirstOrDefault()
                                                        If done OrElse f Is Nothing OrElse Not f.Visible Then Exit Sub
                                                        done = True
                                                        f.BeginInvoke(New MethodInvoker(Sub() Click(f, "cmdCancel_Click")))
                                                    End Sub)
                           Application.AddMessageFilter(filter)
                           Click(JobTests.CheckForUpdates(OpenMain()), "cmdDownload_Click")
                           Application.RemoveMessageFilter(filter)
                       End Sub, "Yes")
        Finally
            server.Kill()
        End Try
        Assert.Equal({"Are you sure you want to Cancel?"}, seen)
        ' A cancelled download leaves a partial file, and RunUpdate stays "0" so no install is
        ' scheduled.
        Assert.True(New FileInfo(Path.Combine(AppDir(), "WMUpdate.exe")).Length < 3000000)
        Assert.Equal("0", Mem("mdlGProc", "gf_GetfromReg", RegKey(), "RunUpdate", ""))
    End Sub

    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBack()
        ' The empty string is included, so round-tripping must also work on no input.
        For Each t In {"", "admin", "12/31/2030", "Pa$$ w0rd~!"}
            Assert.Equal(t, Mem("mdlGProc", "DoDecrypt", Mem("mdlGProc", "DoEncrypt", t)))
        Next
    End Sub

    <Fact>
    Public Sub MyTrimDropsLeadingAndTrailingControlCharacters()
        Assert.Equal("a b", Mem("mdlGProc", "MyTrim", vbTab & " a b" & vbNullChar & vbCrLf))
        Assert.Equal("x", Mem("mdlGProc", "MyTrim", "x"))
        ' A string made only of control characters and spaces gives Nothing rather than an empty
        ' string.
        Assert.Null(Mem("mdlGProc", "MyTrim", vbNullChar & " "))
    End Sub
End Class
