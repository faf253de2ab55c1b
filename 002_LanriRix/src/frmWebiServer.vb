Option Strict Off
Option Explicit On

Imports System.IO
Public Class frmWebiServer
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Tracks unsaved web settings. It is stored as a Short, so True becomes -1. The change
    ''' handlers set it only after load, the move buttons always set it, and a finished
    ''' fp_UpdateWebConfiguration clears it. frmWebiServer_Closing reads it to decide whether to
    ''' offer saving.
    ''' </summary>
    Private fi_NeedsToUpdateWebSettings As Short = False
    ''' <summary>
    ''' Set only at the end of frmWebiServer_Load. Until then, the change handlers ignore control
    ''' updates made while settings are filled in, and ff_ValidateConnectivity offers to retry a
    ''' failed connection.
    ''' </summary>
    Dim fiFormIsLoaded As Short = False

    ''' <summary>
    ''' Filled by fp_checkValidDB from the database that was verified. fp_UpdateWebConfiguration
    ''' writes fs_DBPath, fs_ServerName, fs_InitialCatalog and an encoded fs_DBPwd into Web.Config,
    ''' so a database must be verified before that runs.
    ''' </summary>
    Private fs_connectstring, fs_ServerName, fs_InitialCatalog, fs_DBPwd, fs_DBPath As String
    
    ''' <summary>
    ''' Count of all Employee rows, whatever their status, set by gp_GetCompanyInfo.
    ''' </summary>
    Private fl_NumofEmp As Integer
    ''' <summary>
    ''' INI file path set in frmWebiServer_Load. Every settings read and write goes through it, so
    ''' it must be assigned before fp_FillDisplayVars runs.
    ''' </summary>
    Private fs_SettingsPath As String
    ''' <summary>
    ''' Set by the move buttons. fp_UpdateWebConfiguration rewrites the WebUsers table only while
    ''' this is set, then clears it.
    ''' </summary>
    Private fb_UsersUpdated As Boolean = False
    ''' <summary>
    ''' Closing the form raises frmWebiServer_Closing and frmWebiServer_Closed, which save the
    ''' settings and window position.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads one INI value through GetPrivateProfileString into a 255-character buffer of Chr(0).
    ''' The value comes back inside that padded buffer, so it is trimmed before use. A missing key
    ''' yields the empty default, and longer values are cut at the buffer size.
    ''' </summary>
    Private Function ff_GetSettings(ByVal AppName As String, ByVal KeyName As String, ByVal filename As String) As String
        Dim strValue As String = New String(Chr(0), 255)
        GetPrivateProfileString(AppName, KeyName, "", strValue, Len(strValue), filename)
        strValue = MyTrim(strValue)
        Return strValue
    End Function
    ''' <summary>
    ''' Loads the INI values into the controls, then verifies the stored database. The check boxes
    ''' are assigned strings such as "-1" or "0", written by fp_SetDisplayVars from CInt of a
    ''' Boolean. Option Strict Off converts those strings back to True or False.
    ''' </summary>
    Private Sub fp_FillDisplayVars()
        chkSQLServer.Checked = Val(ff_GetSettings("SETUP", "CHKSQLSERVER", fs_SettingsPath)) <> 0
        If chkSQLServer.Checked Then
            ' In SQL mode DBPATH holds a catalog name, not a file path.
            cmbDatabaseNames.Text = ff_GetSettings("SETUP", "DBPATH", fs_SettingsPath)
            txtServerName.Text = ff_GetSettings("SETUP", "SQLSERVER", fs_SettingsPath)
            txtSaID.Text = ff_GetSettings("SETUP", "UID", fs_SettingsPath)
            ' The stored password is encoded. Action "D" of ff_crypt reverses the encoding that
            ' gp_CheckCrypt applies in fp_SetDisplayVars, using the same key string.
            txtSaPwd.Text = CStr(ff_crypt("D", "BRINOMEX", ff_GetSettings("SETUP", "PWD", fs_SettingsPath)))
            chkUseWinAuth.Checked = ff_GetSettings("SETUP", "UseWinAuth", fs_SettingsPath)
        Else
            txtDb_Path.Text = ff_GetSettings("SETUP", "DBPATH", fs_SettingsPath)
            txtServerName.Text = ""
        End If
        txtLickey.Text = ff_GetSettings("SETUP", "LICKEY", fs_SettingsPath)
        lblNumOfUsers.Text = "Number of Authorized User : " & ff_GetSettings("SETUP", "NOAU", fs_SettingsPath)
        If ff_GetSettings("USERSETTING", "WEBFOLDER", fs_SettingsPath) <> "" Then
            txtWebFolder.Text = ff_GetSettings("USERSETTING", "WEBFOLDER", fs_SettingsPath)
        Else
            ' With no saved web folder, this falls back to the Path value registered for the
            ' executable under App Paths, or to the given default folder if that value is absent.
            txtWebFolder.Text = gf_GetfromRegLocalMachine("Software\Microsoft\Windows\CurrentVersion\App Paths\LanriRix.exe\", _
                    "Path", "C:\Program Files\BillQuick Web Suite\Mobile 2008\")
        End If
        If ff_GetSettings("USERSETTING", "FDOW", fs_SettingsPath) <> "" Then
            lstFirstDay.Text = ff_GetSettings("USERSETTING", "FDOW", fs_SettingsPath)
        Else
            lstFirstDay.Text = "Sunday"
        End If
        If ff_GetSettings("USERSETTING", "MINTIMEINCR", fs_SettingsPath) <> "" Then
            txtTimeIncr.Text = ff_GetSettings("USERSETTING", "MINTIMEINCR", fs_SettingsPath)
        Else
            txtTimeIncr.Text = "0.25"
        End If
        If ff_GetSettings("USERSETTING", "STEE", fs_SettingsPath) <> "" Then
            ' STEE, PTEA and EPC are applied only when present, so a missing key keeps the check
            ' state the form starts with.
            chkTEEval.Checked = ff_GetSettings("USERSETTING", "STEE", fs_SettingsPath)
        End If
        If ff_GetSettings("USERSETTING", "PTEA", fs_SettingsPath) <> "" Then
            chkAutopost.Checked = ff_GetSettings("USERSETTING", "PTEA", fs_SettingsPath)
        End If
        If ff_GetSettings("USERSETTING", "EPC", fs_SettingsPath) <> "" Then
            chkProjectControl.Checked = ff_GetSettings("USERSETTING", "EPC", fs_SettingsPath)
        End If
        ' A saved database is verified straight away, which loads the company, the license data
        ' and both user lists. Without one, the form stays in evaluation mode and registration is
        ' disabled.
        If chkSQLServer.Checked Then
            If cmbDatabaseNames.Text <> "" Then
                cmdVerify_Click(cmdVerify, New System.EventArgs())
            Else
                gb_InEvalMode = True
                lblRegister.Enabled = False
            End If
        Else
            If txtDb_Path.Text <> "" Then
                cmdVerify_Click(cmdVerify, New System.EventArgs())
            Else
                gb_InEvalMode = True
                lblRegister.Enabled = False
            End If
            ' Only the file-database branch updates the register link here. frmWebiServer_Load
            ' shows the link afterwards when still in evaluation mode.
            If gb_InEvalMode Then
                lblRegister.Visible = True
            Else
                lblRegister.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the saved window position and settings, applies the SQL or file mode to the
    ''' controls, and opens the first wizard step. Any exception is reported in a message box and
    ''' the form stays open.
    ''' </summary>
    Private Sub frmWebiServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.StartPosition = FormStartPosition.Manual
            ' The position comes from the per-form registry key written in frmWebiServer_Closed,
            ' defaulting to 10. The Manual start position stops the form from overriding it.
            Me.Top = gf_GetfromReg("Software\BRINOMEX\BM08\" & Me.Name, "Top", "10")
            Me.Left = gf_GetfromReg("Software\BRINOMEX\BM08\" & Me.Name, "Left", "10")
            'Determine Application name and path
            fs_SettingsPath = APP_PATH & "\AldeVan.ini"
            gsHelpFilePath = APP_PATH & "\BillQuick-Mobile-Help.chm"
            gs_ProdCode = "BM08E"
            ' Must follow the assignment of fs_SettingsPath, since every INI read uses it.
            fp_FillDisplayVars()
            If chkSQLServer.Checked Then
                txtServerName.Enabled = True
                cmbDatabaseNames.Visible = True
            Else
                ' In file mode the server box shows placeholder text and stays disabled.
                txtServerName.Text = "SQL Server Name"
                txtServerName.Enabled = False
                cmbDatabaseNames.Visible = False
            End If
            ' Reuses the click handler to set which server, credential and file controls are
            ' enabled or visible for the loaded mode.
            chkSQLServer_Click(chkSQLServer, New System.EventArgs())
            If gb_InEvalMode Then
                lblRegister.Visible = True
            End If
            ' From here on, edits to the web settings controls mark the form as needing a
            ' Web.Config update.
            fiFormIsLoaded = True
            lnkUpdates.Tag = "http://www.vendor.example"
            cmdSelectDB.Focus()
            ' Runs cmdSelectDB_Click, which shows the database step of the wizard.
            cmdSelectDB.PerformClick()
        Catch ex As Exception
            MessageBox.Show("An error occured while loading application." & vbCrLf & vbCrLf & "Error:" & ex.Message() & vbCrLf & "Please Contact Technical Support For Assistance." & vbCrLf & vbCrLf & "Thank You!", "BillQuick Mobile 2008 Manager. ", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the controls between SQL Server mode (server, catalog list and credentials) and
    ''' database file mode (file path and browse button). In SQL mode the credential boxes stay
    ''' disabled under Windows authentication.
    ''' </summary>
    Private Sub chkSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSQLServer.Click
        If chkSQLServer.Checked Then
            txtServerName.Enabled = True
            txtServerName.ReadOnly = False
            cmbDatabaseNames.Visible = True
            cmdDb_Path.Visible = False
            txtDb_Path.Visible = False
            If chkUseWinAuth.Checked Then
                txtSaID.Enabled = False
                txtSaPwd.Enabled = False
            Else
                txtSaID.Enabled = True
                txtSaPwd.Enabled = True
            End If
        Else
            txtServerName.Enabled = False
            txtSaID.Enabled = False
            txtSaPwd.Enabled = False
            cmbDatabaseNames.Visible = False
            cmdDb_Path.Visible = True
            txtDb_Path.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an .mdb file, starting in the folder of the current path when that folder
    ''' exists. It then verifies the file at once and refreshes the register link and the license
    ''' key shown.
    ''' </summary>
    Private Sub cmdDb_Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDb_Path.Click
        ' Creates an instance of the OpenFileDialog.
        Dim openFileDialog1 As New OpenFileDialog()
        Dim ls_DbPath As String
        ' Sets initial directory, title, and filter.
        openFileDialog1.Filter = "BillQuick Files(*.mdb)|*.mdb"
        openFileDialog1.Title = "Select BillQuick Database File"
        openFileDialog1.InitialDirectory = Application.StartupPath
        ' Path.GetDirectoryName can throw on malformed text. The empty Catch then leaves the
        ' startup folder as the initial directory.
        Try
            If txtDb_Path.Text <> "" Then
                If Directory.Exists(Path.GetDirectoryName(txtDb_Path.Text)) Then
                    openFileDialog1.InitialDirectory = Path.GetDirectoryName(txtDb_Path.Text)
                Else
                    openFileDialog1.InitialDirectory = Application.StartupPath
                End If
            End If
        Catch ex As Exception

        End Try

        openFileDialog1.DefaultExt = ".mdb"
        openFileDialog1.RestoreDirectory = True
        ' Displays an OpenFileDialog and Displays results if user
        ' clicks Open.
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ls_DbPath = openFileDialog1.FileName

            If Trim(ls_DbPath) <> "" Then
                txtDb_Path.Text = Trim(ls_DbPath)
                Cursor.Current = Cursors.WaitCursor
                cmdVerify_Click(cmdVerify, New System.EventArgs())
            End If

            If gb_InEvalMode Then
                lblRegister.Visible = True
            Else
                lblRegister.Visible = False
            End If

            ' Shows the key loaded by the verification. Appending "" turns Nothing into an empty
            ' string.
            txtLickey.Text = gs_Lickey & ""

        End If

        ' Release the OpenFileDialog.
        openFileDialog1.Dispose()
    End Sub

    ''' <summary>
    ''' The catalog list is rebuilt each time it drops down, so it reflects the current server and
    ''' credentials.
    ''' </summary>
    Private Sub cmbDatabaseNames_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatabaseNames.DropDown

        fp_populateDBNames()

    End Sub
    ''' <summary>
    ''' Fills the catalog combo with the server's databases that contain a table named BQSTable. It
    ''' connects with an empty initial catalog so that the server's catalog list can be read.
    ''' Failures are reported in a message box and leave the list empty.
    ''' </summary>
    Private Sub fp_populateDBNames()
        Dim ldt_tables, ldt_cats As DataTable
        Dim ll_RowNum As Short
        Dim ls_msg, ls_DBName As String
        Dim lcn_connection As OleDb.OleDbConnection

        ' Returns quietly when there is nothing to connect with: no server, or SQL authentication
        ' without a user ID. The list is then left unchanged.
        If txtServerName.Text.Trim() = "" Or (txtSaID.Text.Trim() = "" And Not chkUseWinAuth.Checked) Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        lcn_connection = New OleDb.OleDbConnection
        ' From here on, errors don't throw. Err.Number is checked after Open instead.
        On Error Resume Next

        cmbDatabaseNames.Items.Clear()
        lblStatus.Text = "Connecting to SQL Server..."
        lblStatus.Refresh()
        With lcn_connection
            If chkUseWinAuth.Checked Then
                .ConnectionString = "Provider=SQLOLEDB;Data Source=" & txtServerName.Text.Trim() & ";Initial Catalog=;" & "Integrated Security = SSPI;"
            Else
                .ConnectionString = "Provider=SQLOLEDB;Data Source=" & txtServerName.Text.Trim() & ";Initial Catalog=;" & "User ID=" & txtSaID.Text.Trim() & ";Password=" & txtSaPwd.Text.Trim() & ";"
            End If
            .Open()
        End With

        If Err.Number Then
            Cursor.Current = Cursors.Default
            lblStatus.Text = ""
            lblStatus.Refresh()
            ls_msg = "An error occured while establishing connection with SQL BillQuick database." & vbCrLf & vbCrLf & "Error description: " & Err.Description
            ls_msg = ls_msg & vbCrLf & vbCrLf & "Please provide the correct login credentials."
            MessageBox.Show(ls_msg, "Connectivity failed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            lcn_connection.Close()
            lcn_connection = Nothing
            Exit Sub
        End If
        ' ServerVersion is a string, so this is a text comparison. A version beginning "06" sorts
        ' before "07" and is rejected; one beginning "08" or "09" passes.
        If lcn_connection.ServerVersion < "07" Then
            Cursor.Current = Cursors.Default
            lblStatus.Text = ""
            lblStatus.Refresh()
            MessageBox.Show("BillQuick Mobile requires server version 7.0 or better.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            lcn_connection.Close()
            lcn_connection = Nothing
            Exit Sub
        End If
        lblStatus.Text = "Getting BillQuick Database Names..."
        lblStatus.Refresh()

        ' The single Nothing restriction asks for every catalog.
        ldt_cats = lcn_connection.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Catalogs, New Object() {Nothing})
        For ll_RowNum = 0 To ldt_cats.Rows.Count - 1

            ls_DBName = ldt_cats.Rows(ll_RowNum).Item("CATALOG_NAME").ToString

            'skips the bqarchieve database names
            ls_DBName = ls_DBName.ToUpper
            ' Names are upper-cased first, so the filter ignores case. Catalogs ending in ARK and
            ' the listed system and sample databases are skipped.
            If ls_DBName.Substring(ls_DBName.Length - 3) <> "ARK" And _
                                ls_DBName <> "MASTER" And _
                                ls_DBName <> "MSDB" And _
                                ls_DBName <> "MODEL" And _
                                ls_DBName <> "PUBS" And _
                                ls_DBName <> "NORTHWIND" Then

                ' The restrictions are catalog, schema, table name and table type, so this looks
                ' for a BQSTable table inside that one catalog.
                ldt_tables = lcn_connection.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {ls_DBName, Nothing, "BQSTable", Nothing})

                If ldt_tables.Rows.Count > 0 Then
                    ' Adds the name as the server reports it, not the upper-cased copy.
                    cmbDatabaseNames.Items.Add(ldt_cats.Rows(ll_RowNum).Item("CATALOG_NAME").ToString)
                End If

                ldt_tables = Nothing
            End If
        Next
        ldt_cats = Nothing
        lcn_connection.Close()
        lcn_connection = Nothing
        Cursor.Current = Cursors.Default
        lblStatus.Text = ""
        lblStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Checks that the SQL Server named in the text boxes can be opened and is version 7 or later,
    ''' then closes the connection. Returns True only when both hold. Each failure is shown to the
    ''' user before False is returned.
    ''' </summary>
    Private Function ff_ValidateConnectivity() As Boolean
        Dim lcn_connection As OleDb.OleDbConnection
        Dim ls_msg As String
        lcn_connection = New OleDb.OleDbConnection

        On Error Resume Next

' Retry target. Before the form has finished loading, a failed connection asks whether to try
' again and jumps back here with the same text box values.
Connect:
        With lcn_connection
            If chkUseWinAuth.Checked Then
                .ConnectionString = "Provider=SQLOLEDB;Data Source=" & txtServerName.Text.Trim() & ";Initial Catalog=;" & "Integrated Security = SSPI;"
            Else
                .ConnectionString = "Provider=SQLOLEDB;Data Source=" & txtServerName.Text.Trim() & ";Initial Catalog=;" & "User ID=" & txtSaID.Text.Trim() & ";Password=" & txtSaPwd.Text.Trim() & ";"
            End If
            .Open()
        End With

        If Err.Number Then
            Err.Number = 0
            Cursor.Current = Cursors.Default
            ls_msg = "An error occured while establishing connection with SQL BillQuick database." & vbCrLf & vbCrLf & "Error Description : " & Err.Description
            ' After load, a failure goes straight to the failure message with no retry offer.
            If fiFormIsLoaded = False Then
                ls_msg = ls_msg & vbCrLf & vbCrLf & "Would you like to try with the different login credentials ?"
                If MessageBox.Show(ls_msg, "Connectivity failed.", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes And fiFormIsLoaded = False Then
                    GoTo Connect
                Else
                    GoTo ConnectionFail
                End If
            Else
                GoTo ConnectionFail
            End If
        End If
        ' Skips the failure block when Open raised no error.
        GoTo SUCCESS
ConnectionFail:
        ls_msg = ls_msg & vbCrLf & vbCrLf & "Please provide the correct login credentials."
        MessageBox.Show(ls_msg, "Connectivity failed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        lcn_connection.Close()
        lcn_connection = Nothing
        Return False
SUCCESS:
        ' The same text comparison on ServerVersion as in fp_populateDBNames.
        If lcn_connection.ServerVersion < "07" Then
            Err.Number = 0
            Cursor.Current = Cursors.Default
            MessageBox.Show("BillQuick Mobile requires SQL Server version 7.0 or better.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            lcn_connection.Close()
            lcn_connection = Nothing
            Return False
        End If
        lcn_connection.Close()
        lcn_connection = Nothing
        Return True

    End Function
    ''' <summary>
    ''' Rebuilds gs_ConnectString from the current mode and calls gf_Connection(True), then accepts
    ''' the database only if gc_Connection shows a BQSTable table. It also records the server,
    ''' catalog, file path and file password that fp_UpdateWebConfiguration later writes out.
    ''' </summary>
    Private Function fp_checkValidDB() As Boolean
        Try
            ' Called before the connection string changes, and again on every failure path below.
            gf_Connection(False)
            If chkSQLServer.Checked Then
                fs_ServerName = txtServerName.Text.Trim()
                fs_InitialCatalog = MyTrim(cmbDatabaseNames.Text)
                If chkUseWinAuth.Checked Then
                    gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & fs_ServerName & ";Initial Catalog=" & fs_InitialCatalog & ";Integrated Security = SSPI;"
                Else
                    gs_ConnectString = "Provider=SQLOLEDB;Data Source=" & fs_ServerName & ";Initial Catalog=" & fs_InitialCatalog & ";User ID=" & txtSaID.Text.Trim() & ";Password=" & txtSaPwd.Text.Trim() & ";"
                End If
            Else
                fs_DBPath = Trim(txtDb_Path.Text)
                ' The file-database password comes from the companion .PWD file next to the
                ' database. ff_GetPwd may create or rewrite that file.
                fs_DBPwd = ff_GetPwd(fs_DBPath)
                gs_ConnectString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & fs_DBPath & ";Jet OLEDB:Database Password=" & fs_DBPwd
            End If
            fs_connectstring = gs_ConnectString
            gf_Connection(True)
            ' Catalog, schema and type are all Nothing, so a BQSTable table anywhere in the
            ' database counts.
            If gc_Connection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, "BQSTable", Nothing}).Rows.Count = 0 Then
                gf_Connection(False)
                MessageBox.Show("The selected database is not a valid database.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            Return True
        Catch ex As Exception
            gf_Connection(False)
            MessageBox.Show("An error occured while opening the database." & vbCrLf & vbCrLf & "Error:" & ex.Message(), "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the plain database password, which is kept encoded in a file next to the database
    ''' with the extension replaced. For example, "C:\Data\Co.mdb" gives "C:\Data\Co.PWD". A missing
    ''' file is created from a fixed encoded value. A file that decodes to an empty password is
    ''' rewritten with a built-in default.
    ''' </summary>
    Public Function ff_GetPwd(ByRef filename As String, Optional ByVal SaveNewPasswd As String = "") As String
        Dim encString1 As String
        Dim String1 As String
        Dim PwdFile As String
        Dim LoopCount As Short
        Dim x As Short

        ' filename is ByRef, so the caller's variable is trimmed as well.
        filename = filename.Trim()

        ' Drops the last three characters, which assumes the path ends in a three-letter
        ' extension.
        PwdFile = Microsoft.VisualBasic.Left(filename, Len(filename) - 3) & "PWD"

        If SaveNewPasswd <> "" Then

        End If
        x = FreeFile()
        On Error Resume Next
        FileOpen(x, PwdFile, OpenMode.Input)
        ' Error 53 is the runtime's file-not-found error.
        If Err.Number = 53 Then
            encString1 = "57FA E3EE5 5"
            String1 = CStr(ff_crypt("D", "BRINOMEX", encString1))
            x = FreeFile()
            ' Now write the password to the file.

            FileOpen(x, PwdFile, OpenMode.Output)
            PrintLine(x, encString1)
            FileClose(x)
            Return String1
        End If
        ' Only the first line of the file is read.
        encString1 = LineInput(x)
        String1 = ff_crypt("D", "BRINOMEX", encString1)
        If Trim(String1) = "" Then

            String1 = "admin"
            ' Re-encodes until the encoded text decodes back to the same password. It gives up
            ' after 100 tries with an error message.
            Do
                encString1 = gp_CheckCrypt(String1)
                Dim tmp As String
                tmp = ff_crypt("D", "BRINOMEX", encString1)
                If tmp = String1 Then Exit Do
                LoopCount += 1
                If LoopCount > 100 Then
                    MsgBox("Error encrypting Password", MsgBoxStyle.Critical, "Error")
                    Exit Do
                End If
            Loop

            ' Closes the read handle before the same file is reopened for output, which replaces
            ' its content.
            FileClose(x)
            x = FreeFile()
            ' Now write the password to the file.
            FileOpen(x, PwdFile, OpenMode.Output)
            PrintLine(x, encString1)
            FileClose(x)
            ff_GetPwd = String1
        Else
            FileClose(x)
            ff_GetPwd = String1
        End If


    End Function


    ''' <summary>
    ''' Verifies the selected database and, on success, loads the company name, the license data and
    ''' both user lists. In SQL mode, ff_ValidateConnectivity checks the server first and
    ''' fp_checkValidDB then opens the database. In file mode, the file must exist before
    ''' fp_checkValidDB runs.
    ''' </summary>
    Private Sub cmdVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerify.Click
        Dim ls_DbPath As String
        Try

            If chkSQLServer.Checked Then
                ls_DbPath = MyTrim(cmbDatabaseNames.Text)
                If ls_DbPath = "" Then
                    MessageBox.Show("Select the BillQuick database file.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Cursor.Current = Cursors.WaitCursor
                If Not ff_ValidateConnectivity() Then
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                If Not fp_checkValidDB() Then
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                gp_GetCompanyInfo()
                lblCoName.Text = "Company Name : " & gs_CoName
            Else
                ' Dir returns an empty string when no file matches the path.
                If Dir(txtDb_Path.Text) = "" Then
                    MessageBox.Show("BillQuick Mobile manager cannot locate the following BillQuick datafile." & vbCrLf & vbCrLf & txtDb_Path.Text _
                        & vbCrLf & vbCrLf, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ls_DbPath = Trim(txtDb_Path.Text)
                If ls_DbPath = "" Then
                    MessageBox.Show("Select the BillQuick database file.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Cursor.Current = Cursors.WaitCursor
                If Not fp_checkValidDB() Then
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                gp_GetCompanyInfo()
                lblCoName.Text = "Company Name : " & gs_CoName
            End If

            ' Evaluation mode ends as soon as a database is verified, before the license check
            ' runs.
            lblRegister.Enabled = True
            gb_InEvalMode = False

            Dim li_RetVal As Integer
            ' A return value of 1 shuts down the whole application.
            li_RetVal = gf_LicKeyCheck60(gc_Connection)
            If li_RetVal = 1 Then
                MsgBox("BillQuick Mobile Time Lock verification failed.", MsgBoxStyle.Critical, _
                     "cmdVerify_Click()")
                ' Cleared so that frmWebiServer_Closing does not offer to save while the
                ' application exits.
                fi_NeedsToUpdateWebSettings = False
                System.Windows.Forms.Application.Exit() 'leave function
                Exit Sub
            End If

            lblNumOfUsers.Text = "Number of Authorized Users  : " & CStr(gvi_NumOfPaidUsers)
            txtLickey.Text = gs_Lickey.Trim()

            ' The user lists are read after the license check, because fp_CheckWebUserTable trims
            ' the mobile users to gvi_NumOfPaidUsers.
            fp_CheckWebUserTable()

            ' Both listed product codes allow either mode. Any other code gets the file-mode
            ' layout, but the mode check box stays enabled.
            If UCase(gs_ProdCode) = "BM08E" Or UCase(gs_ProdCode) = "BM08P" Then
                If chkSQLServer.CheckState = CheckState.Checked Then
                    txtServerName.Enabled = True
                    txtSaID.Enabled = True
                    txtSaPwd.Enabled = True
                    cmbDatabaseNames.Visible = True
                    txtDb_Path.Visible = False
                    chkSQLServer.Enabled = True
                Else
                    txtServerName.Enabled = False
                    txtSaID.Enabled = False
                    txtSaPwd.Enabled = False
                    cmbDatabaseNames.Visible = False
                    txtDb_Path.Visible = True
                    chkSQLServer.Enabled = True
                End If
            Else
                txtServerName.Enabled = False
                txtSaID.Enabled = False
                txtSaPwd.Enabled = False
                cmbDatabaseNames.Visible = False
                txtDb_Path.Visible = True
                chkSQLServer.Enabled = True
            End If

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show("An error occured while verifying the database." & vbCrLf & "Error:" & ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the mobile users for the current product code and the active employees, and removes
    ''' each mobile user from the employee list. It then trims the mobile users to the licensed
    ''' count and writes the result back through fp_UpdateUsers. The lblWebUsers label shows the
    ''' count as used/licensed.
    ''' </summary>
    Private Sub fp_CheckWebUserTable()
        Dim ls_SQL As String
        Dim lcd_Command As OleDb.OleDbCommand = Nothing
        Dim lrd_Reader As OleDb.OleDbDataReader = Nothing
        Dim ii, pos As Integer
        Try
            
            ' Misc1 holds the product code, so each product keeps its own set of mobile users in
            ' the one table.
            ls_SQL = "SELECT WebUsers.*  FROM WebUsers WHERE WebUsers.Misc1=? ORDER By WebUsers.EmployeeID;"
            lcd_Command = New OleDb.OleDbCommand(ls_SQL, gc_Connection)
            ' OleDb binds ? placeholders by position; the parameter name is only a label.
            lcd_Command.Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
            lrd_Reader = lcd_Command.ExecuteReader()
            lstWebUsers.Items.Clear()
            Do While lrd_Reader.Read
                lstWebUsers.Items.Add(lrd_Reader("Employeeid") & "")
            Loop
            lrd_Reader.Close()
            ls_SQL = "SELECT Employee.EmployeeID FROM Employee WHERE Status = 'Active' ORDER BY EmployeeID ASC;"
            lcd_Command.CommandText = ls_SQL
            ' The second query has no placeholder, so the product-code parameter must be removed
            ' before the command is reused.
            lcd_Command.Parameters.Clear()
            lrd_Reader = lcd_Command.ExecuteReader()
            lstEmployees.Items.Clear()
            Do While lrd_Reader.Read
                lstEmployees.Items.Add(lrd_Reader("Employeeid") & "")
            Loop
            lrd_Reader.Close()
            lcd_Command.Dispose()
            lrd_Reader = Nothing
            For ii = 0 To lstWebUsers.Items.Count - 1
                ' FindStringExact matches the whole item text without regard to case. An employee
                ' who is already a mobile user therefore appears only in the mobile list.
                pos = lstEmployees.FindStringExact(lstWebUsers.GetItemText(lstWebUsers.Items.Item(ii)))
                If pos >= 0 Then lstEmployees.Items.RemoveAt(pos)
            Next
            'move all the web users to employees list which does not have corresponding license
            Do While lstWebUsers.Items.Count > gvi_NumOfPaidUsers
                lstEmployees.Items.Add(lstWebUsers.GetItemText(lstWebUsers.Items.Item(lstWebUsers.Items.Count - 1)))
                lstWebUsers.Items.RemoveAt(lstWebUsers.Items.Count - 1)
            Loop
            ' Saves the trimmed list, so the table holds no more users for this product than the
            ' license allows.
            fp_UpdateUsers()
            lblWebUsers.Text = "Mobile Users (" & CStr(lstWebUsers.Items.Count) & "/" & CStr(gvi_NumOfPaidUsers) & ")"
        Catch ex As Exception
            If lrd_Reader IsNot Nothing AndAlso Not lrd_Reader.IsClosed Then lrd_Reader.Close()
            lrd_Reader = Nothing
            lcd_Command = Nothing
            MessageBox.Show("An error occured in ff_checkWebUserTable." & vbCrLf & "Error:" & ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the company name and the employee count over gc_Connection. It is Public, but it needs
    ''' that connection already opened by fp_checkValidDB.
    ''' </summary>
    Public Sub gp_GetCompanyInfo()
        Dim lcd_Name As OleDb.OleDbCommand
        Dim lrd_Name As OleDb.OleDbDataReader
        Dim ls_SqlStmt As String
        Try
            lcd_Name = New OleDb.OleDbCommand("SELECT Company.CoName, Company.Lickey from Company;", gc_Connection)
            lrd_Name = lcd_Name.ExecuteReader(CommandBehavior.SingleRow)
            If lrd_Name.Read Then
                ' A null or empty name leaves gs_CoName as it was; only a missing Company row
                ' clears it.
                If lrd_Name("CoName") & "" <> "" Then gs_CoName = lrd_Name("CoName")
            Else
                gs_CoName = ""
            End If
            lrd_Name.Close()
            ls_SqlStmt = "SELECT Count(Employee.EmployeeID) FROM Employee;"
            lcd_Name.CommandText = ls_SqlStmt
            ' ExecuteScalar runs twice, once for the null test and once for the value.
            If Not IsDBNull(lcd_Name.ExecuteScalar) Then
                fl_NumofEmp = CInt(lcd_Name.ExecuteScalar)
            Else
                fl_NumofEmp = 0
            End If
            lcd_Name.Dispose()
        Catch ex As Exception
            MessageBox.Show("Error occurred in gp_GetCompanyInfo():" & vbCrLf & ex.Message(), "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Derives a user count from the second dash-separated part of a license key. For "ENT" the
    ''' count is (n - 25) / 75, for "REG" it is (n - 50) / 69, and other codes use n as is. The
    ''' floor is 5, which is also the result for a blank key or one with fewer than two dashes.
    ''' </summary>
    Private Function gfs_getNumofUsers(ByVal LicKey As String, ByVal ProdCode As String) As String
        Dim ls_secondpart, ls_LicKey As String
        Dim x1, x2, li_noofusers As Short
        Dim ll_tmp As Integer

        ls_LicKey = Trim(LicKey)
        If ls_LicKey = "" Then
            gfs_getNumofUsers = "5"
            Exit Function
        End If
        x1 = InStr(ls_LicKey, "-")
        x2 = InStr(x1 + 1, ls_LicKey, "-")
        If x1 = 0 Or x2 = 0 Then
            gfs_getNumofUsers = "5"
            Exit Function
        End If
        ll_tmp = x2 - x1
        ' For the key "AB-1525-CD", x1 = 3 and x2 = 8, so Mid takes 4 characters from position 4,
        ' giving "1525". With "ENT" that is (1525 - 25) / 75 = 20.
        ls_secondpart = Mid$(ls_LicKey, x1 + 1, ll_tmp - 1)
        ' Caps the value so it fits the Short it is stored in.
        If System.Math.Abs(Val(ls_secondpart)) > 32767 Then ls_secondpart = "32767"
        li_noofusers = Val(ls_secondpart)
        If UCase(ProdCode) = "ENT" Then
            li_noofusers = li_noofusers - 25
            ' The division yields a Double, which is rounded back into the Short.
            li_noofusers = li_noofusers / 75
        ElseIf UCase(ProdCode) = "REG" Then
            li_noofusers = li_noofusers - 50
            li_noofusers = li_noofusers / 69
        End If
        If li_noofusers < 5 Then li_noofusers = 5
        ' Str puts a leading space before a positive number, so 20 comes back as " 20".
        gfs_getNumofUsers = Str(li_noofusers)
    End Function
   
    ''' <summary>
    ''' Reversible text encoding shared by the settings, the password file and the Web.Config
    ''' values. "E" starts with a random seed byte written as hex. Each character then has the
    ''' previous output byte added modulo 255, is XORed with the next key character, and is appended
    ''' as hex. "D" walks the hex pairs and undoes both steps. Any other action returns an empty
    ''' string.
    ''' </summary>
    Public Function ff_crypt(ByVal Action As String, ByVal Key As String, ByVal Src As String) As Object
        Dim Index, KeyIndex As Short
        Dim KeyLen As Short
        Dim CurrCrypt, LastCrypt, CurrCode As Short
        Dim Dest As String

        Dest = ""
        KeyLen = Key.Length

        If Action = "E" Then
            ' Encrypts from ASCII to Hex string.
            Randomize()
            ' The seed is between 1 and 255. Hex writes values below 16 as a single digit, which
            ' upsets the two-digit pairs that decoding reads. gp_CheckCrypt therefore checks that
            ' each result decodes back.
            LastCrypt = (Rnd() * 10000) Mod 255 + 1
            Dest = Hex(LastCrypt)
            For Index = 1 To Len(Src)
                ' Because each byte is chained on the previous output byte, every character's
                ' encoding depends on all the earlier ones.
                CurrCrypt = ((Asc(Mid(Src, Index, 1)) + LastCrypt) Mod 255)
                ' KeyIndex starts at 0 and steps through 1 to KeyLen, then wraps back to 1.
                If KeyIndex < KeyLen Then
                    KeyIndex = KeyIndex + 1
                Else
                    KeyIndex = 1
                End If
                CurrCrypt = CurrCrypt Xor Asc(Mid(Key, KeyIndex, 1))
                Dest = Dest & Hex(CurrCrypt)
                LastCrypt = CurrCrypt
            Next
        ElseIf Action = "D" Then
            ' The first two hex digits are the seed.
            LastCrypt = Val("&H" & Microsoft.VisualBasic.Left(Src, 2))
            For Index = 3 To Len(Src) Step 2
                CurrCrypt = Val("&H" & Trim(Mid(Src, Index, 2)))
                If KeyIndex < KeyLen Then
                    KeyIndex = KeyIndex + 1
                Else
                    KeyIndex = 1
                End If
                CurrCode = CurrCrypt Xor Asc(Mid(Key, KeyIndex, 1))
                ' Undoes the modulo-255 addition. With a seed of 64, a decoded byte of 129 gives
                ' 129 - 64 = 65, which is "A". A decoded byte of 10 gives 255 + 10 - 64 = 201.
                If CurrCode <= LastCrypt Then
                    CurrCode = 255 + CurrCode - LastCrypt
                Else
                    CurrCode = CurrCode - LastCrypt
                End If
                Dest = Dest & Chr(CurrCode)
                ' The next character is chained on this encoded byte, not the decoded one,
                ' matching the encoder.
                LastCrypt = CurrCrypt
                
            Next
        End If
        Return Dest

    End Function

    ''' <summary>
    ''' Registers the product. A saved license key must exist for the current product code. The user
    ''' is then asked for a registration code, which goes to gf_ValidateAndSaveRegKey. The register
    ''' link stays visible unless that call returns 0.
    ''' </summary>
    Private Sub lblRegister_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRegister.LinkClicked
        Dim strRegKey, ls_msg As String
        Dim lcd_Command As OleDb.OleDbCommand = Nothing
        Dim lrd_Reader As OleDb.OleDbDataReader = Nothing
        Dim strLicKey As String = ""
        Dim retval As Integer
        Dim lsSqlStmt, lsDbPath As String

        strRegKey = ""

        Try
            If chkSQLServer.Checked Then
                lsDbPath = cmbDatabaseNames.Text
            Else
                lsDbPath = txtDb_Path.Text
            End If
            If Trim(lsDbPath) = "" Then
                MessageBox.Show("Please select the database to verify ? ", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Saved license keys live in BQLicense, one row per product code.
            lsSqlStmt = "SELECT LicKey FROM BQLicense WHERE ProductCode = ?;"
            lcd_Command = New OleDb.OleDbCommand(lsSqlStmt, gc_Connection)
            lcd_Command.Parameters.AddWithValue("@ProductCode", gs_ProdCode & "")

            lrd_Reader = lcd_Command.ExecuteReader(CommandBehavior.SingleRow)
            If lrd_Reader.Read Then
                strLicKey = lrd_Reader("LicKey") & ""
            End If
            strLicKey = strLicKey.Trim
            If strLicKey = "" Then
                MessageBox.Show("You must first enter a valid license key. ", "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ls_msg = "Company Name: " & gs_CoName & Chr(10)
            ls_msg = ls_msg & "Enter registration code:"
            strRegKey = InputBox(ls_msg, "Registration")
            strRegKey = strRegKey.Trim
            If strRegKey.Trim <> "" Then
                strRegKey = strRegKey.Trim
                Dim tmpString As String
                tmpString = strRegKey.Replace("-", "")
                ' Dashes are ignored when checking the length, so a code needs at least 16 other
                ' characters.
                If tmpString.Length < 16 Then
                    MsgBox("Invalid Registration Key.", MsgBoxStyle.Information, "Message")
                    lblRegister.Visible = True
                Else
                    retval = gf_ValidateAndSaveRegKey(strRegKey, gs_CoName, gs_ProdCode, "2008V900")
                    If retval = 0 Then
                        MsgBox(gs_ProdName & " registered successfully!", MsgBoxStyle.Information, "Message")
                        lblRegister.Visible = False
                    Else
                        MsgBox("There was a problem recording your registration key.", MsgBoxStyle.Information, "Message")
                        lblRegister.Visible = True
                    End If
                End If
            End If
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("An error occured while registring your product." & vbCrLf & vbCrLf & "Error:" & ex.Message() & vbCrLf & "Please Contact Technical Support For Assistance." & vbCrLf & vbCrLf & "Thank You!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The Finally also runs for the early Exit Sub paths above, so the reader and command
            ' are released there too.
            If lrd_Reader IsNot Nothing Then lrd_Reader.Close()
            If lcd_Command IsNot Nothing Then lcd_Command.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' One button with two captions. "&amp;Change" unlocks the key box for editing, and
    ''' "Vali&amp;date" checks the typed key and saves it. The caption text is the state, so
    ''' changing the caption elsewhere changes what the button does.
    ''' </summary>
    Private Sub cmdValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValidate.Click
        Dim RetVal As Boolean
        Dim ls_SQL As String
        Dim LL_RowCount As Long
        Dim lcd_Check As OleDb.OleDbCommand
        Dim ls_setsqlStmt As String
        Dim ls_ProdCode As String
        Try
            If cmdValidate.Text = "&Change" Then
                txtLickey.Enabled = True
                txtLickey.Focus()
                txtLickey.SelectionStart = 0
                txtLickey.SelectionLength = txtLickey.Text.Length
                cmdValidate.Text = "Vali&date"
                Exit Sub
            End If

            If chkSQLServer.Checked Then
                If cmbDatabaseNames.Text.Trim() = "" Then
                    MessageBox.Show("Select the BillQuick database file.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cmdValidate.Text = "&Change"
                    txtLickey.Enabled = False
                    Exit Sub
                End If
                ' Reopens the shared connection on the chosen database before the key is checked
                ' against it.
                If Not fp_checkValidDB() Then Exit Sub
            Else
                If txtDb_Path.Text.Trim() = "" Then
                    MessageBox.Show("Select the BillQuick database file.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cmdValidate.Text = "&Change"
                    txtLickey.Enabled = False
                    Exit Sub
                End If
                If Not fp_checkValidDB() Then Exit Sub
            End If

            RetVal = False

            ' Tries the three product codes in order; the first that returns -1 is accepted.
            If gf_ValidateLicenseKey(gc_Connection, gs_CoName, "BM08E", "BillQuick Mobile", "2008V900", txtLickey.Text.Trim()) = -1 Then
                RetVal = True
            ElseIf gf_ValidateLicenseKey(gc_Connection, gs_CoName, "BM08P", "BillQuick Mobile", "2008V900", txtLickey.Text.Trim()) = -1 Then
                RetVal = True
            ElseIf gf_ValidateLicenseKey(gc_Connection, gs_CoName, "BM08B", "BillQuick Mobile", "2008V900", txtLickey.Text.Trim()) = -1 Then
                RetVal = True
            End If
            If RetVal Then
                LL_RowCount = 0
                ls_ProdCode = gs_ProdCode
                ls_SQL = "SELECT Count(ProductCode) FROM BQLicense WHERE ProductCode = ?;"
                lcd_Check = New OleDb.OleDbCommand(ls_SQL, gc_Connection)
                lcd_Check.Parameters.AddWithValue("@ProductCode", ls_ProdCode & "")
                ' The count decides between updating the existing BQLicense row and inserting a
                ' new one.
                LL_RowCount = lcd_Check.ExecuteScalar()
                lcd_Check.Cancel()
                ' The same command is reused for the write, so the count query's parameter is
                ' cleared first.
                lcd_Check.Parameters.Clear()
                If LL_RowCount > 0 Then
                    ' Parameters are bound by position, so they are added in the order of the ?
                    ' marks. That is key, count, code for UPDATE, and code, key, count for INSERT.
                    ls_setsqlStmt = "UPDATE BQLicense " & _
                                    "SET LicKey = ?" & _
                                    ", NumofUsers = ? " & _
                                    " WHERE ProductCode = ?;"
                    lcd_Check.Parameters.AddWithValue("@LicKey", gs_Lickey & "")
                    lcd_Check.Parameters.AddWithValue("@NumofUsers", CStr(gvi_NumOfPaidUsers))
                    lcd_Check.Parameters.AddWithValue("@ProductCode", gs_ProdCode & "")
                Else
                    ls_setsqlStmt = "INSERT INTO BQlicense(ProductCode,lickey,NumofUsers) VALUES(?, ?, ?);"
                    lcd_Check.Parameters.AddWithValue("@ProductCode", gs_ProdCode & "")
                    lcd_Check.Parameters.AddWithValue("@LicKey", gs_Lickey & "")
                    lcd_Check.Parameters.AddWithValue("@NumofUsers", CStr(gvi_NumOfPaidUsers))
                End If
                lcd_Check.CommandText = ls_setsqlStmt
                lcd_Check.ExecuteNonQuery()
                lcd_Check = Nothing
                ' The saved values are the globals gs_Lickey and gvi_NumOfPaidUsers, not the text
                ' in txtLickey.
                lblNumOfUsers.Text = "Number of Authorized Users  : " & CStr(gvi_NumOfPaidUsers)
            End If
            cmdValidate.Text = "&Change"
            txtLickey.Enabled = False
            ' Trims and rewrites the mobile users to match the current license count, even when no
            ' key was accepted.
            fp_CheckNoofWebUsers()
            fp_UpdateUsers()
        Catch ex As Exception
            MessageBox.Show("An error occured while validating your licence key." & vbCrLf & vbCrLf & "Error:" & ex.Message() & vbCrLf & "Please Contact Technical Support For Assistance." & vbCrLf & vbCrLf & "Thank You!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Warns when the mobile list is longer than gvi_NumOfPaidUsers and moves the surplus from the
    ''' end of that list back to the employees. It changes only the lists, not the database.
    ''' </summary>
    Private Sub fp_CheckNoofWebUsers()
        Dim i As Short
        Dim astring As String
        i = gvi_NumOfPaidUsers
        If lstWebUsers.Items.Count > i Then
            astring = "You can not add more employees as Mobile users."
            astring = astring & "You have reached the maximum license limit of : " & CStr(i) & "."
            astring = astring & vbCrLf & "To purchase more license please contact BRINOMEX Software Inc." & vbCrLf & "Thank You."
            MessageBox.Show(astring, "Billquick Mobile 2008.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Do While lstWebUsers.Items.Count > i
            lstEmployees.Items.Add(lstWebUsers.GetItemText(lstWebUsers.Items.Item(lstWebUsers.Items.Count - 1)))
            lstWebUsers.Items.RemoveAt(lstWebUsers.Items.Count - 1)
        Loop
    End Sub

    ''' <summary>
    ''' Moves the selected employees to the mobile list. Only the on-screen lists change here. The
    ''' WebUsers table is rewritten later by fp_UpdateWebConfiguration, because fb_UsersUpdated is
    ''' set.
    ''' </summary>
    Private Sub CmdMovetoWU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovetoWU.Click
        Dim ii, i, pos As Integer
        fb_UsersUpdated = True
        fi_NeedsToUpdateWebSettings = True
        For ii = 0 To lstEmployees.SelectedItems.Count - 1
            lstWebUsers.Items.Add(lstEmployees.SelectedItems.Item(ii))
        Next
        lstEmployees.ClearSelected()
        ' Removes every employee whose text matches a mobile user, so the two lists don't share
        ' names.
        For i = 0 To lstWebUsers.Items.Count - 1
            pos = lstEmployees.FindStringExact(lstWebUsers.GetItemText(lstWebUsers.Items.Item(i)))
            If pos >= 0 Then lstEmployees.Items.RemoveAt(pos)
        Next
        fp_CheckNoofWebUsers()
    End Sub

    ''' <summary>
    ''' Moves every employee to the mobile list. fp_CheckNoofWebUsers then sends back any beyond the
    ''' licensed count.
    ''' </summary>
    Private Sub cmdMoveAllToWU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveAllToWU.Click
        Dim ii As Integer
        fb_UsersUpdated = True
        fi_NeedsToUpdateWebSettings = True
        For ii = 0 To lstEmployees.Items.Count - 1
            lstWebUsers.Items.Add(lstEmployees.Items.Item(ii))
        Next
        lstEmployees.Items.Clear()
        fp_CheckNoofWebUsers()
    End Sub

    ''' <summary>
    ''' Reverse of CmdMovetoWU_Click: moves the selected mobile users back to the employee list and
    ''' removes the matching names from the mobile list.
    ''' </summary>
    Private Sub cmdMoveToE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveToE.Click
        Dim ii, i, pos As Integer
        fi_NeedsToUpdateWebSettings = True
        fb_UsersUpdated = True
        For i = 0 To lstWebUsers.SelectedItems.Count - 1
            lstEmployees.Items.Add(lstWebUsers.SelectedItems.Item(i))
        Next
        lstWebUsers.ClearSelected()
        For ii = 0 To lstEmployees.Items.Count - 1
            pos = lstWebUsers.FindStringExact(lstEmployees.GetItemText(lstEmployees.Items.Item(ii)))
            If pos >= 0 Then lstWebUsers.Items.RemoveAt(pos)
        Next
        fp_CheckNoofWebUsers()
    End Sub

    ''' <summary>
    ''' Empties the mobile list into the employee list.
    ''' </summary>
    Private Sub cmdMoveAllToE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveAllToE.Click
        Dim ii As Integer
        fb_UsersUpdated = True
        fi_NeedsToUpdateWebSettings = True
        For ii = 0 To lstWebUsers.Items.Count - 1
            lstEmployees.Items.Add(lstWebUsers.Items.Item(ii))
        Next
        lstWebUsers.Items.Clear()
        fp_CheckNoofWebUsers()
    End Sub

    ''' <summary>
    ''' Replaces the WebUsers rows for the current product code with the current mobile list. It
    ''' deletes them all, then inserts one row per list entry, reusing one command object.
    ''' </summary>
    Private Sub fp_UpdateUsers()
        Dim ls_SqlStmt As String
        Dim ll_Count As Short
        Dim lcd_RemoveUsers As OleDb.OleDbCommand
        Try
            Cursor.Current = Cursors.WaitCursor
            ls_SqlStmt = "DELETE  FROM WebUsers WHERE Misc1 = ?;"
            lcd_RemoveUsers = New OleDb.OleDbCommand(ls_SqlStmt, gc_Connection)
            lcd_RemoveUsers.Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
            lcd_RemoveUsers.ExecuteNonQuery()

            ' An empty list leaves no rows for this product code.
            For ll_Count = 0 To lstWebUsers.Items.Count - 1
                ls_SqlStmt = "INSERT INTO WebUsers( EmployeeID, Misc1 )" & _
                             " VALUES(?, ?);"

                lcd_RemoveUsers.CommandText = ls_SqlStmt
                ' The delete's parameter is cleared so each insert binds exactly its two values in
                ' placeholder order.
                lcd_RemoveUsers.Parameters.Clear()
                lcd_RemoveUsers.Parameters.AddWithValue("@EmployeeID", lstWebUsers.GetItemText(lstWebUsers.Items.Item(ll_Count)))
                lcd_RemoveUsers.Parameters.AddWithValue("@Misc1", gs_ProdCode & "")
                lcd_RemoveUsers.ExecuteNonQuery()
            Next
            lblWebUsers.Text = "Mobile Users (" & CStr(lstWebUsers.Items.Count) & "/" & CStr(gvi_NumOfPaidUsers) & ")"
        Catch ex As Exception
            MessageBox.Show("An error occured while updating users." & vbCrLf & vbCrLf & "Error:" & ex.Message() & vbCrLf & "Please Contact Technical Support For Assistance." & vbCrLf & vbCrLf & "Thank You!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Cursor.Current = Cursors.Default
            lcd_RemoveUsers.Dispose()
        End Try
    End Sub
    Private Sub cmdUpdateIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateIndex.Click
        fp_UpdateWebConfiguration(True)
    End Sub
    ''' <summary>
    ''' Rewrites the appSettings block of Web.Config in the web folder from the current form values,
    ''' the verified database and the registration data. The rest of the file is kept. Pending
    ''' user-list changes are saved first. showConfirmation controls only the success message.
    ''' </summary>
    Public Sub fp_UpdateWebConfiguration(ByVal showConfirmation As Boolean)
        Dim webSettingsXML As String
        Dim endPos, startPos As Integer
        Dim xmlAddream As String = vbCrLf
        If fb_UsersUpdated Then
            fp_UpdateUsers()
            fb_UsersUpdated = False
        End If
        Dim sr As StreamReader
        Dim sw As StreamWriter
        Try
            ' Later paths are built by appending file names, so the folder must end with a
            ' backslash.
            If Microsoft.VisualBasic.Right(txtWebFolder.Text.Trim, 1) <> "\" Then txtWebFolder.Text = txtWebFolder.Text.Trim + "\"
            ' Dir on a folder path with FileAttribute.Normal returns the first matching file. An
            ' empty or missing folder therefore counts as invalid, and the registered App Paths
            ' folder is tried instead.
            If Dir(txtWebFolder.Text.Trim, FileAttribute.Normal) = "" Or txtWebFolder.Text.Trim = "" Then
                Dim lsTempFolderPath As String = ""
                lsTempFolderPath = gf_GetfromRegLocalMachine("Software\Microsoft\Windows\CurrentVersion\App Paths\LanriRix.exe\", _
                        "Path", "C:\Program Files\BillQuick Web Suite\Mobile 2008\")
                If Dir(lsTempFolderPath, FileAttribute.Normal) = "" Then
                    MessageBox.Show("Invalid web folder path. Please specify the correct one." & vbCrLf & vbCrLf & "Thank You!", "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Else
                    txtWebFolder.Text = lsTempFolderPath
                End If
            End If
            ' Web.Config must exist in the folder. Otherwise the registered folder is tried once
            ' more before giving up.
            If Dir(txtWebFolder.Text.Trim + "Web.Config", FileAttribute.Normal) = "" Then
                Dim lsTempFolderPath As String = ""
                lsTempFolderPath = gf_GetfromRegLocalMachine("Software\Microsoft\Windows\CurrentVersion\App Paths\LanriRix.exe\", _
                        "Path", "C:\Program Files\BillQuick Web Suite\Mobile 2008\")
                If Dir(lsTempFolderPath & "Web.Config", FileAttribute.Normal) = "" Then
                    MessageBox.Show("Web.config file doesn't exist in the current web folder." & vbCrLf & "Please specify the correct path." & vbCrLf & vbCrLf & "Thank You!", "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Else
                    txtWebFolder.Text = lsTempFolderPath

                End If
            End If
            sr = Nothing
            Try
                sr = New StreamReader(File.OpenRead(txtWebFolder.Text & "Web.Config"))
                webSettingsXML = sr.ReadToEnd()
            Finally
                If sr IsNot Nothing Then sr.Close()
            End Try
            ' InStr is 1-based, so subtracting 1 gives a 0-based start index. For
            ' "ab<appSettings>x</appSettings>cd", startPos is 2 and endPos is 30, so
            ' lsAfterAppSettings is "cd" and Remove leaves "ab". A file without the tags gives -1
            ' here, and Remove throws into the outer Catch before anything is written.
            startPos = (InStr(webSettingsXML, "<appSettings>")) - 1
            endPos = InStr(webSettingsXML, "</appSettings>") + Len("</appSettings>") - 1
            Dim lsAfterAppSettings As String = webSettingsXML.Substring(endPos)
            webSettingsXML = webSettingsXML.Remove(startPos, webSettingsXML.Length - startPos)
            xmlAddream = xmlAddream & "<appSettings>" & vbCrLf
            ' data provider by user
            If Not chkSQLServer.Checked Then
                xmlAddream = xmlAddream & "<add key='DBName' value = '" & fs_DBPath & "' />" & vbCrLf
                xmlAddream = xmlAddream & "<add key='DataProvider' value = 'JET' />" & vbCrLf
            Else
                xmlAddream = xmlAddream & "<add key='ServerName' value = '" & fs_ServerName & "' />" & vbCrLf
                xmlAddream = xmlAddream & "<add key='InitialCatalog' value = '" & fs_InitialCatalog & "' />" & vbCrLf
                xmlAddream = xmlAddream & "<add key='DataProvider' value = 'SQL' />" & vbCrLf
                xmlAddream = xmlAddream & "<add key='UseWinAuth' value = '" & CInt(chkUseWinAuth.Checked) & "' />" & vbCrLf
            End If
            xmlAddream = xmlAddream & "<add key='TimeIncr' value = '" & txtTimeIncr.Text & "' />" & vbCrLf & _
                        "<add key='SkipEval' value = '" & CInt(chkTEEval.Checked) & "' />" & vbCrLf & _
                        "<add key='AutoPost' value = '" & CInt(chkAutopost.Checked) & "' />" & vbCrLf
            ' Sunday maps to 1 through Saturday to 7. Any other text writes no FirstDay key.
            Select Case lstFirstDay.Text.ToUpper
                Case "SUNDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '1' />" & vbCrLf
                Case "MONDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '2' />" & vbCrLf
                Case "TUESDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '3' />" & vbCrLf
                Case "WEDNESDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '4' />" & vbCrLf
                Case "THURSDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '5' />" & vbCrLf
                Case "FRIDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '6' />" & vbCrLf
                Case "SATURDAY"
                    xmlAddream = xmlAddream & "<add key='FirstDay' value = '7' />" & vbCrLf
            End Select

            Dim tmp, tmp1, tmp2 As String
            ' The stored registry value is decoded, and 30 days are added to give the expiry date
            ' written, encoded, below. Without a stored value, the expiry is 30 days from today.
            tmp1 = gf_GetFromReg("hardware\EK4P-6NM4-6FCL-18TH", "E6QU-4H3U-92CU-W4HH", "")
            tmp = gf_crypt("D", "BRINOMEX", tmp1, True)
            If tmp <> "" Or IsDate(tmp) Then
                gs_ExpDate = Date.FromOADate(DateValue(tmp).ToOADate() + 30)
            Else
                gs_ExpDate = Format(DateAdd(DateInterval.Day, 30, Date.Today), "MM/dd/yyyy")
            End If
            ' gp_CheckCrypt returns an empty string if it cannot produce an encoding that decodes
            ' back.
            xmlAddream = xmlAddream & "<add key='ExpDate' value = '" & gp_CheckCrypt(gs_ExpDate) & "' />" & vbCrLf
            tmp2 = gf_GetFromReg("hardware\EK4P-6NM4-6FCL-18TH", "E6QU-4H3U-92CU-W4HH2", "")
            gs_RegKey = gf_crypt("D", "BRINOMEX", tmp2, True)
            Dim i As Integer
            ' Tries the numbered registry values 2 to 99 until gf_IsRegKeyOK accepts one for this
            ' company and product. The first accepted key ends evaluation mode. If none is
            ' accepted, evaluation mode stays on and an empty Regkey is written.
            For i = 2 To 99
                tmp2 = gf_GetFromReg("hardware\EK4P-6NM4-6FCL-18TH", "E6QU-4H3U-92CU-W4HH" & i, "")
                gs_RegKey = gf_crypt("D", "BRINOMEX", tmp2, True)
                If gf_IsRegKeyOK(gs_RegKey, gs_CoName, gs_ProdCode, "2008V900") Then
                    gb_InEvalMode = False
                    Exit For
                End If
                gb_InEvalMode = True
            Next
            If gb_InEvalMode Then
                xmlAddream = xmlAddream & "<add key='Regkey' value = '' />" & vbCrLf
            Else
                xmlAddream = xmlAddream & "<add key='Regkey' value = '" & DoEncrypt(gs_RegKey) & "' />" & vbCrLf
            End If
            ' The file-database password from fs_DBPwd is written encoded.
            xmlAddream = xmlAddream & "<add key='Password' value = '" & gp_CheckCrypt(fs_DBPwd) & "' />" & vbCrLf
            xmlAddream = xmlAddream & "<add key='ProdCode' value = '" & gp_CheckCrypt(gs_ProdCode) & "' />" & vbCrLf
            xmlAddream = xmlAddream & "<add key='MaximumRecords' value='1000' />" & vbCrLf
            xmlAddream = xmlAddream & "<add key='ProjectControl' value='" & CInt(chkProjectControl.Checked) & "' />" & vbCrLf
            xmlAddream = xmlAddream & "</appSettings>" & lsAfterAppSettings
            ' The kept text before the old block is trimmed. Then the new block, which starts with
            ' a line break, is appended along with everything after the old closing tag.
            webSettingsXML = webSettingsXML.Trim
            webSettingsXML = webSettingsXML.Insert(webSettingsXML.Length, xmlAddream)
            sw = Nothing
            Try
                ' StreamWriter replaces the file's whole content.
                sw = New StreamWriter(txtWebFolder.Text & "Web.Config")
                sw.Write(webSettingsXML)
            Catch
            Finally
                sw.Close()
            End Try
            If showConfirmation Then MessageBox.Show("Web configuration settings were successfully updated." & vbCrLf & vbCrLf & "Thank You!", "Confirmation", _
                                                     MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cleared only when the rewrite reached this point, so an update that failed earlier
            ' still triggers the prompt on close.
            fi_NeedsToUpdateWebSettings = False
        Catch ex As Exception
            MessageBox.Show("An error occured while trying to update web configuration settings." & vbCrLf & vbCrLf & "Error:" & ex.Message() & vbCrLf & "Please Contact Technical Support for Assistance." & vbCrLf & vbCrLf & "Thank You!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Encodes text with ff_crypt and checks that decoding gives back the original, retrying with a
    ''' new random seed until it does. After 100 failed tries it warns and returns an empty string.
    ''' NewDate is ByRef but is never changed.
    ''' </summary>
    Public Function gp_CheckCrypt(ByRef NewDate As String) As String
        Dim Result, EncryptedStr As String
        Dim LoopCount As Short = 0
        Dim xyz As Short = 0
        Do
            EncryptedStr = CStr(ff_crypt("E", "BRINOMEX", NewDate))
            Result = CStr(ff_crypt("D", "BRINOMEX", EncryptedStr))
            If Result = NewDate Then Exit Do
            LoopCount = LoopCount + 1
            If LoopCount = 100 Then
                Dim msg As String
                msg = "BillQuick Mobile 2008 has made over 100 attempts to encrypt the registration date"
                msg = msg & "settings. The return string results in invalid entries which can "
                msg = msg & "effect the overall security. Please report this problem to "
                msg = msg & "your software vendor."
                MessageBox.Show(msg, "Problem", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                EncryptedStr = ""
                Exit Do
            Else
                EncryptedStr = ""
                Result = ""
            End If
        Loop
        gp_CheckCrypt = EncryptedStr
    End Function

    ''' <summary>
    ''' Saves the window position and all settings when the form closes.
    ''' </summary>
    Private Sub frmWebiServer_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Restores the normal state first, so Top and Left hold the normal-window position rather
        ' than that of a minimized or maximized window.
        Me.WindowState = FormWindowState.Normal
        gp_WritetoReg("Software\BRINOMEX\BM08\" & Me.Name, "Top", Me.Top)
        gp_WritetoReg("Software\BRINOMEX\BM08\" & Me.Name, "Left", Me.Left)
        fp_SetDisplayVars()
    End Sub

    ''' <summary>
    ''' Writes one INI value. WritePrivateProfileString returns nonzero on success, and any result
    ''' other than 1 is reported as a possible failure. The raw return value is passed back.
    ''' </summary>
    Private Function ff_WriteSettings(ByRef AppName As String, ByRef item As String, ByRef value As String, ByRef path As String) As Object
        Dim Retval As Object

        Retval = WritePrivateProfileString(AppName, item, value, path)
        If Retval <> 1 Then
            MsgBox("An error has occurred.  Settings may not have been saved.", MsgBoxStyle.Exclamation, "WARNING")
        End If

        Return Retval

    End Function

    ''' <summary>
    ''' Mirror of fp_FillDisplayVars: writes each control back under the same section and key.
    ''' Booleans are stored as CInt values, -1 or 0, which the reader converts back.
    ''' </summary>
    Private Sub fp_SetDisplayVars()
        Dim lirtn As Short

        If chkSQLServer.Checked Then
            lirtn = ff_WriteSettings("SETUP", "SQLSERVER", txtServerName.Text, fs_SettingsPath)
            lirtn = ff_WriteSettings("SETUP", "DBPATH", cmbDatabaseNames.Text, fs_SettingsPath)
            lirtn = ff_WriteSettings("SETUP", "UID", txtSaID.Text, fs_SettingsPath)
            ' Encoded with gp_CheckCrypt so that fp_FillDisplayVars can decode it with ff_crypt.
            lirtn = ff_WriteSettings("SETUP", "PWD", gp_CheckCrypt(txtSaPwd.Text), fs_SettingsPath)
            lirtn = ff_WriteSettings("SETUP", "UseWinAuth", CInt(chkUseWinAuth.Checked), fs_SettingsPath)
        Else
            ' File mode clears the saved server name and stores the file path under DBPATH. The
            ' SQL user, password and authentication entries keep their earlier values.
            lirtn = ff_WriteSettings("SETUP", "SQLSERVER", "", fs_SettingsPath)
            lirtn = ff_WriteSettings("SETUP", "DBPATH", txtDb_Path.Text, fs_SettingsPath)
        End If


        ' CHKSQLSERVER is read back with Val, so "-1" counts as checked.
        lirtn = ff_WriteSettings("SETUP", "CHKSQLSERVER", CStr(CInt(chkSQLServer.Checked)), fs_SettingsPath)
        lirtn = ff_WriteSettings("SETUP", "LICKEY", txtLickey.Text, fs_SettingsPath)
        lirtn = ff_WriteSettings("SETUP", "NOAU", CStr(gvi_NumOfPaidUsers), fs_SettingsPath)
        lirtn = ff_WriteSettings("USERSETTING", "WEBFOLDER", txtWebFolder.Text, fs_SettingsPath)
        lirtn = ff_WriteSettings("USERSETTING", "FDOW", lstFirstDay.Text, fs_SettingsPath)
        lirtn = ff_WriteSettings("USERSETTING", "MINTIMEINCR", txtTimeIncr.Text, fs_SettingsPath)
        lirtn = ff_WriteSettings("USERSETTING", "STEE", CStr(CInt(chkTEEval.Checked)), fs_SettingsPath)
        lirtn = ff_WriteSettings("USERSETTING", "PTEA", CStr(CInt(chkAutopost.Checked)), fs_SettingsPath)
        lirtn = ff_WriteSettings("USERSETTING", "EPC", CStr(CInt(chkProjectControl.Checked)), fs_SettingsPath)
    End Sub

    ''' <summary>
    ''' Lets the user pick the web folder, starting from the current one if it exists, and stores it
    ''' with a trailing backslash. On cancel, SelectedPath keeps its starting value, so the text box
    ''' is rewritten with that value.
    ''' </summary>
    Private Sub cmdWebFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWebFolder.Click
        Try
            Dim fdlg As New FolderBrowserDialog
            If txtWebFolder.Text <> "" Then
                If Directory.Exists(txtWebFolder.Text) Then
                    fdlg.SelectedPath = txtWebFolder.Text
                End If
            End If
            fdlg.Description = "Select BillQuick Web Folder"
            fdlg.ShowDialog()
            Dim s As String
            s = fdlg.SelectedPath
            If s.Trim <> "" Then
                If Microsoft.VisualBasic.Right(s, 1) <> "\" Then
                    txtWebFolder.Text = s & "\"
                Else
                    txtWebFolder.Text = s
                End If
            End If
            fdlg.Dispose()
        Catch ex As Exception
            MessageBox.Show("An error occured while browsing the folders." & vbCrLf & vbCrLf & "Error:" & ex.Message() & vbCrLf & "Please Contact Technical Support For Assistance." & vbCrLf & vbCrLf & "Thank You!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Offers to save pending web setting changes. Yes runs the Web.Config update, Cancel keeps the
    ''' form open, and No closes without saving. The gf_Connection(False) call at the end runs after
    ''' any of the three answers.
    ''' </summary>
    Private Sub frmWebiServer_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If fi_NeedsToUpdateWebSettings = True Then
            ' MessageBox.Show returns a DialogResult. Its Yes and Cancel values equal those of
            ' MsgBoxResult, so the comparisons below hold after conversion to Short.
            Dim response As Short = _
            MessageBox.Show("You made some changes in web configration settings.                " & vbCrLf & vbCrLf _
                            & "Do you want to save the changes?", "Save settings.", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
            ' Test the user's response to the message box.
            If response = MsgBoxResult.Yes Then
                cmdUpdateIndex_Click(cmdUpdateIndex, New System.EventArgs())
            ElseIf response = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
        gf_Connection(False)
    End Sub

    ''' <summary>
    ''' Edits made before load finishes come from fp_FillDisplayVars and don't count as changes.
    ''' </summary>
    Private Sub txtWebFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebFolder.TextChanged
        If fiFormIsLoaded = False Then Exit Sub
        fi_NeedsToUpdateWebSettings = True
    End Sub

    Private Sub lstFirstDay_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFirstDay.SelectedItemChanged
        If fiFormIsLoaded = False Then Exit Sub
        fi_NeedsToUpdateWebSettings = True
    End Sub

    ''' <summary>
    ''' Errors from the help call are ignored.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Try
            gp_ShowHelp(2, Me)
        Catch
        End Try
    End Sub

    Private Sub lnkUpdates_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUpdates.LinkClicked
        gp_GetUpdates(True)
    End Sub

    ''' <summary>
    ''' Reuses the global frmsplash reference for a new About form. Its load-progress controls are
    ''' hidden and its close button is shown.
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        frmsplash = New frmAbout
        frmsplash.Show()
        frmsplash.BringToFront()
        frmsplash.pbLoad.Visible = False
        frmsplash.lblProgress.Visible = False
        frmsplash.cmdClose.Visible = True
    End Sub

    ''' <summary>
    ''' Wizard step buttons: each of these handlers shows one of the five frames and hides the
    ''' others. Prev is disabled on the first step and Next on the last.
    ''' </summary>
    Private Sub cmdSelectDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectDB.Click
        FrameStepDB.Visible = True
        cmdSelectDB.Focus()
        FrameStepLRKey.Visible = False
        FrameAWU.Visible = False
        FrameSett.Visible = False
        FrameClientSet.Visible = False
        pctPrev.Enabled = False
        pctNxt.Enabled = True
    End Sub

    Private Sub cmdLK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLK.Click
        FrameStepDB.Visible = False
        FrameStepLRKey.Visible = True
        cmdLK.Focus()
        FrameAWU.Visible = False
        FrameSett.Visible = False
        FrameClientSet.Visible = False
        pctPrev.Enabled = True
        pctNxt.Enabled = True
    End Sub

    Private Sub cmdAU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAU.Click
        FrameStepDB.Visible = False
        FrameStepLRKey.Visible = False
        FrameAWU.Visible = True
        cmdAU.Focus()
        FrameSett.Visible = False
        FrameClientSet.Visible = False
        pctPrev.Enabled = True
        pctNxt.Enabled = True
    End Sub

    Private Sub cmdFS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFS.Click
        FrameStepDB.Visible = False
        FrameStepLRKey.Visible = False
        FrameAWU.Visible = False
        FrameSett.Visible = False
        FrameClientSet.Visible = True
        cmdFS.Focus()
        pctPrev.Enabled = True
        pctNxt.Enabled = False
    End Sub

    Private Sub cmdCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCS.Click
        FrameStepDB.Visible = False
        FrameStepLRKey.Visible = False
        FrameAWU.Visible = False
        FrameSett.Visible = True
        cmdCS.Focus()
        FrameClientSet.Visible = False
        pctPrev.Enabled = True
        pctNxt.Enabled = True
    End Sub

    ''' <summary>
    ''' Steps back one frame in the order: database, license key, mobile users, settings, client
    ''' settings. Nothing happens on the first frame.
    ''' </summary>
    Private Sub pctPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctPrev.Click
        If FrameClientSet.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = False
            FrameAWU.Visible = False
            FrameSett.Visible = True
            cmdCS.Focus()
            FrameClientSet.Visible = False
            pctPrev.Enabled = True
            pctNxt.Enabled = True
        ElseIf FrameSett.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = False
            FrameAWU.Visible = True
            cmdAU.Focus()
            FrameSett.Visible = False
            FrameClientSet.Visible = False
            pctPrev.Enabled = True
            pctNxt.Enabled = True
        ElseIf FrameAWU.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = True
            cmdLK.Focus()
            FrameAWU.Visible = False
            FrameSett.Visible = False
            FrameClientSet.Visible = False
            pctPrev.Enabled = True
            pctNxt.Enabled = True
        ElseIf FrameStepLRKey.Visible = True Then
            FrameStepDB.Visible = True
            cmdSelectDB.Focus()
            FrameStepLRKey.Visible = False
            FrameAWU.Visible = False
            FrameSett.Visible = False
            FrameClientSet.Visible = False
            pctPrev.Enabled = False
            pctNxt.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Steps forward one frame in the same order. Nothing happens on the last frame.
    ''' </summary>
    Private Sub pctNxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctNxt.Click
        If FrameStepDB.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = True
            cmdLK.Focus()
            FrameAWU.Visible = False
            FrameSett.Visible = False
            FrameClientSet.Visible = False
            pctNxt.Enabled = True
            pctPrev.Enabled = True
        ElseIf FrameStepLRKey.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = False
            FrameAWU.Visible = True
            cmdAU.Focus()
            FrameSett.Visible = False
            FrameClientSet.Visible = False
            pctNxt.Enabled = True
            pctPrev.Enabled = True
        ElseIf FrameAWU.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = False
            FrameAWU.Visible = False
            FrameSett.Visible = True
            cmdCS.Focus()
            FrameClientSet.Visible = False
            pctNxt.Enabled = True
            pctPrev.Enabled = True
        ElseIf FrameSett.Visible = True Then
            FrameStepDB.Visible = False
            FrameStepLRKey.Visible = False
            FrameAWU.Visible = False
            FrameSett.Visible = False
            FrameClientSet.Visible = True
            cmdFS.Focus()
            pctNxt.Enabled = False
            pctPrev.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Like the other change handlers, this marks the web settings as changed only after load.
    ''' </summary>
    Private Sub txtTimeIncr_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimeIncr.ValueChanged
        If fiFormIsLoaded = False Then Exit Sub
        fi_NeedsToUpdateWebSettings = True
    End Sub

    Private Sub chkTEEval_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTEEval.CheckedChanged
        If fiFormIsLoaded = False Then Exit Sub
        fi_NeedsToUpdateWebSettings = True
    End Sub

    Private Sub chkAutopost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutopost.CheckedChanged
        If fiFormIsLoaded = False Then Exit Sub
        fi_NeedsToUpdateWebSettings = True
    End Sub

    Private Sub chkProjectControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProjectControl.CheckedChanged
        If fiFormIsLoaded = False Then Exit Sub
        fi_NeedsToUpdateWebSettings = True
    End Sub

    ''' <summary>
    ''' The previous image is disposed before the next is loaded, so its file and resources are
    ''' released. The glow image shows while the pointer is over the button.
    ''' </summary>
    Private Sub pctNxt_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctNxt.MouseMove
        If pctNxt.Image IsNot Nothing Then pctNxt.Image.Dispose()
        pctNxt.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/next1glow.gif")
    End Sub

    ''' <summary>
    ''' Restores the normal image when the pointer leaves.
    ''' </summary>
    Private Sub pctNxt_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctNxt.MouseLeave
        If pctNxt.Image IsNot Nothing Then pctNxt.Image.Dispose()
        pctNxt.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/next1.gif")
    End Sub

    Private Sub pctPrev_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctPrev.MouseMove
        If pctPrev.Image IsNot Nothing Then pctPrev.Image.Dispose()
        pctPrev.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/Previous1glow.gif")
    End Sub

    Private Sub pctPrev_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctPrev.MouseLeave
        If pctPrev.Image IsNot Nothing Then pctPrev.Image.Dispose()
        pctPrev.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/Previous1.gif")
    End Sub

    ''' <summary>
    ''' Windows authentication needs no user ID or password, so those boxes are disabled.
    ''' </summary>
    Private Sub chkUseWinAuth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseWinAuth.CheckedChanged
        If chkUseWinAuth.Checked Then
            txtSaID.Enabled = False
            txtSaPwd.Enabled = False
        Else
            txtSaID.Enabled = True
            txtSaPwd.Enabled = True
        End If
    End Sub
End Class
