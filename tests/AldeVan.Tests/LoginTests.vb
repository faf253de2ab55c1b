Imports System.Reflection
Imports System.Runtime.Serialization

' Logging in, the home card, logging out, the session's end and the login's refusals, against the site served by scripts/start-web.sh.
Public Class LoginTests
    Implements IClassFixture(Of WebSite)
    Private ReadOnly Site As WebSite

    Public Sub New(site As WebSite)
        Me.Site = site
    End Sub

    Private Function UserRows(uid As String) As Integer
        Return CInt(Site.Scalar("SELECT COUNT(*) FROM BQUsers WHERE EmployeeID = ?", uid))
    End Function

    ' The login form's post reaches the licence check, which refuses here (no key, no evaluation date): no user log, no session.
    <Fact>
    Public Sub LoginStopsAtLicenceCheck()
        Site.AddUser("W1")
        Dim b As New Browser(Site)
        b.Get("Default.aspx")
        b.Submit("Txt_Userid", "W1", "Txt_Passcode", "W1", "bn_login", "Log in")
        Assert.Contains("An Error Occurred While Validating Licence Key", b.Text)
        Assert.Equal(0, UserRows("W1"))
        b.Get("MobileTimeCard.aspx")
        Assert.EndsWith("/Default.aspx", b.Url)
    End Sub

    <Fact>
    Public Sub Login_RefusesBlankCompany()
        Site.AddUser("CO")
        Dim rows = Site.Rows("SELECT CoName FROM Company").Rows
        Site.Exec("DELETE FROM Company")
        Try
            Dim b As New Browser(Site)
            b.Get("frm_MobileLogin.aspx")
            b.Submit("Txt_Userid", "CO", "Txt_Passcode", "CO", "bn_login", "Log in")
            Assert.Contains("The Company Name in your database is blank", b.Text)
        Finally
            For Each r In rows : Site.Exec("INSERT INTO Company (CoName) VALUES (?)", r(0)) : Next
        End Try
    End Sub

    ' Behind the licence check: not a mobile user; wrong password (the ID, or the SecurityTable password, case aside).
    <Fact>
    Public Sub Login_RefusesNonMobileUserAndWrongPassword()
        Site.AddUser("PW1")
        Site.Exec("INSERT INTO Employee (EmployeeID, Status) VALUES ('NOWEB', 'A')")
        Dim b As New Browser(Site)
        b.Login("NOWEB")
        Assert.Contains("You are not authorized", b.Text)
        b.Login("PW1", "other")
        Assert.Contains("Login Denied: Not a Valid Password", b.Text)
        Assert.Equal(0, UserRows("PW1") + UserRows("NOWEB"))

        Site.AddUser("PW2")
        Site.Exec("INSERT INTO SecurityTable (ModuleID, EmployeeID, Settings) VALUES (0, 'PW2', ?)", Crypt("Secret") & "|1|1")
        b.Login("PW2")
        Assert.Contains("Login Denied: Not a Valid Password", b.Text)
        b.Login("PW2", "SECRET")
        Assert.EndsWith("/MobileTimeCard.aspx", b.Url)
    End Sub

    ' The login's own encryption of a SecurityTable password, kept to one that decrypts back.
    Private Shared Function Crypt(pw As String) As String
        Dim page As Object = FormatterServices.GetUninitializedObject(GetType(AldeVan.Frm_MobileLogin))
        Dim m As MethodInfo = GetType(AldeVan.Frm_MobileLogin).GetMethod("gf_crypt", BindingFlags.NonPublic Or BindingFlags.Instance)
        Do
            Crypt = CStr(m.Invoke(page, {"E", "BRINOMEX", pw}))
        Loop Until CStr(m.Invoke(page, {"D", "BRINOMEX", Crypt})) = pw
    End Function

    ' With all paid users (5) logged on, a licensed copy refuses the user with the counts; an evaluation copy lets them in without a user log.
    <Fact>
    Public Sub Login_UserCountCappedByPaidUsers()
        Site.AddUser("UC")
        For i = 1 To 5 : Site.Exec("INSERT INTO BQUsers (UserID, EmployeeID, Misc1) VALUES (?, ?, ?)", "u" & i, "OTHER" & i, WebSite.ProdCode) : Next
        Try
            Dim b As New Browser(Site)
            b.Login("UC")
            Assert.EndsWith("/Seed.aspx", b.Url.Split("?"c)(0))
            Assert.Contains("Number of purchased licenses = 5 Number of users currently logged = 5", b.Text)
            b.Login("UC", evalDays:=10)
            Assert.EndsWith("/MobileTimeCard.aspx", b.Url)
            Assert.Equal(0, UserRows("UC"))
        Finally
            Site.Exec("DELETE FROM BQUsers WHERE EmployeeID LIKE 'OTHER%'")
        End Try
    End Sub

    ' The home card shows the evaluation messages and links to both menus and to logging out; the user log row is there.
    <Fact>
    Public Sub HomeCard()
        Site.AddUser("W2")
        Dim b As New Browser(Site)
        b.Login("W2", evalDays:=10)
        Assert.EndsWith("/MobileTimeCard.aspx", b.Url)
        Assert.Contains("Days remaining = 10", b.Text)
        For Each link In {"MobileMenuCard.aspx", "frm_MobileMenu.aspx", "inc_MobileEmpLogout.aspx"}
            Assert.Contains("href=""" & link & """", b.Html)
        Next
        Assert.Equal(1, UserRows("W2"))
    End Sub

    <Fact>
    Public Sub HomeCard_WithoutLoginGoesToLogin()
        Dim b As New Browser(Site)
        b.Get("MobileTimeCard.aspx")
        Assert.EndsWith("/Default.aspx", b.Url)
        Assert.Contains("Txt_Userid", b.Html)
    End Sub

    ' Logging out removes the user's BQUsers row and ends the session.
    <Fact>
    Public Sub Logout()
        Site.AddUser("W13")
        Dim b As New Browser(Site)
        b.Login("W13")
        Assert.Equal(1, UserRows("W13"))
        b.Get("inc_MobileEmpLogout.aspx")
        Assert.EndsWith("/Default.aspx", b.Url)
        Assert.Equal(0, UserRows("W13"))
        b.Get("MobileTimeCard.aspx")
        Assert.EndsWith("/Default.aspx", b.Url)
    End Sub

    ' When the session ends (here abandoned by MobileLogout.aspx), Session_End deletes the BQUsers rows of the
    ' session's client address and closes the session's connection.
    <Fact>
    Public Sub SessionEndCleansUp()
        Site.AddUser("W14")
        Dim b As New Browser(Site)
        b.Login("W14")
        Dim address As String = b.Get("Seed.aspx?state=1").Split(";"c)(1).Split("="c)(1)
        Site.Exec("INSERT INTO BQUsers (UserID, EmployeeID, Misc1, Misc2) VALUES ('g14', 'GRID14', ?, ?)", WebSite.ProdCode, address)
        Site.Exec("INSERT INTO BQUsers (UserID, EmployeeID, Misc1, Misc2) VALUES ('h14', 'HOST14', ?, 'elsewhere')", WebSite.ProdCode)
        b.Get("MobileLogout.aspx")
        Assert.EndsWith("/Default.aspx", b.Url)
        Assert.Equal(0, UserRows("GRID14"))
        Assert.Equal(1, UserRows("HOST14"))
        Assert.Contains("Connection=Closed", b.Get("Seed.aspx?state=1"))
        Site.Exec("DELETE FROM BQUsers WHERE EmployeeID = 'HOST14'")
    End Sub
End Class
