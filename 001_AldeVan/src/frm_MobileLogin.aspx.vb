Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.SessionState

Partial Public Class Frm_MobileLogin
	Inherits System.Web.UI.MobileControls.MobilePage

	Implements IRequiresSessionState
	Dim fsProdCode As String

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

	''' <summary>
	''' Handles the page load: on the first GET, not a postback, the login handler runs straight
	''' away so that credentials already in the request are processed without pressing the button;
	''' postbacks rely on the button's own Click event instead.
	''' </summary>
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Request(name) looks through the query string, form, cookies and server variables, so a
		' first request carrying Txt_Userid and Txt_Passcode as query values goes through the
		' whole login here; with neither present the handler returns at its first check and the
		' empty form is shown.
		If Not IsPostBack Then bn_login_Click(bn_login, System.EventArgs.Empty)

	End Sub
	''' <summary>
	''' Runs the login in a fixed order: load configuration and build the connection string, open
	''' the shared session connection, check company data and licensing, confirm the user is a web
	''' user, check the password, load the security rights, then record the logon and redirect. The
	''' sequence stops at the first check that fails and leaves the page shown, with whatever
	''' message that check set.
	''' </summary>
	Private Sub bn_login_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bn_login.Click
		Dim PD As String
		Dim UID As String

		' The handler stops only when both fields are blank, so a request with just one of them
		' still goes on through the checks below.
		If (Request("Txt_Passcode") = "" And Request("Txt_Userid") = "") Then Return

		PD = Request("Txt_Passcode")
		UID = Request("Txt_Userid")
		' Must run before anything touches the database, because it fills gs_ConnectString and
		' gs_ProdCode, which every later query in this class reads from the session.
		fp_GetWebConfiguration()
		If Session("gs_ConnectString") = "" Then
			lblStatus.Text = "BillQuick Mobile is  not configured.Please try again. If the Problem still persists then Contact Technical Support for more Assistance.Thank You!"
			Exit Sub
		End If
		' A connection left in the session by an earlier login in the same session is closed
		' before being replaced, so repeated logins do not leave the old one open.
		If Session("cnGlobal") IsNot Nothing Then Session("cnGlobal").Close()
		' This connection is kept in the session as cnGlobal and stays open after the request; the
		' licensing queries run on it, while the web-user, password and user-log checks open their
		' own connections from the same connection string.
		Dim cnBQ As New System.Data.OleDb.OleDbConnection(Session("gs_ConnectString"))
		cnBQ.Open()
		Session("cnGlobal") = cnBQ
		'Get client IP Address.
		Session("gs_ClientIPAddress") = Request.UserHostName
		' The checks nest, so the password is tested only for a licensed copy and a known web
		' user, and the rights are loaded only after a correct password.
		If fb_IsLicencedCopy() Then
			If (fb_IsWebUser(UID) = True) Then
				'************
				'If Web User, Validate him against BQ Users tables
				'************
				If fb_IsValidBQPassword(UID, PD) Then
					' The security switch must be stored before the three rights loaders run,
					' since each of them applies the per-user flags only when gb_SecurityOn is
					' True.
					Session("gb_SecurityOn") = fp_IsBQSecurityOn()
					' gs_UserID was set by the password check to the trimmed user ID, so the
					' rights are read for that value rather than the raw request field.
					fp_GetTimeCardUserSecurity(Session("gs_UserID"))
					fp_GetExpenseLogUserSecurity(Session("gs_UserID"))
					fp_getTimerUserSecurity(Session("gs_UserID"))
					' VB's Or evaluates both operands, so the logon row is written to BQUsers even
					' in evaluation mode, and an evaluation session is redirected even when that
					' logging returns False.
					If gf_UserLog(Session("gs_UserID"), "LOGON") Or Session("InEvalMode") = True Then
						RedirectToMobilePage("MobileTimeCard.aspx")
					Else
						' A refused logon clears the stored credentials so the session does not
						' keep a user that was not admitted; the page stays shown.
						Session("gs_UserID") = ""
						Session("gs_UserPassword") = ""
					End If
				End If
			End If

		End If
	End Sub

	''' <summary>
	''' Reads the application settings into the session and builds the OLE DB connection string for
	''' the configured provider.
	''' </summary>
	Private Sub fp_GetWebConfiguration()
		Session("gs_DataProvider") = Configuration.ConfigurationSettings.AppSettings("DataProvider")
		' The product code is kept encrypted in the configuration and decrypted here; appending an
		' empty string turns a missing setting into an empty string before decryption.
		Session("gs_ProdCode") = gf_crypt("D", "BRINOMEX", Configuration.ConfigurationSettings.AppSettings("ProdCode") & "")
		Dim lsPW As String
		' The provider is matched case-insensitively; only JET selects the file database, and any
		' other value, including a missing one, falls to the SQL Server branch.
		Select Case UCase(Session("gs_DataProvider"))
			Case "JET"
				lsPW = Configuration.ConfigurationSettings.AppSettings("Password")
				lsPW = CType(gf_crypt("D", "BRINOMEX", lsPW), String)

				Session("gs_ConnectString") = "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & Configuration.ConfigurationSettings.AppSettings("DBName") & ";" & "Jet OLEDB:Database Password=" & lsPW

			Case Else
				Dim ls_WinAuth As String
				ls_WinAuth = Configuration.ConfigurationSettings.AppSettings("UseWinAuth") & ""
				' A blank or missing UseWinAuth is treated as 0, which makes SQL Server login the
				' default.
				If ls_WinAuth.Trim = "" Then
					ls_WinAuth = "0"
				End If

				' Only the exact value 0 after trimming selects SQL login, whose credentials come
				' from the SQLLogin entry of connectionStrings; any other value, such as 1, uses
				' integrated Windows security.
				If ls_WinAuth.Trim = "0" Then
					Session("gs_ConnectString") = "Provider=SQLOLEDB;Data Source=" & Configuration.ConfigurationSettings.AppSettings("ServerName") & _
						";Initial Catalog=" & Configuration.ConfigurationSettings.AppSettings("InitialCatalog") & _
						";" & System.Configuration.ConfigurationManager.ConnectionStrings("SQLLogin").ConnectionString
				Else
					Session("gs_ConnectString") = "Provider=SQLOLEDB;Data Source=" & Configuration.ConfigurationSettings.AppSettings("ServerName") & _
						";Initial Catalog=" & Configuration.ConfigurationSettings.AppSettings("InitialCatalog") & _
					   ";Integrated Security = SSPI;"
				End If
				' The session records SQL for every non-JET provider, whatever spelling was
				' configured, while the JET branch keeps the configured text.
				Session("gs_DataProvider") = "SQL"

		End Select
		' Time increment, auto-post and first day of week are copied as the raw configuration
		' strings; nothing here parses or checks them.
		Session("gl_TimeIncrement") = Configuration.ConfigurationSettings.AppSettings("TimeIncr")
		Session("gi_AutoPost") = Configuration.ConfigurationSettings.AppSettings("AutoPost")
		Session("gi_BQFirstDayOfWeek") = Configuration.ConfigurationSettings.AppSettings("FirstDay")
		fsProdCode = gf_crypt("D", "BRINOMEX", Configuration.ConfigurationSettings.AppSettings("ProdCode") & "")
		Session("SkipTEEval") = System.Configuration.ConfigurationSettings.AppSettings("SkipEval")
	End Sub
	''' <summary>
	''' Loads the single Company row into session values, then decides licensing in two stages: the
	''' registration or evaluation check, then the licence-key check on the shared connection. It
	''' returns False with a label message when no row exists; the final Return is reached only
	''' after an exception, when liErr is 0 and the result is therefore False.
	''' </summary>
	Private Function fb_IsLicencedCopy() As Boolean
		Dim liErr As Short = -1
		Dim LicReader As System.Data.OleDb.OleDbDataReader
		Dim lsSQL As String = "SELECT CoName, COAddress , COCity, COState, COZip,CoPhone,CoFax FROM Company;"

		' The command runs on the session connection opened in the login handler, so this must be
		' called after cnGlobal has been stored.
		Dim LicCommand As System.Data.OleDb.OleDbCommand = New OleDbCommand(lsSQL, CType(Session("cnGlobal"), OleDbConnection))
		LicCommand.CommandText = lsSQL
		LicReader = LicCommand.ExecuteReader(CommandBehavior.SingleRow)
		Try
			' Only the first row is read; the company name stored here is what fp_IsRegistered and
			' ff_LicKeyCheck70 check the keys against.
			If LicReader.Read Then
				Session("gs_CoName") = LicReader("CoName").ToString.Trim
				Session("gs_CoAddress") = LicReader("CoAddress").ToString.Trim
				Session("gs_CoCity") = LicReader("CoCity").ToString.Trim
				Session("gs_CoState") = LicReader("CoState").ToString.Trim
				Session("gs_CoZip") = LicReader("CoZip").ToString.Trim
				Session("gs_CoPhone") = LicReader("CoPhone").ToString.Trim
				Session("gs_CoFax") = LicReader("CoFax").ToString.Trim
			Else
				fb_IsLicencedCopy = False
				lblStatus.Text = "The Company Name in your database is blank. Please enter your company name in BillQuick application."
				Return False
			End If
			' The reader is closed before the further checks, since ff_LicKeyCheck70 passes the
			' same cnGlobal connection on.
			If LicReader.IsClosed = False Then LicReader.Close()
			If fp_IsRegistered() = False Then
				Return False
			End If

			' The licence-key result becomes this function's result; that call also copies product
			' code, flavour, name and paid user count into the session, replacing the gs_ProdCode
			' set from configuration.
			Return ff_LicKeyCheck70(CType(Session("cnGlobal"), OleDbConnection))
		Catch ex As Exception
			' Any exception in the block, including an ExpDate that CDate cannot parse inside
			' fp_IsRegistered, ends here with the message on the label and a False result.
			liErr = 0
			lblStatus.Text = "An Error Occurred While Validating Licence Key" + vbCrLf + "Error: " + ex.Message _
				 + vbCrLf + "Please Contact Technical Support for Assistance."
		Finally
			' The reader may already have been closed in the Try block, so closing is guarded by
			' IsClosed.
			If Not LicReader.IsClosed Then LicReader.Close()
			LicCommand.Dispose()

			LicReader = Nothing
		End Try
		Return liErr <> 0
	End Function

	''' <summary>
	''' Counts WebUsers rows matching both the session product code and the user ID, stores the
	''' count in giBQWebUsers for gf_UserLog, and returns False when it is below 1 or an error
	''' occurs. It also reads the employee's IsSub value into the session, whether or not the user
	''' turned out to be a web user.
	''' </summary>
	Private Function fb_IsWebUser(ByVal UID As String) As Boolean
		' Uses its own connection, opened and closed within this call, rather than cnGlobal.
		Dim cnLC As New OleDbConnection(CType(Session("gs_ConnectString"), String))
		Dim liErr As Short = -1
		Dim IsSubReader As System.Data.OleDb.OleDbDataReader
		cnLC.Open()
		' The OLE DB provider binds ? markers by position, so parameters must be added in the
		' order Misc1 then EmployeeID; the @ names play no part in matching.
		Dim lsSQL As String = "SELECT COUNT(*) FROM WebUsers WHERE  WebUsers.Misc1 = ? AND EmployeeID=?;"
		Dim WebCommand As System.Data.OleDb.OleDbCommand = New OleDbCommand(lsSQL, cnLC)
		' gs_ProdCode here is the value set by ff_LicKeyCheck70, because fb_IsLicencedCopy runs
		' before this call in the login handler.
		WebCommand.Parameters.AddWithValue("@Misc1", Session("gs_ProdCode") & "")
		WebCommand.Parameters.AddWithValue("@EmployeeID", UID & "")
		Try
			If IsDBNull(WebCommand.ExecuteScalar) = False Then
				Session("giBQWebUsers") = WebCommand.ExecuteScalar

				' Zero matching rows marks the user as not a web user; the label message below is
				' then set, but the IsSub lookup still runs.
				If Session("giBQWebUsers") < 1 Then
					liErr = 0
				End If
			Else
				liErr = 0
			End If
			If liErr = 0 Then
				lblStatus.Text = "You are not authorized to use BillQuick Mobile.Please contact your system administrator."

			End If
			' The same command object is reused with new text, so its parameters are cleared
			' first; otherwise the earlier two values would still be sent with the single marker.
			lsSQL = "SELECT IsSub FROM Employee WHERE EmployeeID = ?"
			WebCommand.CommandText = lsSQL
			WebCommand.Parameters.Clear()
			WebCommand.Parameters.AddWithValue("@EmployeeID", UID & "")

			IsSubReader = WebCommand.ExecuteReader
			IsSubReader.Read()
			' An unknown employee gets IsSub set to the string 0.
			If IsSubReader.HasRows = False Then
				Session("ls_IsSub") = "0"
			Else
				Session("ls_IsSub") = IsSubReader("IsSub")
				IsSubReader.Close()
			End If

		Catch ex As Exception
			liErr = 0
			lblStatus.Text = "An Error Occurred While Validating Web Users. Error: " + ex.Message + ".Please Contact Technical Support for Assistance."
		Finally

			cnLC.Close()
			cnLC.Dispose()
			WebCommand.Dispose()
		End Try

		' liErr starts at -1 and any failure sets it to 0, so the result is True only when the
		' count was at least 1 and no exception occurred.
		Return liErr <> 0
	End Function

	''' <summary>
	''' Decides between registered and evaluation use from two encrypted settings, Regkey and
	''' ExpDate, and leaves InEvalMode in the session for later steps. The function has no Return
	''' statement, so its value is whatever was last assigned to its own name.
	''' </summary>
	Private Function fp_IsRegistered() As Boolean
		Dim lsExpDate As String
		Dim lsRegister As String

		lsExpDate = System.Configuration.ConfigurationSettings.AppSettings("ExpDate")
		lsRegister = System.Configuration.ConfigurationSettings.AppSettings("Regkey")

		'Call function to check registration status    
		If lsRegister <> "" Then
			' A non-empty Regkey is decrypted and checked against the company name read in
			' fb_IsLicencedCopy, so that company query must run first.
			lsRegister = DoDecrypt(lsRegister)
			fp_IsRegistered = TimeLockRegLic.gf_IsRegKeyOK(lsRegister, Session("gs_CoName"), "BM08E", "2008V900")
			' When the key does not match the company name, the expiry date decides instead, as in
			' the branch without a key.
			If fp_IsRegistered = False Then
				'Lock didn't decrypt with Coname.This may be an Eval Copy
				Dim lsDate As String
				' ExpDate must decrypt to text CDate can parse; if it cannot, CDate throws and the
				' exception reaches the Catch in fb_IsLicencedCopy.
				lsDate = DoDecrypt(lsExpDate)
				' The evaluation is valid only while the expiry date is strictly after today; on
				' the expiry day itself the copy counts as expired.
				If CDate(lsDate) > Today() Then
					Dim evalDaysLeft As Object
					' DateDiff in days from today to the expiry date gives the remaining days; for
					' example, an expiry date ten days ahead yields 10.
					evalDaysLeft = DateDiff(DateInterval.Day, Today(), CDate(lsDate))
					lblStatus.Text = "You are currently using an evaluation copy of BillQuick Mobile 2008."
					lblStatus.Text += "The program will expire on " & lsDate
					lblStatus.Text += ". Days remaining = " & evalDaysLeft
					fp_IsRegistered = True
					lsRegister = "EVAL"
				Else
					lblStatus.Text = "Your Evaluation period has expired." & vbLf
					lblStatus.Text += "Please call 800-555-0199 to purchase license keys." & vbLf
					lblStatus.Visible = True
					fp_IsRegistered = False
					lblStatus.Text = ""
				End If
			End If
		Else
			Dim lsDate As String
			' Without a Regkey the evaluation messages go into the session values EvalMsg1 to
			' EvalMsg3 rather than onto this page's label.
			lsDate = DoDecrypt(lsExpDate)
			If CDate(lsDate) > Today() Then
				Dim evalDaysLeft As Object
				evalDaysLeft = DateDiff(DateInterval.Day, Today(), CDate(lsDate))
				Session("EvalMsg1") = "You are currently using an evaluation copy of BillQuick Mobile 2008."
				Session("EvalMsg2") = "The program will expire on " & lsDate & "."
				Session("EvalMsg3") = "Days remaining = " & evalDaysLeft
				fp_IsRegistered = True
				lsRegister = "EVAL"
			Else
				Session("EvalMsg1") = "Your Evaluation period has expired." & vbLf
				Session("EvalMsg1") = "Please call 800-555-0199 to purchase license keys." & vbLf
				Session("EvalMsg1") = ""
				fp_IsRegistered = False
				lblStatus.Text = ""
			End If
		End If
		' InEvalMode is True only when an evaluation branch ran; a Regkey that checked out leaves
		' lsRegister holding its decrypted text, so the session records a registered copy.
		' ff_LicKeyCheck70 and the login handler both read this flag.
		If lsRegister = "EVAL" Then
			Session("InEvalMode") = True
		Else
			Session("InEvalMode") = False
		End If
	End Function
	''' <summary>
	''' Checks the typed password against the user's stored security settings and, on success, keeps
	''' the trimmed user ID and password in the session for the rest of the login. On a wrong
	''' password it switches the mobile page to Form2 with a message; an exception returns False
	''' with no message.
	''' </summary>
	Private Function fb_IsValidBQPassword(ByVal UID As String, ByVal PWD As String) As Boolean
		Dim SecCommand As System.Data.OleDb.OleDbCommand
		Dim SecReader As System.Data.OleDb.OleDbDataReader
		Dim cnLC As New OleDbConnection(CType(Session("gs_ConnectString"), String))
		Dim lsSettings As String = ""
		Dim lsPW As String = "", lsUID As String = ""
		Dim li_Err As Short
		Try
			cnLC.Open()
			' ModuleID 0 holds the login record for an employee; its Settings text keeps the
			' encrypted password before the first vertical bar.
			SecCommand = New OleDbCommand("SELECT Settings FROM SecurityTable WHERE ModuleID=0 " & _
				"AND EmployeeID=?", cnLC)
			SecCommand.Parameters.AddWithValue("@EmployeeID", UID.Trim)
			SecReader = SecCommand.ExecuteReader
			' Only the first matching row is used.
			If SecReader.Read Then
				lsSettings = SecReader(0) & ""
				If lsSettings.Trim <> "" Then
					' InStr returns 0 when Settings has no vertical bar, which makes Left receive
					' -1 and throw, so such a value ends in the Catch and the login is refused.
					lsPW = Left(lsSettings, InStr(1, lsSettings, "|") - 1)
					lsUID = Mid(lsSettings, InStr(1, lsSettings, "|"))
					lsPW = gf_crypt("D", "BRINOMEX", lsPW)
					lsSettings = lsPW.Trim + lsUID.Trim
					' The comparison ignores case; the typed password is compared untrimmed, while
					' the value later kept in the session is trimmed.
					If PWD.ToUpper = lsPW.ToUpper Then
						' li_Err is a Short, so True is stored as -1 and False as 0; the later
						' tests only compare it against 0.
						li_Err = True
					Else
						li_Err = False
					End If
				Else
					If PWD.Trim.ToUpper = UID.Trim.ToUpper Then
						li_Err = True
					Else
						li_Err = False
					End If
				End If
			Else
				If PWD.Trim.ToUpper = UID.Trim.ToUpper Then
					li_Err = True
				Else
					li_Err = False
				End If
			End If

			' Form2 becomes the active mobile form so that the text in lblStatus1 is what the user
			' sees.
			If li_Err = 0 Then
				ActiveForm = Form2
				lblStatus1.Text = "Login Denied: Not a Valid Password..."
			Else
				' These session values are what the rights loaders and gf_UserLog receive from the
				' login handler.
				Session("gs_UserID") = UID.Trim
				Session("gs_UserPassword") = PWD.Trim
			End If


			Return li_Err <> 0
		Catch ex As Exception
			Return False
		Finally
			' SecReader and SecCommand are still Nothing if opening the connection failed, hence
			' the checks before closing them.
			If SecReader IsNot Nothing AndAlso Not SecReader.IsClosed Then SecReader.Close()
			cnLC.Close()
			cnLC.Dispose()
			If SecCommand IsNot Nothing Then SecCommand.Dispose()
		End Try
	End Function
	''' <summary>
	''' Maintains the BQUsers table of logged-on users for the current product code. LOGON checks
	''' two limits against the paid web-user count before inserting a row; LOGOFF removes the user's
	''' rows and RESET removes all rows for the product code. A blank employee ID, an action not
	''' listed or a database error gives False.
	''' </summary>
	Private Function gf_UserLog(ByVal empID As String, ByVal fAction As String) As Boolean
		Dim liErr As Short = 0
		' ******************************************************************************************
		' Purpose: Add one record to, or remove a record from, the BQUsers table.
		' Inputs: empID - employee ID, fAction - Whether we add/remove record
		' Returns: Boolean - Whether the log out/in routine finished successfully.
		' ******************************************************************************************

		Session("gsMessage") = ""

		If empID.Trim <> "" Then                                      'If an employee return
			' LOGON first compares giBQWebUsers, stored by fb_IsWebUser, with
			' gvi_NumOfPaidWebUsers, stored by ff_LicKeyCheck70, so it relies on both of those
			' calls having run earlier in the login.
			Select Case fAction.ToUpper     'Case Statement for Commad (Logon or Off
				' ---------------------------------------------------------------------------------
				Case "LOGON"        ' If we are logging onto system
					' Check # of licenses
					' --------------------------------------------------------------------------------------------
					If Session("giBQWebUsers") > Session("gvi_NumOfPaidWebUsers") Then
						Session("gsMessage") = " Number of purchased licenses = " + CStr(Session("gvi_NumOfPaidWebUsers")) + vbLf
						Session("gsMessage") += " Number of Employees marked as Web Users = " + CStr(Session("giBQWebUsers")) + vbLf
						Session("gsMessage") += " If you like to purchase additional licenses, please call " + vbLf
						Session("gsMessage") += " BRINOMEX Software at 310-555-0142.  " + vbLf
						lblStatus.Text = Session("gsMessage")

						Return False ' Numbers of user exceeded
					Else
						' Check current users logged on to BRINOMEX
						' --------------------------------------------------------------------------------------------
						Dim cnLog As New System.Data.OleDb.OleDbConnection(Session("gs_ConnectString"))
						Dim cmdLog As New System.Data.OleDb.OleDbCommand
						Dim lsSQL As String

						Try
							cnLog.Open()
							' The user's own earlier row is deleted first so that it is not
							' counted in the limit check below when the same user logs in again.
							lsSQL = "DELETE FROM BQUsers WHERE (BQUsers.Misc1=?) AND (BQUsers.EmployeeID=?);"

							cmdLog.Connection = cnLog
							cmdLog.CommandText = lsSQL
							cmdLog.Parameters.AddWithValue("@Misc1", Session("gs_ProdCode") & "")
							cmdLog.Parameters.AddWithValue("@EmployeeID", Session("gs_USERID") & "")
							cmdLog.ExecuteNonQuery()
							'                      Purge out of date log (ex: closed from X)

							' Count the current logged on
							' ----------------------------------------------------------------------------------------
							lsSQL = "SELECT COUNT(*) FROM BQUsers WHERE Misc1=?"
							cmdLog.CommandText = lsSQL
							cmdLog.Parameters.Clear()
							cmdLog.Parameters.AddWithValue("@Misc1", Session("gs_ProdCode") & "")
							' liErr is reused as the count of rows still logged on; a null result
							' leaves it at 0.
							If IsDBNull(cmdLog.ExecuteScalar) = False Then
								liErr = cmdLog.ExecuteScalar
							End If
							' The test is >= because the new row is not inserted yet: with 5 paid
							' licences and 4 other rows the login proceeds and makes 5, while 5
							' other rows refuse it.
							If liErr >= Session("gvi_NumOfPaidWebUsers") Then
								Session("gsMessage") = " Number of purchased licenses = " + CStr(Session("gvi_NumOfPaidWebUsers")) + vbLf
								Session("gsMessage") += " Number of users currently logged = " + CStr(liErr) + vbLf
								Session("gsMessage") += " If you like to purchase additional licenses, please call " + vbLf
								Session("gsMessage") += " BRINOMEX Software at 310-555-0142.  " + vbLf
								lblStatus.Text = Session("gsMessage")

								Return False

							End If

							' --------------------------------------------------------------------------------------------
							lsSQL = "INSERT INTO BQUsers(UserID, EmployeeID, LoginTime, Misc1) VALUES(?, ?, ?, ?)"
							' Parameters are cleared and added again in the column order of the
							' INSERT, since the markers are positional.
							cmdLog.CommandText = lsSQL
							cmdLog.Parameters.Clear()
							' Each logon row gets a fresh GUID as its UserID, and the login time
							' is stored as the server's current time formatted as text.
							cmdLog.Parameters.AddWithValue("@UserID", System.Guid.NewGuid.ToString)
							cmdLog.Parameters.AddWithValue("@EmployeeID", empID.ToUpper)
							cmdLog.Parameters.AddWithValue("@LoginTime", Now().ToString)
							cmdLog.Parameters.AddWithValue("@Misc1", Session("gs_ProdCode") & "")
							cmdLog.ExecuteNonQuery()
							Return True
						Catch
							Return False
						Finally
							cnLog.Close()
							cnLog.Dispose()
							cmdLog.Dispose()

						End Try
					End If  'End of Checking # of licenses
					' ------------------------------------------------------------------------------------------
				Case "LOGOFF"

					Dim cnLog As New System.Data.OleDb.OleDbConnection(Session("gs_ConnectString"))
					Dim cmdLog As New System.Data.OleDb.OleDbCommand
					Dim lsSQL As String

					lsSQL = "DELETE FROM BQUsers WHERE (EmployeeID=?) "
					lsSQL += "AND (Misc1 = ?)"
					Try
						cnLog.Open()
						cmdLog.Connection = cnLog
						cmdLog.CommandText = lsSQL
						cmdLog.Parameters.AddWithValue("@EmployeeID", empID.ToUpper)
						cmdLog.Parameters.AddWithValue("@Misc1", Session("gs_ProdCode") & "")
						cmdLog.ExecuteNonQuery()
						Return True
					Catch
						Return False
					Finally
						cnLog.Close()
						cnLog.Dispose()
						cmdLog.Dispose()
					End Try


					' ------------------------------------------------------------------------------------------
				Case "RESET"
					Dim cnLog As New System.Data.OleDb.OleDbConnection(Session("gs_ConnectString"))
					Dim cmdLog As New System.Data.OleDb.OleDbCommand
					Dim lsSQL As String

					lsSQL = "DELETE FROM BQUsers WHERE Misc1 = ? "
					Try
						cnLog.Open()
						cmdLog.Connection = cnLog
						cmdLog.CommandText = lsSQL
						cmdLog.Parameters.AddWithValue("@Misc1", Session("gs_ProdCode") & "")
						cmdLog.ExecuteNonQuery()
						Return True
					Catch
						Return False
					Finally
						cnLog.Close()
						cnLog.Dispose()
						cmdLog.Dispose()
					End Try

			End Select
		Else
			Return False
		End If


	End Function

	Private Function ff_getNumofUsers(ByVal LicKey As String, ByVal pdCode As String) As String

		LicKey = Trim(LicKey)
		If LicKey = "" Then
			ff_getNumofUsers = "5"
		Else
			Dim iPos1 As Integer, iPos2 As Integer
			iPos1 = InStr(LicKey, "-")
			iPos2 = InStr(iPos1 + 1, LicKey, "-")
			If iPos1 = 0 Or iPos2 = 0 Then
				ff_getNumofUsers = "5"
			Else
				Dim iLen As Integer
				iLen = iPos2 - iPos1
				Dim tmp As String
				tmp = Mid(LicKey, iPos1 + 1, iLen - 1)
				If Math.Abs(Val(tmp)) > 32767 Then
					tmp = "32767"
				End If
				Dim iCh1 As Integer
				iCh1 = Val(tmp)


				If UCase(pdCode) = "ENT" Then    'Enterprise
					iCh1 -= 16
					iCh1 = CType(iCh1 / 31, Integer)
				ElseIf UCase(pdCode) = "REG" Then
					iCh1 -= 10
					iCh1 = CType(iCh1 / 25, Integer)
				End If
				If iCh1 < 5 Then iCh1 = 5
				ff_getNumofUsers = Str(iCh1)
			End If
		End If

	End Function

	Private Function ff_GeneratedKey(ByVal coname As String, ByVal numOfusers As String, ByVal pdCode As String) As String
		coname = UCase(coname)
		coname = Trim(coname)
		coname = coname & Session("gs_ProdCode")
		Dim LenName As Integer
		LenName = Len(coname)
		If LenName = 0 Then
			ff_GeneratedKey = ""
		Else
			Dim i As Integer, ch As String, ichar As Integer
			Dim iMin As Integer, iMax As Integer, iTotal As Integer
			For i = 1 To LenName
				ch = Mid(coname, i, i)
				ichar = Asc(ch)
				If i = 1 Then iMin = ichar : iMax = ichar
				If iMin > ichar Then iMin = ichar
				If iMax < ichar Then iMax = ichar
				iTotal += ichar
			Next i
			Dim ch1 As String, ch2 As String, ch3 As String, ch4 As String, ch5 As String, ch6 As String
			Dim iLeft As Integer, iRight As Integer
			iLeft = iMax + iMin
			iRight = iMax - iMin
			Dim ichNumofUsers As Integer
			If UCase(pdCode) = "ENT" Then
				If Val(Trim(numOfusers)) * 31 + 16 < 32767 Then
					ichNumofUsers = Val(Trim(numOfusers)) * 31 + 16
				Else
					ichNumofUsers = 32767
				End If
			Else
				If Val(Trim(numOfusers)) * 25 + 10 < 32767 Then
					ichNumofUsers = Val(Trim(numOfusers)) * 25 + 10
				Else
					ichNumofUsers = 32767
				End If
			End If

			ch1 = Trim(Str(iMin))
			ch2 = Trim(Str(iTotal))
			ch3 = Trim(Str(ichNumofUsers))
			ch4 = Trim(Str(iMax))
			ch5 = Trim(Str(iLeft))
			ch6 = Trim(Str(iRight))
			ff_GeneratedKey = ch1 + ch2 + "-" + ch3 + "-" + ch4 + ch3 + ch5 + ch6
		End If
	End Function
	Private Function ff_GetRegistrationKey(ByVal coname As String, ByVal pdCode As String) As String
		coname = UCase(coname)
		coname = Trim(coname)
		Dim i As Long
		Dim LenName As Long
		LenName = Len(coname)
		If LenName = 0 Then
			Return ""
		End If
		Dim ch As String
		Dim ichar As Long
		Dim iMin As Long
		Dim iMax As Long
		Dim iTotal As Long

		For i = 1 To LenName
			ch = Mid(coname, i, i)
			ichar = Asc(ch)
			If i = 1 Then iMin = ichar : iMax = ichar
			If iMin > ichar Then iMin = ichar
			If iMax < ichar Then iMax = ichar
			iTotal += ichar
		Next i
		Dim isn As Integer
		isn = 300
		iMax = (iMax + Len(coname) = Len(coname))
		iMin += Len(coname)
		Dim iLeft As Long
		Dim iRight As Long
		iLeft = (iMax + iMin + isn) * 12
		iRight = (iMax + iMin) * 13
		Dim ch3 As Long
		If UCase(pdCode) = "ENT" Then    'Enterprise
			ch3 = isn * 31 + 16 + iTotal
		Else
			ch3 = isn * 25 + 10 + iTotal
		End If
		Dim cLeft As String, cmid As String, cRight As String
		cmid = Trim(Str(ch3))
		cLeft = Trim(Str(iLeft))
		cRight = Trim(Str(iRight))
		Return cLeft + "-" + cmid + "-" + cRight
	End Function
	''' <summary>
	''' Security counts as on only when the first character of the supervisor's module 0 settings is
	''' the digit 1; an empty value, or a first character CShort cannot convert, means off.
	''' </summary>
	Private Function fp_IsBQSecurityOn() As Boolean
		Dim lsSecStatus As String
		Dim liSecurityOn As Short

		lsSecStatus = gf_GetSecuritySettings(0, "SUPERVISOR", Session("gs_ConnectString"))
		If lsSecStatus <> "" Then
			Try
				liSecurityOn = CShort(Left(lsSecStatus, 1))
			Catch
				liSecurityOn = 0
			End Try
			If liSecurityOn = 1 Then
				Return True
			Else
				Return False
			End If
		Else
			Return False
		End If
	End Function
	''' <summary>
	''' Sets the time-card rights in the session: every right starts granted except editing billed
	''' entries, then, when security is on, a 0 flag in the user's module 8 settings withdraws it.
	''' The module 31 project-control flags are applied afterwards regardless of the security
	''' switch.
	''' </summary>
	Private Sub fp_GetTimeCardUserSecurity(ByVal UID As String)
		Dim liLoop As Short
		Dim lbaSecSettings(25) As Byte      ' Change the # when add new Rights
		Dim lsSecurity As String

		Session("giAllowToUseTC") = True
		Session("giTEAllowUpdate") = True
		Session("giTEAllowDelete") = True
		Session("giTERUDNUrTEs") = True
		Session("giTEAccesTopEval") = True
		Session("giAllowPostTEs") = True
		Session("giAllowBN_NB") = True
		Session("giTEAllowPrint") = True
		Session("giTEAllowMemo") = True
		Session("giTEAllowAddNew") = True
		Session("gi_TEAllowPostedEdit") = True
		Session("gi_TEAllowBilledEdit") = False
		Session("gi_TEShowBill_CostRates") = True
		Session("gi_TEAllowDescriptionEdit") = True


		' When the settings start with a vertical bar the first and last characters are dropped,
		' so |1,0,1| becomes 1,0,1.
		lsSecurity = gf_GetSecuritySettings(8, UID, Session("gs_ConnectString"))
		If Left(lsSecurity, 1) = "|" Then lsSecurity = Mid(lsSecurity, 2, lsSecurity.Length - 2)
		' Stepping by 2 reads positions 0, 2, 4 and so on into slots 0, 1, 2; with 1,0,1 the slots
		' become 1, 0 and 1. Each flag character must be a digit for the Byte conversion, and the
		' array has slots 0 to 25, so at most 26 flags are taken.
		For liLoop = 0 To Len(Trim(lsSecurity)) - 1 Step 2
			lbaSecSettings(liLoop / 2) = "1"
			lbaSecSettings(liLoop / 2) = CType(lsSecurity.Substring(liLoop, 1), Byte)
		Next liLoop

		' Slots past the end of the string stay 0, so with security on a short or empty settings
		' string withdraws every right tested below; slots 5, 8, 11 and 12 are not consulted.
		If Session("gb_SecurityOn") = True Then
			If lbaSecSettings(0) = 0 Then
				Session("giAllowToUseTC") = False
			End If
			If lbaSecSettings(1) = 0 Then
				Session("giTEAllowUpdate") = False
			End If
			If lbaSecSettings(2) = 0 Then
				Session("giTEAllowDelete") = False
			End If
			If lbaSecSettings(3) = 0 Then
				Session("giTEAllowAddNew") = False
			End If
			If lbaSecSettings(4) = 0 Then
				Session("giTERUDNUrTEs") = False
			End If
			If lbaSecSettings(6) = 0 Then
				Session("giAllowPostTEs") = False
			End If
			If lbaSecSettings(7) = 0 Then
				Session("giAllowBN_NB") = False
			End If
			If lbaSecSettings(9) = 0 Then
				Session("giTEAccesTopEval") = False
			End If
			If lbaSecSettings(10) = 0 Then
				Session("giTEAllowPrint") = False
			End If
			' Billed editing is the one right the flag grants rather than withdraws: any nonzero
			' slot 13 turns it on.
			If lbaSecSettings(13) Then
				Session("gi_TEAllowBilledEdit") = True
			End If
			If lbaSecSettings(14) = 0 Then
				Session("giTEAllowMemo") = False
			End If
			If lbaSecSettings(15) = 0 Then
				Session("gi_TEShowBill_CostRates") = False
			End If
			If lbaSecSettings(16) = 0 Then
				Session("gi_TEAllowPostedEdit") = False
			End If

			If lbaSecSettings(17) = 0 Then
				Session("gi_TEAllowDescriptionEdit") = False
			End If

		End If
		' The project-control flags come from module 31 and are applied even with security off; a
		' 0 in either of the first two slots sets gi_AllowProjectControl False, and nothing here
		' sets it True, so otherwise the session value is left as it was. The array has room for
		' five flags.
		Dim lbaTimeSettings(4) As Byte
		lsSecurity = gf_GetSecuritySettings(31, UID, Session("gs_ConnectString"))
		'Note:0 Allow Project Control
		'     1 Project Control Project Mgr.
		If Left(lsSecurity, 1) = "|" Then lsSecurity = Mid(lsSecurity, 2, lsSecurity.Length - 2)
		liLoop = 0
		' liLoop is reset and used as the slot index while li walks the string in steps of 2.
		For li As Integer = 0 To Len(Trim(lsSecurity)) - 1 Step 2
			lbaTimeSettings(liLoop) = "1"
			lbaTimeSettings(liLoop) = CType(lsSecurity.Substring(li, 1), Byte)
			liLoop += 1
		Next li
		If lbaTimeSettings(0) = 0 Then
			Session("gi_AllowProjectControl") = False
		End If
		If lbaTimeSettings(1) = 0 Then
			Session("gi_AllowProjectControl") = False
		End If
	End Sub


	''' <summary>
	''' Sets the expense-log rights from module 10 the same way as the time-card loader: all start
	''' granted and a 0 flag withdraws one only when security is on. No leading vertical bar is
	''' stripped here, and the function returns its default False since nothing is assigned to it.
	''' </summary>
	Private Function fp_GetExpenseLogUserSecurity(ByVal UID As String) As Boolean
		Dim liLoop As Short
		Dim lbaSecSettings(25) As Byte      ' Change the # when add new Rights
		Dim lsSecurity As String

		Session("giELAllowUpdate") = True
		Session("giELAllowDelete") = True
		Session("giELReadAllEmpData") = True
		Session("giELAccesTopEval") = True
		Session("giELAllowPrint") = True
		Session("giELAccesBillCol") = True
		Session("giELAllowRemb") = True
		Session("giELAllowMarkPaid") = True
		Session("giAllowToUseEL") = True
		Session("giELAllowPost") = True
		Session("giELAllowMemo") = True
		Session("gi_ELAllowBilledEdit") = True
		Session("gi_ELAllowPostedEdit") = True
		Session("giELAllowAddNew") = True
		Session("giELPostWhenEmpIsMgr") = True
		Session("gi_ELAllowDescriptionEdit") = True


		lsSecurity = gf_GetSecuritySettings(10, UID, Session("gs_ConnectString"))
		For liLoop = 0 To Len(Trim(lsSecurity)) - 1 Step 2
			lbaSecSettings(liLoop / 2) = "1"
			lbaSecSettings(liLoop / 2) = CType(lsSecurity.Substring(liLoop, 1), Byte)
		Next liLoop

		' Slots 8, 11, 13 and 17 are not consulted; a short or empty settings string leaves the
		' other slots at 0 and so withdraws those rights.
		If Session("gb_SecurityOn") = True Then

			If lbaSecSettings(0) = 0 Then
				Session("giAllowToUseEL") = False
			End If
			If lbaSecSettings(1) = 0 Then
				Session("giELAllowUpdate") = False
			End If
			If lbaSecSettings(2) = 0 Then
				Session("giELAllowDelete") = False
			End If
			If lbaSecSettings(3) = 0 Then
				Session("giELAllowAddNew") = False
			End If
			If lbaSecSettings(4) = 0 Then
				Session("giELReadAllEmpData") = False
			End If
			If lbaSecSettings(5) = 0 Then
				Session("giELPostWhenEmpIsMgr") = False
			End If
			If lbaSecSettings(6) = 0 Then
				Session("giELAllowPost") = False
			End If
			If lbaSecSettings(7) = 0 Then
				Session("giELAccesBillCol") = False
			End If
			If lbaSecSettings(9) = 0 Then
				Session("giELAllowRemb") = False
			End If
			If lbaSecSettings(10) = 0 Then
				Session("giELAllowMarkPaid") = False
			End If
			If lbaSecSettings(12) = 0 Then
				Session("giELAccesTopEval") = False
			End If
			If lbaSecSettings(14) = 0 Then
				Session("gi_ELAllowBilledEdit") = False
			End If
			If lbaSecSettings(15) = 0 Then
				Session("gi_ELAllowPostedEdit") = False
			End If
			If lbaSecSettings(16) = 0 Then
				Session("giELAllowMemo") = False
			End If
			If lbaSecSettings(18) = 0 Then
				Session("gi_ELAllowDescriptionEdit") = False
			End If



		End If

	End Function
	''' <summary>
	''' Sets the timer rights from module 23 the same way; the array has slots 0 to 6, so at most 7
	''' flags are read, and slots 0 to 5 are used.
	''' </summary>
	Private Function fp_getTimerUserSecurity(ByVal UID As String) As Boolean
		Dim liLoop As Short
		Dim lbaSecSettings(6) As Byte      ' Change the # when add new Rights
		Dim lsSecurity As String

		Session("giTimerAllowRun") = True
		Session("giTimerAllowLog") = True
		Session("giAllowMutipleTimer") = True
		Session("giTimerEmpData") = True
		Session("giTimerAllowBillCol") = True
		Session("giTimerAllowAjust") = True

		lsSecurity = gf_GetSecuritySettings(23, UID, Session("gs_ConnectString"))
		For liLoop = 0 To Len(Trim(lsSecurity)) - 1 Step 2
			lbaSecSettings(liLoop / 2) = "1"
			lbaSecSettings(liLoop / 2) = CType(lsSecurity.Substring(liLoop, 1), Byte)
		Next liLoop
		If Session("gb_SecurityOn") = True Then
			If lbaSecSettings(0) = 0 Then
				Session("giTimerAllowRun") = False
			End If
			If lbaSecSettings(1) = 0 Then
				Session("giTimerAllowLog") = False
			End If
			If lbaSecSettings(2) = 0 Then
				Session("giAllowMutipleTimer") = False
			End If

			If lbaSecSettings(3) = 0 Then
				Session("giTimerEmpData") = False
			End If

			If lbaSecSettings(4) = 0 Then
				Session("giTimerAllowBillCol") = False
			End If
			If lbaSecSettings(5) = 0 Then
				Session("giTimerAllowAjust") = False
			End If

		End If

	End Function
	' *****************************************************************************
	' Purpose: Encrypts and decrypts strings using a very simple encryption method.
	' Inputs: Action (e/d), Key (use encryption key), Src
	' Returns: Encrypted string or un encrypted string
	' *****************************************************************************
	Private Function gf_crypt(ByVal Action As String, ByVal Key As String, ByVal Src As String)
		Dim strKey As String = ""
		Dim intKLen, iI, iKey, iKLen, iChar, iTmp As Short

		'   Function:   Encrypts and decrypts strings using a very simple
		'                   encryption methodology.
		'   Assumes:    All input parameters are valid.
		'   Inputs:     Action = "E" to Encrypt the Src string
		'                   or "D" to Decrypt the Src string
		'               Key    = Value onto which the encryption is to be based
		'               Src    = String to be Encrypted or Decrypted
		'   Returns:    The Result of the encryption or decryption

		intKLen = Key.Length
		' Encryption picks a random seed value and writes it first in hex; each source character
		' is added to the previous output value modulo 255, XORed with the next key character,
		' appended in hex, and then becomes the value added to the next character. Decryption
		' reads the seed from the first two hex digits and undoes each step pair by pair.
		Select Case Action
			Case "E"
				Randomize()
				iKey = CShort(((Rnd() * 10000) Mod 255) + 1)
				strKey = Hex(iKey)
				For iI = 1 To Len(Src)
					iChar = (Asc(Mid(Src, iI, 1)) + iKey) Mod 255
					If (iKLen < intKLen) Then
						iKLen = iKLen + 1
					Else
						iKLen = 1
					End If
					' iKLen advances one key character per source character and wraps to 1 after
					' the last, so the key repeats over long input.
					iChar = iChar Xor Asc(Mid(Key, iKLen, 1))
					strKey = strKey + Hex(iChar)
					iKey = iChar
				Next iI
			Case "D"
				' Decryption has no randomness: the first two hex digits give the seed, and every
				' later pair of hex digits yields one character.
				iKey = CShort(Val("&H" & Left(Src, 2)))
				For iI = 3 To Len(Src) Step 2
					iChar = Val("&H" & Trim(Mid(Src, iI, 2)))
					If (iKLen < intKLen) Then
						iKLen = iKLen + 1
					Else
						iKLen = 1
					End If
					iTmp = iChar Xor Asc(Mid(Key, iKLen, 1))
					' This undoes the modulo-255 addition: when the XORed value is not above the
					' previous value, the addition had wrapped, so 255 is added back; for instance
					' a value of 10 with a previous value of 16 gives 255 + 10 - 16 = 249.
					If (iTmp <= iKey) Then
						iTmp = 255 + iTmp - iKey
					Else
						iTmp = iTmp - iKey
					End If
					strKey = strKey + Chr(iTmp)
					' The chain carries the encrypted value, not the decrypted one, matching the
					' encryption side where the output value becomes the next addend.
					iKey = iChar
				Next iI
		End Select
		gf_crypt = strKey
	End Function
	''' <summary>
	''' Decrypts a configuration value and confirms it by re-encrypting and decrypting again until
	''' the round trip reproduces the same text, giving up after 101 tries and returning the
	''' decrypted text either way. The first decryption is the same on every try; only the random
	''' seed of each re-encryption changes. Nothing is treated as an empty string.
	''' </summary>
	Private Function DoDecrypt(ByVal StringPassed As String) As String
		If StringPassed Is Nothing Then StringPassed = ""
		Dim strPasswd As String = ""
		Dim tmp As String = ""
		Dim iCount As Integer
		iCount = 0
		Do
			tmp = gf_crypt("D", "BRINOMEX", StringPassed)        'More Security but slows down the server.
			' NUL characters left by decryption are removed before the text is compared or used.
			tmp = tmp.Replace(Chr(0), "")
			strPasswd = gf_crypt("E", "BRINOMEX", tmp)
			strPasswd = strPasswd.Replace(Chr(0), "")
			If tmp = gf_crypt("D", "BRINOMEX", strPasswd) Then
				Return tmp
			End If
			iCount = iCount + 1
			If iCount > 100 Then
				Return tmp
			End If
		Loop
		Return tmp
	End Function
	''' <summary>
	''' Runs the licence-key check with the company name from the session, then copies product
	''' flavour, code, name and paid user count from shared variables into the session. It always
	''' returns True, so fb_IsLicencedCopy's outcome is settled by the checks before this call.
	''' </summary>
	Private Function ff_LicKeyCheck70(ByRef pCN As OleDb.OleDbConnection) As Boolean
		Dim bIsValid As Integer
		bIsValid = TimeLockRegLic.gf_CheckLicensing(CType(Session("cnGlobal"), Data.OleDb.OleDbConnection), Session("gs_CoName").ToString.Trim, "BM08", "BillQuick Mobile 2008", "2008V900")

		'bIsValid = 0 => LicKey is incorrect
		'bIsValid = 1 => LicKey is correct
		'bIsValid = 2 => New Coname

		'if Eval mode then make call so that both dll set the same
		If Session("InEvalMode") = True Then
			' In evaluation mode a paid user count of 0 is raised to 5, which becomes the limit
			' gf_UserLog enforces.
			If gvi_NumOfPaidUsers = 0 Then gvi_NumOfPaidUsers = 5
			' Any nonzero Integer passes this test, so both 1 and 2 set the enterprise product
			' values.
			If bIsValid Then
				'Do this 0 so that Evaluation message is shown correctly in program (BQMobile.dll does not know that this is an eval version)
				gs_ProdFlavor = "ENT"
				gs_ProdCode = "BM08E" 'Mobile
				gs_ProdName = "BillQuick Mobile 2008 Enterprise"
			End If
		End If

		' These session values replace the gs_ProdCode set in fp_GetWebConfiguration, so the
		' web-user query and the BQUsers rows later in the login use the product code chosen here.
		Session("gvi_NumOfPaidWebUsers") = gvi_NumOfPaidUsers
		Session("gs_ProdFlavor") = gs_ProdFlavor
		Session("gs_ProdCode") = gs_ProdCode
		Session("gs_ProdName") = gs_ProdName


		Return True

	End Function
End Class
