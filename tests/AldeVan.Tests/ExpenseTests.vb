Imports System.Net
Imports System.Text.RegularExpressions

' The expense log through the pages as served, each begun behind the login, then the rules they rest on.
Public Class ExpenseTests
    Implements IClassFixture(Of WebSite)
    Private ReadOnly Site As WebSite

    Public Sub New(site As WebSite)
        Me.Site = site
        SyncLock site
            If CInt(site.Scalar("SELECT COUNT(*) FROM Expense")) = 0 Then
                site.Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus) VALUES ('P100', 'Bridge', 'Active'), ('P200', 'Road', 'Active'), ('P900', 'Old', 'Closed')")
                site.Exec("INSERT INTO Expense (ExpID, ExpDescription, ExpCost, ExpMarkup, ExpBillable, Tax1_Rate, Tax2_Rate, Tax3_Rate, IsInActive) VALUES " &
                          "('HOTEL', 'Hotel night', 120, 20, -1, 8, 0, 0, 0), ('MILES', 'Mileage', 0.5, 10, -1, 5, 5, 0, 0), ('MEAL', 'Meals', 25, 0, 0, NULL, NULL, NULL, 0)")
            End If
        End SyncLock
    End Sub

    ' A mobile user logged in behind the licence check; the user log is emptied so the paid-user count never refuses a login.
    Private Function LogIn(uid As String) As Browser
        Site.AddUser(uid)
        Dim b As New Browser(Site)
        b.Login(uid)
        Assert.EndsWith("/MobileTimeCard.aspx", b.Url)
        Site.Exec("DELETE FROM BQUsers")
        Return b
    End Function

    ' Picks the list or object-list choice showing this text (or the only one), as a tap does.
    Private Shared Sub Choose(b As Browser, list As String, Optional text As String = "[^<]*")
        Dim m As Match = Regex.Match(b.Html, "name=""" & list & """ value=""([^""]*)""[^>]*>" & text & "</button>")
        Assert.True(m.Success, list & " has no choice " & text & " in: " & b.Text)
        b.Submit(list, WebUtility.HtmlDecode(m.Groups(1).Value))
    End Sub

    Private Shared Sub Follow(b As Browser, text As String)
        b.Get(WebUtility.HtmlDecode(Regex.Match(b.Html, "<a href=""([^""]*)"">" & text & "</a>").Groups(1).Value))
    End Sub

    Private Function Entries(uid As String) As List(Of Object())
        Return Site.Rows("SELECT ProjectID, ExpID, ELDescription, ELDate, ELUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ELPosted, Reimbursable FROM ExpenseLog WHERE EmployeeID = ? ORDER BY ELDate", uid).
            Rows.Cast(Of Data.DataRow)().Select(Function(r) r.ItemArray).ToList()
    End Function

    ' An entry as the add pages leave it: ELID a GUID, date 'yyyy-MM-dd'.
    Private Sub AddRow(uid As String, exp As String, desc As String, day As String, units As Double, cost As Double, markup As Double, amount As Double)
        Site.Exec("INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDescription, ELDate, ELUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ELPosted, ELPaid) " &
                  "VALUES (?, ?, 'P100', ?, ?, ?, ?, ?, ?, ?, -1, -1, 0)", Guid.NewGuid().ToString(), uid, exp, desc, day, units, cost, markup, amount)
    End Sub

    ' The add pages from the description on: description, units, cost, markup, then the flags picked (List1 billable,
    ' List2 approved, List3 reimbursable) and the success card.
    Private Shared Sub FinishEntry(b As Browser, desc As String, units As String, cost As String, mu As String, ParamArray flags() As String)
        Assert.Contains("name=""txt_des""", b.Html)
        b.Submit("txt_des", desc, "Command1", "Next")
        b.Submit("unit", units, "Command1", "Next")
        b.Submit("cost", cost, "Command1", "Next")
        b.Submit("Mu", mu, "Command1", "Next")
        For Each f In flags : Choose(b, f) : Next
        Follow(b, "Save the expense entry")
    End Sub

    ' The home card's expense link opens the menu with add, edit, search, view and delete (no security set).
    <Fact>
    Public Sub ExpenseMenu()
        Dim b As Browser = LogIn("EW8")
        Follow(b, "Expense log")
        Assert.EndsWith("/frm_MobileMenu.aspx", b.Url)
        For Each link In {"frm_MobileInsert.aspx", "frm_MobileDelete.aspx", "frm_MobileSearch.aspx", "frm_MobileView.aspx", "MobileTimeCard.aspx"}
            Assert.Contains("href=""" & link & """", b.Html)
        Next
    End Sub

    ' Today from the date links, a recent or active project, an expense from the list, then description to flags;
    ' the success card inserts the row: 2 x 120 = 240, markup 20% = 48, tax 8% on the markup: 240 + 51.84.
    <Fact>
    Public Sub AddExpenseEntry()
        Dim b As Browser = LogIn("EW9")
        b.Get("frm_MobileInsert.aspx")
        b.Get(Regex.Match(b.Html, "href=""(frm_MobileInsert1\.aspx\?Date=[^""]*)""").Groups(1).Value)
        Choose(b, "Prj_list", "P200")
        Choose(b, "Exp_List", "HOTEL")
        Assert.Contains("value=""Hotel night""", b.Html)
        b.Submit("txt_des", "Hotel in Lyon", "Command1", "Next")
        b.Submit("unit", "2", "Command1", "Next")
        Assert.Contains("value=""120""", b.Html)
        b.Submit("cost", "120", "Command1", "Next")
        Assert.Contains("value=""20""", b.Html)
        b.Submit("Mu", "20", "Command1", "Next")
        Choose(b, "List3")
        Assert.Contains("Reset EL = Reimbursable", b.Text)
        Follow(b, "Save the expense entry")
        Assert.Contains("Expenses Entered Successfully!", b.Text)
        b.Get("MEntrySucc.aspx")
        Assert.Equal(200, b.Status)
        Dim r = Assert.Single(Entries("EW9"))
        Assert.Equal({"P200", "HOTEL", "Hotel in Lyon", Today, 2.0, 120.0, 20.0, 291.84, -1L, 0L, -1L}, r.Select(Function(v) If(TypeOf v Is Integer, CLng(v), v)).ToArray())
    End Sub

    ' The view's letter command lists the entries whose expense ID starts with it, an entry shows its details;
    ' the search finds entries by the field picked.
    <Fact>
    Public Sub ViewAndSearchExpenseEntries()
        Dim b As Browser = LogIn("EW10")
        AddRow("EW10", "VAN", "Van hire", "2026-03-04", 1, 80, 0, 80)
        b.Get("frm_MobileView.aspx")
        b.Submit("V", "V")
        Choose(b, "olstTimeEntry", "Van hire")
        Assert.Contains("Project ID : P100 Expense ID : VAN Cost : 80 Units : 1 Change Amount: 80", b.Text)
        b.Get("frm_MobileSearch.aspx")
        b.Submit("cmbSelectField", "1", "cmdGo", "Next")
        b.Submit("txtSearchFor", "VAN", "cmdSearch", "Search")
        Choose(b, "oListDisplay", "VAN")
        Assert.Contains("Description : Van hire", b.Text)
        Choose(b, "oListDisplay", "Expense menu")
        Assert.EndsWith("/frm_MobileMenu.aspx", b.Url)
    End Sub

    ' The entry found, Edit, then date, project, expense, description and units; the update keeps the entry's cost
    ' and markup and recomputes the charge: 2.5 x 0.5 = 1.25 + 10% = 1.375; the Posted flag switched off; Paid, switched
    ' on, still shows on when the flags are shown again, and is switched off.
    <Fact>
    Public Sub EditExpenseEntry()
        Dim b As Browser = LogIn("EW11")
        AddRow("EW11", "MILES", "Drive", "2026-03-04", 100, 0.5, 10, 55.5)
        b.Get("frm_MobileDelete.aspx")
        b.Submit("Exp_text", "Drive", "Command1", "Find")
        Choose(b, "OlstExpenseEntry")
        Choose(b, "OlstExpenseEntry", "Edit")
        Assert.Matches("name=""Txt_date"" value=""0?3/0?4/2026""", b.Html)
        b.Submit("Txt_date", "3/5/2026", "Command1", "Next")
        Assert.Contains("value=""P100""", b.Html)
        b.Submit("Proj_Txt", "P200", "Command1", "Next")
        Assert.Contains("value=""MILES""", b.Html)
        b.Submit("Exp_Txt", "MILES", "Command1", "Next")
        b.Get("MobileEdit0.aspx")
        Assert.Contains("value=""Mileage""", b.Html)
        b.Submit("txt_des", "Drive back", "Command1", "Next")
        Assert.Contains("value=""100""", b.Html)
        b.Submit("unit", "2.5", "Command1", "Next")
        b.Submit("cost", "0.5", "Command1", "Next")
        Choose(b, "List2", "Reset EL = Posted")
        Choose(b, "List3", "Set EL = Paid")
        b.Get("frm_MobileEdit6.aspx")
        Choose(b, "List3", "Reset EL = Paid")
        Follow(b, "Save the changes")
        Assert.Contains("Expense Entry was updated sucessfully!", b.Text)
        Dim r = Assert.Single(Entries("EW11"))
        Assert.Equal({"P200", "MILES", "Drive back", New Date(2026, 3, 5), 2.5, 0.5, 10.0, 1.375, -1L, 0L, 0L}, r.Select(Function(v) If(TypeOf v Is Integer, CLng(v), v)).ToArray())
    End Sub

    ' The entries found by expense ID, one picked, Delete removes its row only.
    <Fact>
    Public Sub DeleteExpenseEntry()
        Dim b As Browser = LogIn("EW12")
        AddRow("EW12", "MEAL", "Lunch", "2026-03-04", 1, 25, 0, 0)
        AddRow("EW12", "MEAL", "Dinner", "2026-03-05", 1, 40, 0, 0)
        b.Get("frm_MobileDelete.aspx")
        b.Submit("Exp_text", "MEAL", "Command1", "Find")
        Choose(b, "OlstExpenseEntry", "2026-03-05 P100 MEAL [^<]*")
        Assert.Contains("Expense Name : Dinner", b.Text)
        Choose(b, "OlstExpenseEntry", "Delete")
        Assert.Contains("Expense Entry Deleted successfully", b.Text)
        Assert.Equal("Lunch", Assert.Single(Entries("EW12"))(2))
    End Sub

    ' The charge: units x cost plus the markup with the taxes on the markup, only when billable. A non-billable expense
    ' gives 0 unless Billable is set (tax rates left empty count as 0); the typed date, typed and found project and
    ' expense pages lead to the same insert.
    <Fact>
    Public Sub Amount_BillableUnitsCostMarkupTaxes()
        Dim b As Browser = LogIn("EAM")
        For Each billable In {False, True}
            b.Get("frm_MobileInsert.aspx?Form2=True")
            b.Submit("Idate", "2/28/2026", "Command2", "Next")
            Follow(b, "Type a project ID")
            b.Submit("Txt_Prj", "P100", "ok", "Next")
            Follow(b, "Type an expense ID")
            Follow(b, "Find an expense by the start of its ID")
            b.Submit("Txt_Find", "ME", "Command1", "Find")
            Choose(b, "Find_List", "MEAL")
            If billable Then FinishEntry(b, "Lunch", "3", "25", "10", "List1") Else FinishEntry(b, "Lunch", "3", "25", "10")
        Next
        Assert.Equal({0.0, 82.5}, Entries("EAM").Select(Function(r) CDbl(r(7))).ToArray())
        Assert.Equal({0L, -1L}, Entries("EAM").Select(Function(r) CLng(r(8))).ToArray())
        ' Mileage: 100 x 0.5 = 50, markup 10% = 5, taxes 5% + 5% on the markup = 5.5.
        Dim m As Browser = LogIn("EAM2")
        m.Get("frm_MobileInsert1.aspx?Date=3/1/2026")
        Follow(m, "Type a project ID")
        Follow(m, "Find a project by the start of its ID")
        m.Submit("Txt_Find", "P1", "Command1", "Find")
        Choose(m, "Find_List", "P100")
        m.Get("frm_MobileInsert2_1.aspx")
        m.Submit("Txt_Exp", "MILES", "Command1", "Next")
        FinishEntry(m, "Drive", "100", "0.5", "10")
        Assert.Equal(55.5, CDbl(Assert.Single(Entries("EAM2"))(7)))
        ' Edited in the same session to 10 units: the update keeps cost and markup, the taxes are not applied: 5 + 0.5.
        m.Get("frm_MobileDelete.aspx")
        m.Submit("Exp_text", "MILES", "Command1", "Find")
        Choose(m, "OlstExpenseEntry")
        Choose(m, "OlstExpenseEntry", "Edit")
        m.Submit("Txt_date", "3/1/2026", "Command1", "Next")
        m.Submit("Proj_Txt", "P100", "Command1", "Next")
        m.Submit("Exp_Txt", "MILES", "Command1", "Next")
        m.Submit("txt_des", "Drive", "Command1", "Next")
        m.Submit("unit", "10", "Command1", "Next")
        m.Submit("cost", "0.5", "Command1", "Next")
        Follow(m, "Save the changes")
        Assert.Equal(5.5, CDbl(Assert.Single(Entries("EAM2"))(7)))
    End Sub

    ' The menu's links by the SecurityTable settings: the supervisor's module 0 switch (field 10), the user's own switch
    ' (module 0, field 11) and the user's module 10 flags read|update|delete|add.
    <Fact>
    Public Sub Menu_SecurityFlagsHideLinks()
        Dim b As Browser = LogIn("ESEC")
        Site.Exec("INSERT INTO SecurityTable (ModuleID, EmployeeID, Settings) VALUES (0, 'SUPERVISOR', '0|0|0|0|0|0|0|0|1|1|1|1'), " &
                  "(0, 'ESEC', 'x|0|0|0|0|0|0|0|0|1|1|1'), (10, 'ESEC', '1|0|1|0')")
        Try
            Dim shown = Function(flags As String)
                            Site.Exec("UPDATE SecurityTable SET Settings = ? WHERE ModuleID = 10", flags)
                            b.Get("frm_MobileMenu.aspx")
                            Return String.Join(",", Regex.Matches(b.Html, "<a href=""[^""]*"">([^<]*)</a>").Cast(Of Match)().Select(Function(x) x.Groups(1).Value.Split(" "c)(0)))
                        End Function
            Assert.Equal("View,Delete,Home", shown("1|0|1|0"))
            Assert.Equal("Add,Search,View,Delete,Home", shown("1|0|1|1"))
            Assert.Equal("Add,Edit,Search,View,Home", shown("1|1|0|1"))
            Assert.Equal("Home", shown("0|1|1|1"))
            Assert.Contains("Access Denied", b.Text)
            Site.Exec("UPDATE SecurityTable SET Settings = 'x|0|0|0|0|0|0|0|0|1|1|0' WHERE ModuleID = 0 AND EmployeeID = 'ESEC'")
            Assert.Equal("Add,Edit,Search,View,Delete,Home", shown("0|0|0|0"))
            Site.Exec("UPDATE SecurityTable SET Settings = '0|0|0|0|0|0|0|0|1|1|0|1' WHERE EmployeeID = 'SUPERVISOR'")
            Assert.Equal("Add,Edit,Search,View,Delete,Home", shown("0|0|0|0"))
            ' A short supervisor setting leaves the rights off; switched on for a user with no expense rights, none are granted.
            Site.Exec("UPDATE SecurityTable SET Settings = '0|0|0|0|1' WHERE EmployeeID = 'SUPERVISOR'")
            Assert.Equal("Add,Edit,Search,View,Delete,Home", shown("0|0|0|0"))
            Site.Exec("UPDATE SecurityTable SET Settings = 'x|0|0|0|0|0|0|0|0|1|1|1' WHERE ModuleID = 0")
            Site.Exec("DELETE FROM SecurityTable WHERE ModuleID = 10")
            Assert.Equal("Home", shown("1|1|1|1"))
        Finally
            Site.Exec("DELETE FROM SecurityTable")
        End Try
    End Sub

    ' The search field picked (0 project, 1 expense ID, 2 date) sets the label, the example and the column searched;
    ' several values separated by commas; a value that is not a date gives the warning.
    <Fact>
    Public Sub Search_ByFieldPicked()
        Dim b As Browser = LogIn("ESRCH")
        AddRow("ESRCH", "SX1", "First", "2026-04-01", 1, 1, 0, 1)
        AddRow("ESRCH", "SX2", "Second", "2026-04-02", 1, 1, 0, 1)
        AddRow("ESRCH", "SX3", "Third", "2026-04-03", 1, 1, 0, 1)
        Site.Exec("UPDATE ExpenseLog SET ProjectID = 'P200' WHERE ExpID = 'SX3'")
        Dim search = Function(field As String, example As String, value As String)
                         b.Get("frm_MobileSearch.aspx")
                         b.Submit("cmbSelectField", field, "cmdGo", "Next")
                         Assert.Contains(example, b.Text)
                         b.Submit("txtSearchFor", value, "cmdSearch", "Search")
                         Return String.Join(",", Regex.Matches(b.Html, "value=""s\d+""[^>]*>([^<]*)<").Cast(Of Match)().Select(Function(x) x.Groups(1).Value))
                     End Function
        Assert.Equal("P200", search("0", "Project ID Example : 98-455:R,97-563:", "P200"))
        Assert.Equal("SX1,SX3", search("1", "Expense ID Example : AF:,CR:", "SX1,SX3"))
        Assert.Matches("^0?4/0?2/2026[^,]*,0?4/0?3/2026", search("2", "Date Example : 02/02/2002", "04/02/2026,04/03/2026"))
        Assert.Equal("", search("1", "Expense ID", "NONE"))
        Assert.Contains("No Data Found For Expense ID : NONE", b.Text)
        search("2", "Date", "someday")
        Assert.Contains("Warning: You Have Entered Wrong Value for the Field", b.Text)
    End Sub

    ' Each add page refuses its bad value with its own message, hides the way on and saves nothing.
    <Fact>
    Public Sub AddPages_RefuseBadValues()
        Dim b As Browser = LogIn("EBAD")
        b.Post("frm_MobileInsert1.aspx", "Idate", "13/45/2026")
        Assert.Contains("The date you entered 13/45/2026 is not valid.", b.Text)
        Assert.Contains("frm_MobileInsert.aspx?Form2=True", b.Html)
        b.Get("frm_MobileInsert2.aspx")
        Assert.Contains("Error!Please Enter ProjectID.", b.Text)
        b.Post("frm_MobileInsert2.aspx", "Txt_Prj", "NOPE")
        Assert.Contains("Error! Project does not Exist.", b.Text)
        Assert.DoesNotContain("Exp_List", b.Html)
        Dim c As Browser = LogIn("EBAD2")
        c.Get("frm_MobileInsert0.aspx")
        Assert.Contains("Error!Please Enter ExpenseID.", c.Text)
        c.Post("frm_MobileInsert0.aspx", "Txt_Exp", "NOPE")
        Assert.Contains("Error! Expense does not Exist.", c.Text)
        Assert.DoesNotContain("txt_des", c.Html)
        Dim n As Integer = 0
        For Each bad In {"abc", "1,000", "-1", ""}
            n += 1
            Dim d As Browser = LogIn("EBU" & n)
            d.Post("frm_MobileInsert4.aspx", "unit", bad)
            Assert.Contains("Error! Enter a Valid Number.", d.Text)
            Assert.DoesNotContain("Command1", d.Html)
            d.Post("MobileInsertCard5.aspx", "cost", bad)
            Assert.Contains("Error! Enter a Valid Number.", d.Text)
            Assert.DoesNotContain("Command1", d.Html)
            d.Post("frm_MobileInsert6.aspx", "Mu", bad)
            Assert.Contains("Error! Enter a Valid Number.", d.Text)
            Assert.DoesNotContain("List1", d.Html)
        Next
        ' After a refused units value the way back leads through description and units again, and the entry is saved then.
        Dim e As Browser = LogIn("EBAD3")
        e.Get("frm_MobileInsert1.aspx?Date=3/2/2026")
        Choose(e, "Prj_list", "P100")
        Choose(e, "Exp_List", "MEAL")
        e.Submit("txt_des", "Snack", "Command1", "Next")
        e.Submit("unit", "two", "Command1", "Next")
        Assert.Contains("Error! Enter a Valid Number.", e.Text)
        Follow(e, "Enter the description and units again")
        FinishEntry(e, "Snack", "2", "4", "0")
        Dim r = Assert.Single(Entries("EBAD3"))
        Assert.Equal({"Snack", 2.0}, {r(2), r(4)})
        Assert.Equal(1, CInt(Site.Scalar("SELECT COUNT(*) FROM ExpenseLog WHERE EmployeeID LIKE 'EB%'")))
    End Sub

    ' A refused project or expense ID is not kept: typed again, the entry is saved on the one found.
    <Fact>
    Public Sub AddPages_RetryAfterRefusedProjectAndExpense()
        Dim b As Browser = LogIn("ERTRY")
        b.Get("frm_MobileInsert1.aspx?Date=3/3/2026")
        Follow(b, "Type a project ID")
        b.Submit("Txt_Prj", "ZZ", "ok", "Next")
        Assert.Contains("Error! Project does not Exist.", b.Text)
        Follow(b, "Pick the project again")
        Follow(b, "Type a project ID")
        b.Submit("Txt_Prj", "P200", "ok", "Next")
        Follow(b, "Type an expense ID")
        b.Submit("Txt_Exp", "XYZ", "Command1", "Next")
        Assert.Contains("Error! Expense does not Exist.", b.Text)
        Follow(b, "Pick the expense again")
        Follow(b, "Type an expense ID")
        b.Submit("Txt_Exp", "HOTEL", "Command1", "Next")
        FinishEntry(b, "Stay", "1", "100", "0")
        Dim r = Assert.Single(Entries("ERTRY"))
        Assert.Equal({"P200", "HOTEL", "Stay"}, {r(0), r(1), r(2)})
    End Sub

    ' The edit and delete pages refuse a bad date, project, expense, units value and a blank or unknown search.
    <Fact>
    Public Sub EditAndDeletePages_RefuseBadValues()
        Dim b As Browser = LogIn("EBED")
        b.Post("frm_MobileEdit1.aspx", "Txt_date", "31/31/2026")
        Assert.Contains("The date you entered 31/31/2026 is not valid.", b.Text)
        Assert.DoesNotContain("Proj_Txt", b.Html)
        b.Post("frm_MobileEdit2.aspx", "Proj_Txt", "NOPE")
        Assert.Contains("Error! Project does not Exist.", b.Text)
        b.Post("MobileEdit0.aspx", "Exp_Txt", "NOPE")
        Assert.Contains("Error! Expense does not Exist.", b.Text)
        b.Post("frm_MobileEdit4.aspx", "unit", "many")
        Assert.Contains("Error!Enter a Number.", b.Text)
        Assert.Contains("frm_MobileEdit2.aspx", b.Html)
        b.Post("frm_MobileDelete1.aspx", "Exp_text", "")
        Assert.Contains("Error!Please enter ExpenseID Or Expense Name.", b.Text)
        b.Post("frm_MobileDelete1.aspx", "Exp_text", "NOPE")
        Assert.Contains("No Record Found.", b.Text)
    End Sub
End Class
