Imports System.Net
Imports System.Text.RegularExpressions

' Time entries and the rules they rest on, through the pages as served, from a session begun behind the login.
Public Class TimeEntryTests
    Implements IClassFixture(Of WebSite)
    Private ReadOnly Site As WebSite

    Public Sub New(site As WebSite)
        Me.Site = site
        If CInt(site.Scalar("SELECT COUNT(*) FROM Project")) > 0 Then Return
        site.Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus, FSID, ACRateSwitch) VALUES " &
                  "('P1', 'Plant one', 'Active', '', 0), ('P2', 'Pier two', 'Active', 'FS2', 0), ('P3', 'Port three', 'Active', '', -1), ('PX', 'Closed job', 'Closed', '', 0)")
        site.Exec("INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable, IsInActive, AC_BillRate, AC_CostRate) VALUES " &
                  "('DES', 'Design', -1, 0, 120, 60), ('DRW', 'Drawing', 0, 0, 80, 40), ('OLD', 'Retired', 0, -1, 1, 1)")
        site.Exec("INSERT INTO FeeScheduleDetail (FSID, ActivityID, EGID, FSBillRate, FSCostRate) VALUES ('FS2', 'DES', 'EG1', 130, 65)")
    End Sub

    ' A logged-in employee (bill/cost 100/50, overtime 150/40), in employee group EG1.
    Private Function User(id As String) As Browser
        Site.AddUser(id)
        Site.Exec("UPDATE Employee SET EmpOTBillRate = 150, EmpOTCostRate = 40 WHERE EmployeeID = ?", id)
        Site.Exec("INSERT INTO EmployeeGroupDetail (EGID, EmployeeID) VALUES ('EG1', ?)", id)
        Site.Exec("DELETE FROM BQUsers")
        Dim b As New Browser(Site)
        b.Login(id)
        Assert.EndsWith("/MobileTimeCard.aspx", b.Url)
        Return b
    End Function

    Private Function Entries(id As String) As List(Of Object())
        Return Site.Rows("SELECT ProjectID, ActivityID, TEDate, TEHours, aHours, TEDescription, TEBill, TEOT, TEXtraWork, TEPosted, " &
                         "TEBillRate, TECostRate, ProjectName, TEID FROM TimeEntry WHERE EmployeeID = ? ORDER BY TEDate", id).Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray).ToList()
    End Function

    Private Sub AddRow(id As String, teid As String, prj As String, act As String, day As Date, hours As Double)
        Site.Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, aHours, TEDescription, TEBill, TEOT) " &
                  "VALUES (?, ?, ?, ?, ?, ?, ?, ?, 'Old text', -1, -1)", teid, id, prj, prj & " job", act, day, hours, hours)
    End Sub

    ' Picks the list item, object-list row or command shown with this text (a button of the page's form).
    Private Shared Sub Pick(b As Browser, text As String)
        Dim m As Match = Regex.Match(b.Html, "name=""([^""]+)"" value=""([^""]+)""[^>]*>" & Regex.Escape(WebUtility.HtmlEncode(text)) & "</button>")
        Assert.True(m.Success, "no choice '" & text & "' in: " & b.Text)
        b.Submit(m.Groups(1).Value, WebUtility.HtmlDecode(m.Groups(2).Value))
    End Sub

    ' Follows the link shown with this text.
    Private Shared Sub Follow(b As Browser, text As String)
        Dim m As Match = Regex.Match(b.Html, "<a href=""([^""]*)"">" & Regex.Escape(WebUtility.HtmlEncode(text)) & "</a>")
        Assert.True(m.Success, "no link '" & text & "' in: " & b.Text)
        b.Get(New Uri(New Uri(b.Url), WebUtility.HtmlDecode(m.Groups(1).Value)).ToString())
    End Sub

    ' Adds an entry the typed way: date, project ID, activity ID, hours, description, flags to set, then save.
    Private Shared Sub Add(b As Browser, day As String, prj As String, act As String, bh As String, Optional ah As String = "1", Optional flags As String() = Nothing)
        b.Get("MobileInsertCard.aspx?Form2=True")
        b.Submit("Idate", day)
        Follow(b, "Type a project ID")
        b.Submit("Txt_Prj", prj)
        Follow(b, "Type an activity ID")
        b.Submit("Txt_Act", act)
        b.Submit("bhrs", bh)
        b.Submit("ahrs", ah)
        b.Submit("Txt_Descp", "Typed")
        For Each f As String In If(flags, {})
            Pick(b, "Set TE = " & f)
        Next
        Follow(b, "Save this time entry")
    End Sub

    ' The time-entry menu links to adding (by a listed or a typed date), viewing, editing, deleting and home.
    <Fact>
    Public Sub TimeEntryMenu()
        Dim b As Browser = User("W3")
        b.Get("MobileMenuCard.aspx")
        For Each link In {"MobileInsertCard.aspx", "MobileInsertCard.aspx?Form2=True", "MobileViewCard.aspx", "MobileDeleteCard0_1.aspx?menu=Edit",
                          "MobileDeleteCard0_1.aspx?menu=Delete", "MobileTimeCard.aspx"}
            Assert.Contains("href=""" & link & """", b.Html)
        Next
    End Sub

    ' A listed date, an active project, an active activity, hours, description and a flag make one TimeEntry row.
    <Fact>
    Public Sub AddTimeEntry()
        Dim b As Browser = User("W4")
        b.Post("MobileInsertCard5.2.aspx", "ahrs", "3")
        Assert.Contains("name=""Txt_Descp""", b.Html)
        b.Get("MobileMenuCard.aspx")
        Follow(b, "Add a time entry")
        Follow(b, Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture))
        Assert.DoesNotContain(">PX</button>", b.Html)
        Pick(b, "P2")
        Assert.DoesNotContain(">OLD</button>", b.Html)
        Pick(b, "DES")
        b.Submit("bhrs", "2.5")
        Assert.Contains("value=""2.5""", b.Html)
        b.Submit("ahrs", "3")
        Assert.Contains("value=""Design""", b.Html)
        b.Submit("Txt_Descp", "Site plans")
        Pick(b, "Set TE = XT")
        Assert.Contains("Reset TE = XT", b.Html)
        Follow(b, "Save this time entry")
        Assert.Contains("Time Entry Entered Successfully!!", b.Text)
        Dim r As Object() = Entries("W4").Single()
        Assert.Equal({"P2", "DES", Today, 2.5, 3.0, "Site plans", -1L, 0L, -1L, 0L, 130.0, 65.0, "Pier two"}, r.Take(13).ToArray())
    End Sub

    ' Entries whose activity starts with the chosen letter, listed by project name; a pick shows its fields.
    <Fact>
    Public Sub ViewTimeEntries()
        Dim b As Browser = User("W5")
        AddRow("W5", Guid.NewGuid().ToString(), "P1", "DRW", #3/4/2026#, 4)
        AddRow("W5", Guid.NewGuid().ToString(), "P2", "DES", #3/5/2026#, 2)
        AddRow("W5", Guid.NewGuid().ToString(), "P3", "EST", #3/6/2026#, 1)
        Site.Exec("UPDATE TimeEntry SET ProjectName = NULL WHERE ActivityID = 'EST'")
        b.Get("MobileViewCard.aspx")
        b.Submit("E", "E")
        Assert.Contains("name=""olstTimeEntry"" value=""s0""", b.Html)
        Assert.DoesNotContain("No Activity Found.", b.Text)
        b.Get("MobileViewCard.aspx")
        b.Submit("Q", "Q")
        Assert.Contains("No Activity Found.", b.Text)
        Follow(b, "Choose another letter")
        b.Submit("D", "D")
        Pick(b, "P1 job")
        Assert.Contains("Project ID : P1 Project Name : P1 job Activity ID : DRW Description : Old text Hours: 4", b.Text)
        Pick(b, "Back to the time entry menu")
        Assert.EndsWith("/MobileMenuCard.aspx", b.Url)
    End Sub

    ' An entry of a date, picked and edited (project found by prefix, activity from the list, hours, description,
    ' a flag) is updated in place; flags left alone keep their values; the rates follow the new project and activity.
    <Fact>
    Public Sub EditTimeEntry()
        Dim b As Browser = User("W6")
        Dim teid As String = Guid.NewGuid().ToString()
        AddRow("W6", teid, "P1", "DRW", #3/4/2026#, 4.5)
        b.Get("MobileMenuCard.aspx")
        Follow(b, "Edit a time entry")
        b.Submit("Txt_date", "3/4/2026")
        Pick(b, "P1 DRW 4.5")
        Pick(b, "Edit")
        Assert.Contains("value=""03/04/2026""", b.Html)
        b.Submit("Txt_date", "3/6/2026")
        Assert.Contains("value=""P1""", b.Html)
        Follow(b, "Find a project by its first letters")
        b.Submit("Txt_Find", "P2", "Command1", "Find")
        Pick(b, "P2")
        b.Submit("Proj_Txt", "P2")
        Follow(b, "Choose an activity from the list")
        Pick(b, "DES")
        Assert.Contains("value=""DES""", b.Html)
        b.Submit("Act_Txt", "DES")
        b.Submit("bhrs_Txt", "5")
        b.Submit("ahrs_txt", "6")
        b.Submit("TeDes_txt", "Edited")
        Assert.Contains("Reset TE = OT", b.Html)
        Pick(b, "Set TE = Approved")
        Follow(b, "Save the changes")
        Assert.Contains("Time Entry was updated sucessfully!", b.Text)
        Assert.Equal({"P2", "DES", #3/6/2026#, 5.0, 6.0, "Edited", -1L, -1L, 0L, -1L, 130.0, 65.0, "Pier two", teid}, Entries("W6").Single())
    End Sub

    ' An entry of a date is removed with the Delete command; the other entries stay.
    <Fact>
    Public Sub DeleteTimeEntry()
        Dim b As Browser = User("W7")
        AddRow("W7", Guid.NewGuid().ToString(), "P1", "DRW", #3/4/2026#, 4.5)
        AddRow("W7", Guid.NewGuid().ToString(), "P2", "DES", #3/4/2026#, 2.5)
        b.Get("MobileMenuCard.aspx")
        Follow(b, "Delete a time entry")
        b.Submit("Txt_date", "3/4/2026")
        Pick(b, "P2 DES 2.5")
        Pick(b, "Delete")
        Assert.Contains("Time Entry Deleted", b.Text)
        Assert.Equal("P1", Entries("W7").Single()(0))
        b.Get("MobileDeleteCard0_1.aspx")
        b.Submit("Txt_date", "2/30/2026")
        Assert.Contains("The date you entered 2/30/2026 is not valid.", b.Text)
    End Sub

    ' Billable and actual hours: a non-number, a comma, a negative value and an empty value are refused, in adding and
    ' in editing; once accepted the value is kept and the entry goes on.
    <Fact>
    Public Sub HoursAreValidated()
        Dim b As Browser = User("HV")
        b.Post("MobileInsertCard3.aspx", "Txt_Act", "DRW")
        For Each bad In {"abc", "1,5", "-1", ""}
            b.Post("MobileInsertCard4.aspx", "bhrs", bad)
            Assert.Contains("Error! Enter a Valid Number.", b.Text)
            Assert.DoesNotContain("name=""ahrs""", b.Html)
            b.Post("MobileInsertCard5.2.aspx", "ahrs", bad)
            Assert.Contains("Error! Enter a Valid Number.", b.Text)
            Assert.DoesNotContain("name=""Txt_Descp""", b.Html)
        Next
        For Each bad In {"abc", "1,5", "-1", ""}
            b.Post("MobileEditCard4.aspx", "bhrs_Txt", bad)
            Assert.Contains("Error! Enter a Valid Number.", b.Text)
            b.Post("MobileEditCard5.aspx", "ahrs_txt", bad)
            Assert.Contains("Error! Enter a Valid Number.", b.Text)
        Next
        Follow(b, "Type the actual hours again")
        Assert.EndsWith("/MobileEditCard4.aspx", b.Url)
        b.Post("MobileInsertCard4.aspx", "bhrs", "1.5")
        Assert.Contains("value=""1.5""", b.Html)
        b.Post("MobileInsertCard5.2.aspx", "ahrs", "2")
        Assert.Contains("value=""Drawing""", b.Html)
        b.Post("MobileEditCard5.aspx", "ahrs_txt", "0")
        Assert.DoesNotContain("Error!", b.Text)
        ' A bad value after a good one: the adding pages keep the accepted hours (until saved); editing checks each post.
        b.Post("MobileInsertCard4.aspx", "bhrs", "x")
        Assert.DoesNotContain("Error!", b.Text)
        b.Post("MobileEditCard5.aspx", "ahrs_txt", "x")
        Assert.Contains("Error! Enter a Valid Number.", b.Text)
    End Sub

    ' A refused project or activity ID is not kept: typed again from the refusal's link, the entry is saved on the one found.
    <Fact>
    Public Sub AddPages_RetryAfterRefusedProjectAndActivity()
        Dim b As Browser = User("RTRY")
        b.Get("MobileInsertCard.aspx?Form2=True")
        b.Submit("Idate", "1/12/2026")
        Follow(b, "Type a project ID")
        b.Submit("Txt_Prj", "ZZ")
        Assert.Contains("Error! Project does not Exist.", b.Text)
        Follow(b, "Type the project ID again")
        b.Submit("Txt_Prj", "P2")
        Follow(b, "Type an activity ID")
        b.Submit("Txt_Act", "ZZZ")
        Assert.Contains("Error! Activity does not Exist.", b.Text)
        Follow(b, "Type the activity ID")
        b.Submit("Txt_Act", "DES")
        b.Submit("bhrs", "1")
        b.Submit("ahrs", "1")
        b.Submit("Txt_Descp", "Typed")
        Follow(b, "Save this time entry")
        Assert.Contains("Time Entry Entered Successfully!!", b.Text)
        Dim r As Object() = Entries("RTRY").Single()
        Assert.Equal({"P2", "DES", 130.0, 65.0, "Pier two"}, {r(0), r(1), r(10), r(11), r(12)})
    End Sub

    ' Rates: the activity's rates when the project's switch is on, else the fee schedule line matching the activity and
    ' the employee (here through the employee's group), else the employee's; overtime raises a rate, never lowers it.
    <Fact>
    Public Sub RatesFollowSelectionOrder()
        Dim b As Browser = User("RT")
        Add(b, "1/5/2026", "P3", "DES", "1")
        Add(b, "1/6/2026", "P2", "DES", "1")
        Add(b, "1/7/2026", "P2", "DRW", "1")
        Add(b, "1/8/2026", "P1", "DES", "1")
        Add(b, "1/9/2026", "P2", "DES", "1", flags:={"OT"})
        Assert.Equal("120/60 130/65 100/50 100/50 150/65", String.Join(" ", Entries("RT").Select(Function(r) r(10) & "/" & r(11))))
        Assert.Equal(-1L, Entries("RT")(4)(7))
    End Sub

    ' The menu hides links by the security settings once the supervisor has turned them on (module 0, item 8) and for
    ' this user (module 0, item 9): time entry rights (module 8) read|update|delete|add.
    <Fact>
    Public Sub MenuLinksFollowSecurity()
        Dim b As Browser = User("SEC")
        Dim shown = Function(rights As String) As String
                        Site.Exec("DELETE FROM SecurityTable WHERE EmployeeID IN ('SEC', 'SUPERVISOR')")
                        If rights IsNot Nothing Then
                            Site.Exec("INSERT INTO SecurityTable (ModuleID, EmployeeID, Settings) VALUES (0, 'SUPERVISOR', '0|0|0|0|0|0|0|0|1'), " &
                                      "(0, 'SEC', 'x|0|0|0|0|0|0|0|0|1'), (8, 'SEC', ?)", rights)
                        End If
                        b.Get("MobileMenuCard.aspx")
                        Return String.Join(" ", Regex.Matches(b.Html, "<a href=""([^""]*)"">").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
                    End Function
        Dim all As String = "MobileInsertCard.aspx MobileInsertCard.aspx?Form2=True MobileViewCard.aspx MobileDeleteCard0_1.aspx?menu=Edit " &
                            "MobileDeleteCard0_1.aspx?menu=Delete MobileTimeCard.aspx"
        Assert.Equal(all, shown(Nothing))
        Assert.Equal(all, shown("1|1|1|1"))
        Assert.Equal("MobileInsertCard.aspx MobileInsertCard.aspx?Form2=True MobileViewCard.aspx MobileTimeCard.aspx", shown("1|0|0|1"))
        Assert.Equal("MobileViewCard.aspx MobileDeleteCard0_1.aspx?menu=Delete MobileTimeCard.aspx", shown("1|1|1|0"))
        Assert.Equal("MobileTimeCard.aspx", shown("0|1|1|1"))
        Assert.Contains("Access Denied", b.Text)
        ' Without the user's own switch (module 0, item 9), or the supervisor's (item 8), the rights are not applied.
        Site.Exec("UPDATE SecurityTable SET Settings = 'x|0|0|0|0|0|0|0|0|0' WHERE ModuleID = 0 AND EmployeeID = 'SEC'")
        b.Get("MobileMenuCard.aspx")
        Assert.Contains("Delete a time entry", b.Text)
        shown("0|0|0|0")
        Site.Exec("UPDATE SecurityTable SET Settings = '0|0|0|0|0|0|0|0|0' WHERE EmployeeID = 'SUPERVISOR'")
        b.Get("MobileMenuCard.aspx")
        Assert.Contains("Add a time entry", b.Text)
        shown(Nothing)
        ' A short supervisor setting leaves the rights off; switched on for a user with no time entry rights, none are granted.
        Site.Exec("INSERT INTO SecurityTable (ModuleID, EmployeeID, Settings) VALUES (0, 'SUPERVISOR', '0|0|0|0|1'), (0, 'SEC', 'x|0|0|0|0|0|0|0|0|1')")
        b.Get("MobileMenuCard.aspx")
        Assert.Contains("Delete a time entry", b.Text)
        Site.Exec("UPDATE SecurityTable SET Settings = '0|0|0|0|0|0|0|0|1' WHERE EmployeeID = 'SUPERVISOR'")
        b.Get("MobileMenuCard.aspx")
        Assert.Equal("MobileTimeCard.aspx", String.Join(" ", Regex.Matches(b.Html, "<a href=""([^""]*)"">").Cast(Of Match).Select(Function(m) m.Groups(1).Value)))
        shown(Nothing)
    End Sub

    ' Served under a culture with a comma decimal separator, editing and adding keep the hours and the fee schedule's
    ' fractional rates.
    <Fact>
    Public Sub HoursAndRatesUnderACommaDecimalCulture()
        Using s As New WebSite("de_DE.UTF-8")
            s.AddUser("DE")
            s.Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus, FSID, ACRateSwitch) VALUES ('P1', 'Plant one', 'Active', 'FS1', 0)")
            s.Exec("INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable, IsInActive) VALUES ('DES', 'Design', -1, 0)")
            s.Exec("INSERT INTO FeeScheduleDetail (FSID, ActivityID, EmployeeID, FSBillRate, FSCostRate) VALUES ('FS1', 'DES', 'DE', 112.5, 62.75)")
            s.Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, ActivityID, TEDate, TEHours, aHours, TEDescription) " &
                   "VALUES (?, 'DE', 'P1', 'Plant one', 'DES', '2026-12-14', 4, 4, 'Old text')", Guid.NewGuid().ToString())
            Dim b As New Browser(s)
            b.Login("DE")
            b.Get("MobileDeleteCard0_1.aspx?menu=Edit")
            b.Submit("Txt_date", "14.12.2026")
            Pick(b, "P1 DES 4")
            Pick(b, "Edit")
            For Each f In {"Txt_date", "14.12.2026", "Proj_Txt", "P1", "Act_Txt", "DES", "bhrs_Txt", "3", "ahrs_txt", "3", "TeDes_txt", "Edited"}.Select(Function(v, i) New With {v, i}).GroupBy(Function(x) x.i \ 2)
                b.Submit(f.First().v, f.Last().v)
            Next
            Follow(b, "Save the changes")
            Assert.Contains("Time Entry was updated sucessfully!", b.Text)
            Add(b, "15.12.2026", "P1", "DES", "2")
            Assert.Contains("Time Entry Entered Successfully!!", b.Text)
            Assert.Equal("3/112.5/62.75 2/112.5/62.75", String.Join(" ", s.Rows("SELECT TEHours, TEBillRate, TECostRate FROM TimeEntry ORDER BY TEDate").Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r.ItemArray.Select(Function(v) CDbl(v).ToString(Globalization.CultureInfo.InvariantCulture))))))
        End Using
    End Sub

    ' The date choices: today and the two days before, across month ends (leap year too) and the year end, served at
    ' those dates (libfaketime); a typed date goes on to the project list, a bad one is refused.
    <Fact>
    Public Sub DateChoicesAcrossMonthAndYearEnds()
        Dim b As Browser = User("DT")
        b.Get("MobileInsertCard.aspx?Form2=True")
        b.Submit("Idate", "2/29/2027")
        Assert.Contains("The date you entered 2/29/2027 is not valid.", b.Text)
        Follow(b, "Type the date again")
        b.Submit("Idate", "2/28/2027")
        Assert.Contains("Choose a project:", b.Text)
        Using clock As New FakedSite(Site)
            For Each c In {({"2027-01-01", "01/01/2027", "12/31/2026", "12/30/2026"}), ({"2027-01-02", "01/02/2027", "1/1/2027", "12/31/2026"}),
                           ({"2027-03-02", "03/02/2027", "3/1/2027", "2/28/2027"}), ({"2027-07-01", "07/01/2027", "6/30/2027", "6/29/2027"}),
                           ({"2027-07-19", "07/19/2027", "7/18/2027", "7/17/2027"}), ({"2028-03-01", "03/01/2028", "2/29/2028", "2/28/2028"})}
                Dim html As String = clock.Get(c(0), "MobileInsertCard.aspx")
                Dim links = Regex.Matches(html, "href=""MobileInsertCard1.aspx\?Date=([^""]*)"">([^<]*)<").Cast(Of Match).Select(Function(m) m.Groups(2).Value & "=" & m.Groups(1).Value)
                Assert.True(c.Skip(1).Select(Function(d) d & "=" & d).SequenceEqual(links), c(0) & ": " & html)
            Next
        End Using
    End Sub
End Class

' A second host of the test site's pages whose clock reads the date written to a file (libfaketime preloaded).
Public Class FakedSite
    Implements IDisposable
    Private Const Lib_ As String = "/usr/lib/x86_64-linux-gnu/faketime/libfaketimeMT.so.1"
    Private ReadOnly Dir, Clock, BaseUrl As String
    Private ReadOnly Host As Process

    Public Sub New(site As WebSite)
        Assert.True(File.Exists(Lib_), "libfaketime is needed (Debian package faketime)")
        Dir = site.SiteDir & "-clock"
        Clock = Dir & "-time"
        Shell("cp -r '" & site.SiteDir & "' '" & Dir & "'")
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        BaseUrl = "http://127.0.0.1:" & port & "/"
        File.WriteAllText(Clock, "@2027-01-01 12:00:00")
        Dim psi As New ProcessStartInfo("bash", "'" & Path.Combine(WebSite.Repo, "scripts", "start-web.sh") & "' '" & Dir & "' " & port)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        For Each kv In {"LD_PRELOAD", Lib_, "FAKETIME_TIMESTAMP_FILE", Clock, "FAKETIME_NO_CACHE", "1", "FAKETIME_DONT_FAKE_MONOTONIC", "1",
                        "RUN_DIR", Dir & "-run", "FCGI_PORT", CStr(If(port > 60000, port - 1000, port + 1000))}.Select(Function(s, i) New With {s, i}).GroupBy(Function(x) x.i \ 2)
            psi.EnvironmentVariables(kv.First().s) = kv.Last().s
        Next
        Host = Process.Start(psi)
    End Sub

    ' The page as served on that day.
    Public Function [Get](day As String, page As String) As String
        File.WriteAllText(Clock, "@" & day & " 12:00:00")
        For i As Integer = 1 To 120
            Try
                Using w As New WebClient()
                    Dim html As String = w.DownloadString(BaseUrl & page)
                    If html <> "" Then Return html
                End Using
            Catch ex As WebException
            End Try
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Shell("RUN_DIR='" & Dir & "-run' '" & Path.Combine(WebSite.Repo, "scripts", "stop-web.sh") & "'; rm -rf '" & Dir & "' '" & Dir & "-run' '" & Clock & "'")
        Host.WaitForExit(20000)
    End Sub

    Private Shared Sub Shell(cmd As String)
        Process.Start(New ProcessStartInfo("bash", "-c """ & cmd & """") With {.UseShellExecute = False}).WaitForExit()
    End Sub
End Class
