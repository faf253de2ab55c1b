Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Reflection

' Web test host: a temporary copy of the built site (001_AldeVan/src with bin/) with its own SQLite database from db/schema.sql
' and its own appSettings, served by scripts/start-web.sh on free ports of 127.0.0.1. Test-only: Seed.aspx in the copy.
Public Class WebSite
    Implements IDisposable

    Public Shared ReadOnly Repo As String = FindRepo()
    Public Const ProdCode As String = "BM08E"   ' what the licence check leaves in Session("gs_ProdCode"); WebUsers.Misc1
    Public ReadOnly SiteDir, DbPath, BaseUrl As String
    Private ReadOnly RunDir As String
    Private Host As Process

    Public Sub New()
        Me.New(Nothing)
    End Sub

    ' lang: the LANG the host runs under (so the server's culture), else this machine's.
    Friend Sub New(lang As String)
        SiteDir = Path.Combine(Path.GetTempPath(), "aldevan-test-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        RunDir = SiteDir & "-run"
        CopyTree(Path.Combine(Repo, "001_AldeVan", "src"), SiteDir)
        DbPath = Path.Combine(SiteDir, "bq.db")
        Shell("sqlite3 '" & DbPath & "' < '" & Path.Combine(Repo, "db", "schema.sql") & "'")
        Dim cfg As String = File.ReadAllText(Path.Combine(SiteDir, "Web.Config"))
        cfg = cfg.Substring(0, cfg.IndexOf("<appSettings>")) &
            "<appSettings>" & vbCrLf & "<add key='DBName' value = '" & DbPath & "' />" & vbCrLf &
            "<add key='DataProvider' value = 'JET' />" & vbCrLf & "<add key='TimeIncr' value = '0.25' />" & vbCrLf &
            "<add key='SkipEval' value = '0' />" & vbCrLf & "<add key='AutoPost' value = '0' />" & vbCrLf &
            "<add key='FirstDay' value = '1' />" & vbCrLf & "<add key='MaximumRecords' value='1000' />" & vbCrLf &
            "</appSettings>" & vbCrLf & "</configuration>"
        File.WriteAllText(Path.Combine(SiteDir, "Web.Config"), cfg)
        File.Copy(GetType(WebSite).Assembly.Location, Path.Combine(SiteDir, "bin", "AldeVan.Tests.dll"))
        File.WriteAllText(Path.Combine(SiteDir, "Seed.aspx"), File.ReadAllText(Path.Combine(SiteDir, "Default.aspx")).
            Replace("AldeVan.Frm_MobileLogin", "AldeVan.Tests.SeedLogin"))
        Dim port As Integer = FreePort()
        BaseUrl = "http://127.0.0.1:" & port & "/"
        Dim psi As New ProcessStartInfo("bash", "'" & Path.Combine(Repo, "scripts", "start-web.sh") & "' '" & SiteDir & "' " & port)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("RUN_DIR") = RunDir
        psi.EnvironmentVariables("FCGI_PORT") = CStr(FreePort())
        If lang IsNot Nothing Then psi.EnvironmentVariables("LANG") = lang
        Host = Process.Start(psi)
        Dim b As New Browser(Me)
        For i As Integer = 1 To 120
            Try
                b.Get("Default.aspx")
                If b.Status = 200 Then Exit For
            Catch
            End Try
            Threading.Thread.Sleep(500)
        Next
    End Sub

    ' A statement on the site's database through the OleDb stand-in the site uses (? parameters in order).
    Public Function Exec(sql As String, ParamArray args() As Object) As Integer
        Return Run(sql, args, Function(cmd) cmd.ExecuteNonQuery())
    End Function

    Public Function Scalar(sql As String, ParamArray args() As Object) As Object
        Return Run(sql, args, Function(cmd) cmd.ExecuteScalar())
    End Function

    ' The rows of a query, as a DataTable (row("Column")).
    Public Function Rows(sql As String, ParamArray args() As Object) As DataTable
        Return Run(sql, args, Function(cmd)
                                  Dim ds As New DataSet()
                                  Activator.CreateInstance(cmd.GetType().Assembly.GetType("System.Data.OleDb.OleDbDataAdapter"), cmd).Fill(ds, "t")
                                  Return ds.Tables("t")
                              End Function)
    End Function

    Private Function Run(Of T)(sql As String, args() As Object, f As Func(Of Object, T)) As T
        Dim cnType As Type = GetType(AldeVan.Frm_MobileLogin).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        Dim cn As Object = Activator.CreateInstance(cnType, "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & DbPath)
        cn.Open()
        Try
            Dim cmd As Object = Activator.CreateInstance(cnType.Assembly.GetType("System.Data.OleDb.OleDbCommand"), sql, cn)
            For i As Integer = 0 To args.Length - 1 : cmd.Parameters.AddWithValue("@p" & i, args(i)) : Next
            Return f(cmd)
        Finally
            cn.Close()
        End Try
    End Function

    ' A company, and an employee who is a mobile user (WebUsers row); password: SecurityTable module 0 settings, else the ID.
    Public Sub AddUser(id As String)
        If CInt(Scalar("SELECT COUNT(*) FROM Company")) = 0 Then Exec("INSERT INTO Company (CoName) VALUES ('Test Company')")
        Exec("INSERT INTO Employee (EmployeeID, Status, EmpBillRate, EmpCostRate, IsSub) VALUES (?, 'A', 100, 50, 0)", id)
        Exec("INSERT INTO WebUsers (EmployeeID, Misc1) VALUES (?, ?)", id, ProdCode)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Shell("RUN_DIR='" & RunDir & "' '" & Path.Combine(Repo, "scripts", "stop-web.sh") & "'")
        Host.WaitForExit(20000)
        Try
            Directory.Delete(SiteDir, True)
            Directory.Delete(RunDir, True)
        Catch
        End Try
    End Sub

    Private Shared Sub Shell(cmd As String)
        Dim p As Process = Process.Start(New ProcessStartInfo("bash", "-c """ & cmd & """") With {.UseShellExecute = False})
        p.WaitForExit()
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Shared Sub CopyTree(src As String, dst As String)
        Directory.CreateDirectory(dst)
        For Each f As String In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dst, Path.GetFileName(f)))
        Next
        For Each d As String In Directory.GetDirectories(src)
            If Path.GetFileName(d) <> "obj" Then CopyTree(d, Path.Combine(dst, Path.GetFileName(d)))
        Next
    End Sub

    Private Shared Function FindRepo() As String
        Dim d As String = Path.GetDirectoryName(New Uri(GetType(WebSite).Assembly.CodeBase).LocalPath)
        While Not File.Exists(Path.Combine(d, "scripts", "start-web.sh"))
            d = Path.GetDirectoryName(d)
        End While
        Return d
    End Function
End Class

' An HTTP client with cookies (one session) that follows redirects; Html, Url and Status describe the last page.
Public Class Browser
    Private ReadOnly Site As WebSite
    Private ReadOnly Cookies As New CookieContainer()
    Public Html As String = "", Url As String = "", Status As Integer

    Public Sub New(site As WebSite)
        Me.Site = site
    End Sub

    ' Logs in behind the licence check (Seed.aspx): the rest of bn_login_Click runs for this user, and on success the home card shows.
    Public Function Login(uid As String, Optional pwd As String = Nothing, Optional evalDays As Integer = 0) As String
        Return [Get]("Seed.aspx?uid=" & Uri.EscapeDataString(uid) & "&pwd=" & Uri.EscapeDataString(If(pwd, uid)) & "&evaldays=" & evalDays)
    End Function

    Public Function [Get](page As String) As String
        Return Send(page, Nothing)
    End Function

    ' Posts the given fields (name, value, name, value, ...) to the page.
    Public Function Post(page As String, ParamArray fields() As String) As String
        Dim sb As New StringBuilder()
        For i As Integer = 0 To fields.Length - 2 Step 2
            sb.Append(If(i = 0, "", "&") & Uri.EscapeDataString(fields(i)) & "=" & Uri.EscapeDataString(fields(i + 1)))
        Next
        Return Send(page, sb.ToString())
    End Function

    ' Posts the last page's form: its hidden fields plus the given ones, to its action (or to the same page).
    Public Function Submit(ParamArray fields() As String) As String
        Dim all As New List(Of String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*type=""hidden""[^>]*>", RegexOptions.IgnoreCase)
            Dim n As Match = Regex.Match(m.Value, "name=""([^""]*)""", RegexOptions.IgnoreCase)
            Dim v As Match = Regex.Match(m.Value, "value=""([^""]*)""", RegexOptions.IgnoreCase)
            If n.Success AndAlso Array.IndexOf(fields, n.Groups(1).Value) < 0 Then all.AddRange({WebUtility.HtmlDecode(n.Groups(1).Value), WebUtility.HtmlDecode(v.Groups(1).Value)})
        Next
        all.AddRange(fields)
        Dim action As Match = Regex.Match(Html, "<form[^>]*action=""([^""]*)""", RegexOptions.IgnoreCase)
        Return Post(New Uri(New Uri(Url), If(action.Success, WebUtility.HtmlDecode(action.Groups(1).Value), Url)).ToString(), all.ToArray())
    End Function

    Private Function Send(page As String, body As String) As String
        Dim req As HttpWebRequest = CType(WebRequest.Create(New Uri(New Uri(Site.BaseUrl), page)), HttpWebRequest)
        req.CookieContainer = Cookies
        req.Timeout = 120000
        If body IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Dim data As Byte() = Encoding.UTF8.GetBytes(body)
            req.GetRequestStream().Write(data, 0, data.Length)
        End If
        Dim resp As HttpWebResponse
        Try
            resp = CType(req.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            resp = CType(ex.Response, HttpWebResponse)
        End Try
        Using r As New StreamReader(resp.GetResponseStream())
            Html = r.ReadToEnd()
        End Using
        Url = resp.ResponseUri.ToString()
        Status = CInt(resp.StatusCode)
        resp.Close()
        Return Html
    End Function

    ' The page's text without tags, spaces collapsed.
    Public ReadOnly Property Text As String
        Get
            Return Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(Html, "<[^>]*>", " ")), "\s+", " ")
        End Get
    End Property
End Class

' Test-only page, present only in the test copy of the site (Seed.aspx): leaves the session as bn_login_Click leaves it once
' fb_IsLicencedCopy has passed (the licence stand-in refuses every key), then runs the rest of bn_login_Click as written.
Public Class SeedLogin
    Inherits AldeVan.Frm_MobileLogin
    Public Shared LastConnection As Object

    Private Sub Seed_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Request("state") <> "" Then
            Response.Write("Connection=" & LastConnection.State.ToString() & ";Address=" & Request.UserHostName)
            Response.End()
        End If
        Dim UID As String = Request("uid"), PD As String = Request("pwd")
        ' fp_GetWebConfiguration, connection, client address: as bn_login_Click does before the licence check.
        Call_("fp_GetWebConfiguration")
        Dim cn As Object = Activator.CreateInstance(GetType(AldeVan.Frm_MobileLogin).Assembly.GetType("System.Data.OleDb.OleDbConnection"), CStr(Session("gs_ConnectString")))
        cn.Open()
        Session("cnGlobal") = cn
        LastConnection = cn
        Session("gs_ClientIPAddress") = Request.UserHostName
        ' What a passed fb_IsLicencedCopy leaves: company, registration or evaluation state, the licence globals (5 paid users).
        Dim cmd As Object = Activator.CreateInstance(cn.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"), "SELECT CoName FROM Company", cn)
        Session("gs_CoName") = cmd.ExecuteScalar() & ""
        Dim days As Integer = CInt(Val(Request("evaldays")))
        Session("InEvalMode") = days > 0
        If days > 0 Then
            Session("EvalMsg1") = "You are currently using an evaluation copy."
            Session("EvalMsg2") = "The program will expire on " & Today.AddDays(days).ToShortDateString() & "."
            Session("EvalMsg3") = "Days remaining = " & days
        End If
        Session("gvi_NumOfPaidWebUsers") = 5
        Session("gs_ProdFlavor") = "ENT"
        Session("gs_ProdCode") = WebSite.ProdCode
        ' The rest of bn_login_Click.
        If Call_("fb_IsWebUser", UID) = True Then
            If Call_("fb_IsValidBQPassword", UID, PD) Then
                Session("gb_SecurityOn") = Call_("fp_IsBQSecurityOn")
                Call_("fp_GetTimeCardUserSecurity", Session("gs_UserID"))
                Call_("fp_GetExpenseLogUserSecurity", Session("gs_UserID"))
                Call_("fp_getTimerUserSecurity", Session("gs_UserID"))
                If Call_("gf_UserLog", Session("gs_UserID"), "LOGON") Or Session("InEvalMode") = True Then
                    RedirectToMobilePage("MobileTimeCard.aspx")
                Else
                    Session("gs_UserID") = ""
                    Session("gs_UserPassword") = ""
                End If
            End If
        End If
    End Sub

    Private Function Call_(name As String, ParamArray args() As Object) As Object
        Try
            Return GetType(AldeVan.Frm_MobileLogin).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Me, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function
End Class
