Partial Class frmWebiServer
#Region "Windows Form Designer generated code " 
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebiServer))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.FrameStepDB = New System.Windows.Forms.GroupBox
        Me.chkUseWinAuth = New System.Windows.Forms.CheckBox
        Me.chkSQLServer = New System.Windows.Forms.CheckBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSaPwd = New System.Windows.Forms.TextBox
        Me.txtSaID = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblDb_File = New System.Windows.Forms.Label
        Me.cmbDatabaseNames = New System.Windows.Forms.ComboBox
        Me.txtDb_Path = New System.Windows.Forms.TextBox
        Me.cmdDb_Path = New System.Windows.Forms.Button
        Me.lblCoName = New System.Windows.Forms.Label
        Me.cmdVerify = New System.Windows.Forms.Button
        Me.FrameSett = New System.Windows.Forms.GroupBox
        Me.lstFirstDay = New System.Windows.Forms.DomainUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkProjectControl = New System.Windows.Forms.CheckBox
        Me.chkTEEval = New System.Windows.Forms.CheckBox
        Me.txtTimeIncr = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkAutopost = New System.Windows.Forms.CheckBox
        Me.FrameClientSet = New System.Windows.Forms.GroupBox
        Me.cmdWebFolder = New System.Windows.Forms.Button
        Me.txtWebFolder = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.FrameAWU = New System.Windows.Forms.GroupBox
        Me.CmdMovetoWU = New System.Windows.Forms.Button
        Me.cmdMoveAllToWU = New System.Windows.Forms.Button
        Me.cmdMoveAllToE = New System.Windows.Forms.Button
        Me.cmdMoveToE = New System.Windows.Forms.Button
        Me.lstEmployees = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblWebUsers = New System.Windows.Forms.Label
        Me.lstWebUsers = New System.Windows.Forms.ListBox
        Me.FrameStepLRKey = New System.Windows.Forms.GroupBox
        Me.lblRegister = New System.Windows.Forms.LinkLabel
        Me.lblNumOfUsers = New System.Windows.Forms.Label
        Me.txtLickey = New System.Windows.Forms.TextBox
        Me.cmdValidate = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblNext4 = New System.Windows.Forms.Label
        Me.cmdFS = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.pctNxt = New System.Windows.Forms.PictureBox
        Me.pctPrev = New System.Windows.Forms.PictureBox
        Me.lblNext3 = New System.Windows.Forms.Label
        Me.lblNext2 = New System.Windows.Forms.Label
        Me.lblNext1 = New System.Windows.Forms.Label
        Me.cmdCS = New System.Windows.Forms.Button
        Me.cmdAU = New System.Windows.Forms.Button
        Me.cmdLK = New System.Windows.Forms.Button
        Me.cmdSelectDB = New System.Windows.Forms.Button
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmdAbout = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.lnkUpdates = New System.Windows.Forms.LinkLabel
        Me.cmdUpdateIndex = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.ttIcons = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.FrameStepDB.SuspendLayout()
        Me.FrameSett.SuspendLayout()
        CType(Me.txtTimeIncr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameClientSet.SuspendLayout()
        Me.FrameAWU.SuspendLayout()
        Me.FrameStepLRKey.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.pctNxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FrameAWU)
        Me.Panel1.Controls.Add(Me.FrameStepLRKey)
        Me.Panel1.Controls.Add(Me.FrameStepDB)
        Me.Panel1.Controls.Add(Me.FrameSett)
        Me.Panel1.Controls.Add(Me.FrameClientSet)
        Me.Panel1.Location = New System.Drawing.Point(1, 90)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(550, 249)
        Me.Panel1.TabIndex = 0
        '
        'FrameStepDB
        '
        Me.FrameStepDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.FrameStepDB.Controls.Add(Me.chkUseWinAuth)
        Me.FrameStepDB.Controls.Add(Me.chkSQLServer)
        Me.FrameStepDB.Controls.Add(Me.txtServerName)
        Me.FrameStepDB.Controls.Add(Me.Label2)
        Me.FrameStepDB.Controls.Add(Me.txtSaPwd)
        Me.FrameStepDB.Controls.Add(Me.txtSaID)
        Me.FrameStepDB.Controls.Add(Me.Label3)
        Me.FrameStepDB.Controls.Add(Me.Label9)
        Me.FrameStepDB.Controls.Add(Me.lblDb_File)
        Me.FrameStepDB.Controls.Add(Me.cmbDatabaseNames)
        Me.FrameStepDB.Controls.Add(Me.txtDb_Path)
        Me.FrameStepDB.Controls.Add(Me.cmdDb_Path)
        Me.FrameStepDB.Controls.Add(Me.lblCoName)
        Me.FrameStepDB.Controls.Add(Me.cmdVerify)
        Me.FrameStepDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameStepDB.ForeColor = System.Drawing.Color.RoyalBlue
        Me.FrameStepDB.Location = New System.Drawing.Point(10, 12)
        Me.FrameStepDB.Name = "FrameStepDB"
        Me.FrameStepDB.Size = New System.Drawing.Size(529, 222)
        Me.FrameStepDB.TabIndex = 30
        Me.FrameStepDB.TabStop = False
        Me.FrameStepDB.Text = "Step 1: Select BillQuick database"
        '
        'chkUseWinAuth
        '
        Me.chkUseWinAuth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseWinAuth.Location = New System.Drawing.Point(144, 95)
        Me.chkUseWinAuth.Name = "chkUseWinAuth"
        Me.chkUseWinAuth.Size = New System.Drawing.Size(239, 18)
        Me.chkUseWinAuth.TabIndex = 4
        Me.chkUseWinAuth.Text = "Use Windows authentication"
        '
        'chkSQLServer
        '
        Me.chkSQLServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSQLServer.Location = New System.Drawing.Point(144, 18)
        Me.chkSQLServer.Name = "chkSQLServer"
        Me.chkSQLServer.Size = New System.Drawing.Size(110, 18)
        Me.chkSQLServer.TabIndex = 0
        Me.chkSQLServer.Text = "&Use SQL Server"
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(144, 40)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(343, 20)
        Me.txtServerName.TabIndex = 1
        Me.txtServerName.Text = "SQL Server Name"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 18)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "User ID:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSaPwd
        '
        Me.txtSaPwd.Location = New System.Drawing.Point(369, 68)
        Me.txtSaPwd.Name = "txtSaPwd"
        Me.txtSaPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSaPwd.Size = New System.Drawing.Size(118, 20)
        Me.txtSaPwd.TabIndex = 3
        Me.txtSaPwd.Text = "admin"
        '
        'txtSaID
        '
        Me.txtSaID.Location = New System.Drawing.Point(144, 68)
        Me.txtSaID.Name = "txtSaID"
        Me.txtSaID.Size = New System.Drawing.Size(144, 20)
        Me.txtSaID.TabIndex = 2
        Me.txtSaID.Text = "BillQuickSQL"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(299, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 18)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Password:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(5, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(132, 18)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "SQL Server:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDb_File
        '
        Me.lblDb_File.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDb_File.Location = New System.Drawing.Point(5, 134)
        Me.lblDb_File.Name = "lblDb_File"
        Me.lblDb_File.Size = New System.Drawing.Size(132, 18)
        Me.lblDb_File.TabIndex = 6
        Me.lblDb_File.Text = "BillQuick Database File : "
        Me.lblDb_File.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbDatabaseNames
        '
        Me.cmbDatabaseNames.Location = New System.Drawing.Point(144, 134)
        Me.cmbDatabaseNames.Name = "cmbDatabaseNames"
        Me.cmbDatabaseNames.Size = New System.Drawing.Size(343, 21)
        Me.cmbDatabaseNames.TabIndex = 5
        '
        'txtDb_Path
        '
        Me.txtDb_Path.Location = New System.Drawing.Point(144, 134)
        Me.txtDb_Path.Name = "txtDb_Path"
        Me.txtDb_Path.Size = New System.Drawing.Size(343, 20)
        Me.txtDb_Path.TabIndex = 1
        '
        'cmdDb_Path
        '
        Me.cmdDb_Path.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDb_Path.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDb_Path.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDb_Path.Location = New System.Drawing.Point(493, 134)
        Me.cmdDb_Path.Name = "cmdDb_Path"
        Me.cmdDb_Path.Size = New System.Drawing.Size(28, 21)
        Me.cmdDb_Path.TabIndex = 6
        Me.cmdDb_Path.Text = "..."
        '
        'lblCoName
        '
        Me.lblCoName.AutoSize = True
        Me.lblCoName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCoName.Location = New System.Drawing.Point(49, 168)
        Me.lblCoName.Name = "lblCoName"
        Me.lblCoName.Size = New System.Drawing.Size(88, 13)
        Me.lblCoName.TabIndex = 5
        Me.lblCoName.Text = "Company Name :"
        Me.lblCoName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCoName.UseMnemonic = False
        '
        'cmdVerify
        '
        Me.cmdVerify.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdVerify.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVerify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVerify.Image = CType(resources.GetObject("cmdVerify.Image"), System.Drawing.Image)
        Me.cmdVerify.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdVerify.Location = New System.Drawing.Point(437, 164)
        Me.cmdVerify.Name = "cmdVerify"
        Me.cmdVerify.Size = New System.Drawing.Size(50, 46)
        Me.cmdVerify.TabIndex = 7
        Me.cmdVerify.Text = "&Verify"
        Me.cmdVerify.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'FrameSett
        '
        Me.FrameSett.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.FrameSett.Controls.Add(Me.lstFirstDay)
        Me.FrameSett.Controls.Add(Me.Label8)
        Me.FrameSett.Controls.Add(Me.Label10)
        Me.FrameSett.Controls.Add(Me.Label4)
        Me.FrameSett.Controls.Add(Me.chkProjectControl)
        Me.FrameSett.Controls.Add(Me.chkTEEval)
        Me.FrameSett.Controls.Add(Me.txtTimeIncr)
        Me.FrameSett.Controls.Add(Me.Label11)
        Me.FrameSett.Controls.Add(Me.chkAutopost)
        Me.FrameSett.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameSett.Location = New System.Drawing.Point(10, 12)
        Me.FrameSett.Name = "FrameSett"
        Me.FrameSett.Size = New System.Drawing.Size(529, 222)
        Me.FrameSett.TabIndex = 31
        Me.FrameSett.TabStop = False
        Me.FrameSett.Text = "Step 4: Web Client Settings :"
        '
        'lstFirstDay
        '
        Me.lstFirstDay.BackColor = System.Drawing.Color.White
        Me.lstFirstDay.Items.Add("Sunday")
        Me.lstFirstDay.Items.Add("Monday")
        Me.lstFirstDay.Items.Add("Tuesday")
        Me.lstFirstDay.Items.Add("Wednesday")
        Me.lstFirstDay.Items.Add("Thursday")
        Me.lstFirstDay.Items.Add("Friday")
        Me.lstFirstDay.Items.Add("Saturday")
        Me.lstFirstDay.Location = New System.Drawing.Point(229, 36)
        Me.lstFirstDay.Name = "lstFirstDay"
        Me.lstFirstDay.ReadOnly = True
        Me.lstFirstDay.Size = New System.Drawing.Size(119, 20)
        Me.lstFirstDay.TabIndex = 34
        Me.lstFirstDay.Text = "Sunday"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(86, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 16)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "First Day of the Week : "
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label10.Location = New System.Drawing.Point(8, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Time Entry"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.MidnightBlue
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(72, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(420, 2)
        Me.Label4.TabIndex = 11
        '
        'chkProjectControl
        '
        Me.chkProjectControl.Location = New System.Drawing.Point(86, 181)
        Me.chkProjectControl.Name = "chkProjectControl"
        Me.chkProjectControl.Size = New System.Drawing.Size(325, 16)
        Me.chkProjectControl.TabIndex = 10
        Me.chkProjectControl.Text = "Enable &Project Control"
        '
        'chkTEEval
        '
        Me.chkTEEval.Checked = True
        Me.chkTEEval.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTEEval.Location = New System.Drawing.Point(86, 125)
        Me.chkTEEval.Name = "chkTEEval"
        Me.chkTEEval.Size = New System.Drawing.Size(325, 16)
        Me.chkTEEval.TabIndex = 4
        Me.chkTEEval.Text = "&Skip Time entry Evaluation"
        '
        'txtTimeIncr
        '
        Me.txtTimeIncr.DecimalPlaces = 2
        Me.txtTimeIncr.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.txtTimeIncr.Location = New System.Drawing.Point(291, 96)
        Me.txtTimeIncr.Name = "txtTimeIncr"
        Me.txtTimeIncr.Size = New System.Drawing.Size(57, 20)
        Me.txtTimeIncr.TabIndex = 2
        Me.txtTimeIncr.Value = New Decimal(New Integer() {25, 0, 0, 131072})
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(83, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(189, 16)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Minimum Time Increment  Value : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAutopost
        '
        Me.chkAutopost.Location = New System.Drawing.Point(86, 153)
        Me.chkAutopost.Name = "chkAutopost"
        Me.chkAutopost.Size = New System.Drawing.Size(325, 16)
        Me.chkAutopost.TabIndex = 5
        Me.chkAutopost.Text = "Approve &Time Entries automatically as they are recorded"
        '
        'FrameClientSet
        '
        Me.FrameClientSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.FrameClientSet.Controls.Add(Me.cmdWebFolder)
        Me.FrameClientSet.Controls.Add(Me.txtWebFolder)
        Me.FrameClientSet.Controls.Add(Me.Label7)
        Me.FrameClientSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameClientSet.Location = New System.Drawing.Point(10, 12)
        Me.FrameClientSet.Name = "FrameClientSet"
        Me.FrameClientSet.Size = New System.Drawing.Size(529, 222)
        Me.FrameClientSet.TabIndex = 29
        Me.FrameClientSet.TabStop = False
        Me.FrameClientSet.Text = "Step 5: Web  Folder Settings :"
        '
        'cmdWebFolder
        '
        Me.cmdWebFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWebFolder.Location = New System.Drawing.Point(429, 98)
        Me.cmdWebFolder.Name = "cmdWebFolder"
        Me.cmdWebFolder.Size = New System.Drawing.Size(77, 26)
        Me.cmdWebFolder.TabIndex = 30
        Me.cmdWebFolder.Text = "&Browse"
        '
        'txtWebFolder
        '
        Me.txtWebFolder.Location = New System.Drawing.Point(29, 71)
        Me.txtWebFolder.Name = "txtWebFolder"
        Me.txtWebFolder.Size = New System.Drawing.Size(478, 20)
        Me.txtWebFolder.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Location of Web Folder:"
        '
        'FrameAWU
        '
        Me.FrameAWU.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.FrameAWU.Controls.Add(Me.CmdMovetoWU)
        Me.FrameAWU.Controls.Add(Me.cmdMoveAllToWU)
        Me.FrameAWU.Controls.Add(Me.cmdMoveAllToE)
        Me.FrameAWU.Controls.Add(Me.cmdMoveToE)
        Me.FrameAWU.Controls.Add(Me.lstEmployees)
        Me.FrameAWU.Controls.Add(Me.Label6)
        Me.FrameAWU.Controls.Add(Me.lblWebUsers)
        Me.FrameAWU.Controls.Add(Me.lstWebUsers)
        Me.FrameAWU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameAWU.Location = New System.Drawing.Point(10, 12)
        Me.FrameAWU.Name = "FrameAWU"
        Me.FrameAWU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameAWU.Size = New System.Drawing.Size(529, 222)
        Me.FrameAWU.TabIndex = 18
        Me.FrameAWU.TabStop = False
        Me.FrameAWU.Text = "Step 3: Assign Mobile Users"
        '
        'CmdMovetoWU
        '
        Me.CmdMovetoWU.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CmdMovetoWU.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMovetoWU.Location = New System.Drawing.Point(231, 45)
        Me.CmdMovetoWU.Name = "CmdMovetoWU"
        Me.CmdMovetoWU.Size = New System.Drawing.Size(60, 26)
        Me.CmdMovetoWU.TabIndex = 20
        Me.CmdMovetoWU.Text = ">"
        '
        'cmdMoveAllToWU
        '
        Me.cmdMoveAllToWU.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMoveAllToWU.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveAllToWU.Location = New System.Drawing.Point(231, 73)
        Me.cmdMoveAllToWU.Name = "cmdMoveAllToWU"
        Me.cmdMoveAllToWU.Size = New System.Drawing.Size(60, 26)
        Me.cmdMoveAllToWU.TabIndex = 21
        Me.cmdMoveAllToWU.Text = "> >"
        '
        'cmdMoveAllToE
        '
        Me.cmdMoveAllToE.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMoveAllToE.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveAllToE.Location = New System.Drawing.Point(231, 146)
        Me.cmdMoveAllToE.Name = "cmdMoveAllToE"
        Me.cmdMoveAllToE.Size = New System.Drawing.Size(60, 26)
        Me.cmdMoveAllToE.TabIndex = 24
        Me.cmdMoveAllToE.Text = "< <"
        '
        'cmdMoveToE
        '
        Me.cmdMoveToE.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMoveToE.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveToE.Location = New System.Drawing.Point(231, 119)
        Me.cmdMoveToE.Name = "cmdMoveToE"
        Me.cmdMoveToE.Size = New System.Drawing.Size(60, 26)
        Me.cmdMoveToE.TabIndex = 23
        Me.cmdMoveToE.Text = "<"
        '
        'lstEmployees
        '
        Me.lstEmployees.Location = New System.Drawing.Point(20, 42)
        Me.lstEmployees.Name = "lstEmployees"
        Me.lstEmployees.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstEmployees.Size = New System.Drawing.Size(203, 173)
        Me.lstEmployees.Sorted = True
        Me.lstEmployees.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label6.Location = New System.Drawing.Point(20, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(203, 15)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Available BillQuick Employee(s)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWebUsers
        '
        Me.lblWebUsers.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblWebUsers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebUsers.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblWebUsers.Location = New System.Drawing.Point(298, 27)
        Me.lblWebUsers.Name = "lblWebUsers"
        Me.lblWebUsers.Size = New System.Drawing.Size(208, 15)
        Me.lblWebUsers.TabIndex = 4
        Me.lblWebUsers.Text = "Mobile User(s)"
        Me.lblWebUsers.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstWebUsers
        '
        Me.lstWebUsers.Location = New System.Drawing.Point(298, 42)
        Me.lstWebUsers.Name = "lstWebUsers"
        Me.lstWebUsers.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstWebUsers.Size = New System.Drawing.Size(208, 173)
        Me.lstWebUsers.Sorted = True
        Me.lstWebUsers.TabIndex = 22
        '
        'FrameStepLRKey
        '
        Me.FrameStepLRKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.FrameStepLRKey.Controls.Add(Me.lblRegister)
        Me.FrameStepLRKey.Controls.Add(Me.lblNumOfUsers)
        Me.FrameStepLRKey.Controls.Add(Me.txtLickey)
        Me.FrameStepLRKey.Controls.Add(Me.cmdValidate)
        Me.FrameStepLRKey.Controls.Add(Me.Label1)
        Me.FrameStepLRKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameStepLRKey.Location = New System.Drawing.Point(10, 12)
        Me.FrameStepLRKey.Name = "FrameStepLRKey"
        Me.FrameStepLRKey.Size = New System.Drawing.Size(529, 222)
        Me.FrameStepLRKey.TabIndex = 12
        Me.FrameStepLRKey.TabStop = False
        Me.FrameStepLRKey.Text = "Step 2: Enter License and Registration Key"
        '
        'lblRegister
        '
        Me.lblRegister.Location = New System.Drawing.Point(123, 200)
        Me.lblRegister.Name = "lblRegister"
        Me.lblRegister.Size = New System.Drawing.Size(396, 16)
        Me.lblRegister.TabIndex = 15
        Me.lblRegister.TabStop = True
        Me.lblRegister.Text = "This product is not registered. Click here to Register "
        '
        'lblNumOfUsers
        '
        Me.lblNumOfUsers.AutoSize = True
        Me.lblNumOfUsers.Location = New System.Drawing.Point(17, 121)
        Me.lblNumOfUsers.Name = "lblNumOfUsers"
        Me.lblNumOfUsers.Size = New System.Drawing.Size(148, 13)
        Me.lblNumOfUsers.TabIndex = 3
        Me.lblNumOfUsers.Text = "Number of Authorized Users : "
        Me.lblNumOfUsers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLickey
        '
        Me.txtLickey.Enabled = False
        Me.txtLickey.Location = New System.Drawing.Point(129, 65)
        Me.txtLickey.Name = "txtLickey"
        Me.txtLickey.Size = New System.Drawing.Size(287, 20)
        Me.txtLickey.TabIndex = 14
        '
        'cmdValidate
        '
        Me.cmdValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdValidate.Image = CType(resources.GetObject("cmdValidate.Image"), System.Drawing.Image)
        Me.cmdValidate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdValidate.Location = New System.Drawing.Point(422, 59)
        Me.cmdValidate.Name = "cmdValidate"
        Me.cmdValidate.Size = New System.Drawing.Size(84, 31)
        Me.cmdValidate.TabIndex = 13
        Me.cmdValidate.Text = "&Change"
        Me.cmdValidate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Mobile 2008 License Key : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Panel2.Controls.Add(Me.lblNext4)
        Me.Panel2.Controls.Add(Me.cmdFS)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.pctNxt)
        Me.Panel2.Controls.Add(Me.pctPrev)
        Me.Panel2.Controls.Add(Me.lblNext3)
        Me.Panel2.Controls.Add(Me.lblNext2)
        Me.Panel2.Controls.Add(Me.lblNext1)
        Me.Panel2.Controls.Add(Me.cmdCS)
        Me.Panel2.Controls.Add(Me.cmdAU)
        Me.Panel2.Controls.Add(Me.cmdLK)
        Me.Panel2.Controls.Add(Me.cmdSelectDB)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.Label31)
        Me.Panel2.Location = New System.Drawing.Point(2, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(549, 72)
        Me.Panel2.TabIndex = 0
        '
        'lblNext4
        '
        Me.lblNext4.Image = CType(resources.GetObject("lblNext4.Image"), System.Drawing.Image)
        Me.lblNext4.Location = New System.Drawing.Point(391, 19)
        Me.lblNext4.Name = "lblNext4"
        Me.lblNext4.Size = New System.Drawing.Size(29, 19)
        Me.lblNext4.TabIndex = 32
        '
        'cmdFS
        '
        Me.cmdFS.BackColor = System.Drawing.Color.Transparent
        Me.cmdFS.BackgroundImage = CType(resources.GetObject("cmdFS.BackgroundImage"), System.Drawing.Image)
        Me.cmdFS.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFS.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.cmdFS.Location = New System.Drawing.Point(426, 7)
        Me.cmdFS.Name = "cmdFS"
        Me.cmdFS.Size = New System.Drawing.Size(40, 40)
        Me.cmdFS.TabIndex = 33
        Me.ttIcons.SetToolTip(Me.cmdFS, "( 5 ) Mobile Folder Setting")
        Me.cmdFS.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(420, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 21)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "( Step 5 )"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pctNxt
        '
        Me.pctNxt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctNxt.Image = CType(resources.GetObject("pctNxt.Image"), System.Drawing.Image)
        Me.pctNxt.Location = New System.Drawing.Point(495, 10)
        Me.pctNxt.Name = "pctNxt"
        Me.pctNxt.Size = New System.Drawing.Size(44, 36)
        Me.pctNxt.TabIndex = 30
        Me.pctNxt.TabStop = False
        Me.ttIcons.SetToolTip(Me.pctNxt, "Next Step")
        '
        'pctPrev
        '
        Me.pctPrev.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctPrev.Image = CType(resources.GetObject("pctPrev.Image"), System.Drawing.Image)
        Me.pctPrev.Location = New System.Drawing.Point(8, 10)
        Me.pctPrev.Name = "pctPrev"
        Me.pctPrev.Size = New System.Drawing.Size(44, 36)
        Me.pctPrev.TabIndex = 29
        Me.pctPrev.TabStop = False
        Me.ttIcons.SetToolTip(Me.pctPrev, "Previous Step")
        '
        'lblNext3
        '
        Me.lblNext3.Image = CType(resources.GetObject("lblNext3.Image"), System.Drawing.Image)
        Me.lblNext3.Location = New System.Drawing.Point(310, 20)
        Me.lblNext3.Name = "lblNext3"
        Me.lblNext3.Size = New System.Drawing.Size(29, 19)
        Me.lblNext3.TabIndex = 20
        '
        'lblNext2
        '
        Me.lblNext2.Image = CType(resources.GetObject("lblNext2.Image"), System.Drawing.Image)
        Me.lblNext2.Location = New System.Drawing.Point(220, 20)
        Me.lblNext2.Name = "lblNext2"
        Me.lblNext2.Size = New System.Drawing.Size(29, 19)
        Me.lblNext2.TabIndex = 19
        '
        'lblNext1
        '
        Me.lblNext1.Image = CType(resources.GetObject("lblNext1.Image"), System.Drawing.Image)
        Me.lblNext1.Location = New System.Drawing.Point(132, 20)
        Me.lblNext1.Name = "lblNext1"
        Me.lblNext1.Size = New System.Drawing.Size(29, 19)
        Me.lblNext1.TabIndex = 18
        '
        'cmdCS
        '
        Me.cmdCS.BackColor = System.Drawing.Color.Transparent
        Me.cmdCS.BackgroundImage = CType(resources.GetObject("cmdCS.BackgroundImage"), System.Drawing.Image)
        Me.cmdCS.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCS.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.cmdCS.Location = New System.Drawing.Point(345, 8)
        Me.cmdCS.Name = "cmdCS"
        Me.cmdCS.Size = New System.Drawing.Size(40, 40)
        Me.cmdCS.TabIndex = 27
        Me.ttIcons.SetToolTip(Me.cmdCS, "( 4 ) Web and Client Settings")
        Me.cmdCS.UseVisualStyleBackColor = False
        '
        'cmdAU
        '
        Me.cmdAU.BackColor = System.Drawing.Color.Transparent
        Me.cmdAU.BackgroundImage = CType(resources.GetObject("cmdAU.BackgroundImage"), System.Drawing.Image)
        Me.cmdAU.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAU.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.cmdAU.Location = New System.Drawing.Point(257, 8)
        Me.cmdAU.Name = "cmdAU"
        Me.cmdAU.Size = New System.Drawing.Size(40, 40)
        Me.cmdAU.TabIndex = 17
        Me.ttIcons.SetToolTip(Me.cmdAU, "( 3 ) Assign Mobile 2008 Users")
        Me.cmdAU.UseVisualStyleBackColor = False
        '
        'cmdLK
        '
        Me.cmdLK.BackColor = System.Drawing.Color.Transparent
        Me.cmdLK.BackgroundImage = CType(resources.GetObject("cmdLK.BackgroundImage"), System.Drawing.Image)
        Me.cmdLK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLK.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.cmdLK.Location = New System.Drawing.Point(169, 8)
        Me.cmdLK.Name = "cmdLK"
        Me.cmdLK.Size = New System.Drawing.Size(40, 40)
        Me.cmdLK.TabIndex = 11
        Me.cmdLK.Tag = ""
        Me.ttIcons.SetToolTip(Me.cmdLK, "( 2 ) Enter License and Registration Keys")
        Me.cmdLK.UseVisualStyleBackColor = False
        '
        'cmdSelectDB
        '
        Me.cmdSelectDB.BackColor = System.Drawing.Color.Transparent
        Me.cmdSelectDB.BackgroundImage = CType(resources.GetObject("cmdSelectDB.BackgroundImage"), System.Drawing.Image)
        Me.cmdSelectDB.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectDB.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.cmdSelectDB.Location = New System.Drawing.Point(81, 8)
        Me.cmdSelectDB.Name = "cmdSelectDB"
        Me.cmdSelectDB.Size = New System.Drawing.Size(40, 40)
        Me.cmdSelectDB.TabIndex = 0
        Me.ttIcons.SetToolTip(Me.cmdSelectDB, "( 1 ) Select BillQuick Database")
        Me.cmdSelectDB.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(339, 48)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 21)
        Me.Label24.TabIndex = 11
        Me.Label24.Text = "( Step 4 )"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(251, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(53, 21)
        Me.Label26.TabIndex = 10
        Me.Label26.Text = "( Step 3 )"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(163, 48)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(53, 21)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "( Step 2 )"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(75, 48)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(53, 21)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "( Step 1 )"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Panel3.Controls.Add(Me.cmdAbout)
        Me.Panel3.Controls.Add(Me.lblStatus)
        Me.Panel3.Controls.Add(Me.cmdExit)
        Me.Panel3.Controls.Add(Me.cmdHelp)
        Me.Panel3.Controls.Add(Me.lnkUpdates)
        Me.Panel3.Controls.Add(Me.cmdUpdateIndex)
        Me.Panel3.Location = New System.Drawing.Point(0, 343)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(551, 68)
        Me.Panel3.TabIndex = 2
        '
        'cmdAbout
        '
        Me.cmdAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbout.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAbout.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbout.Image = CType(resources.GetObject("cmdAbout.Image"), System.Drawing.Image)
        Me.cmdAbout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAbout.Location = New System.Drawing.Point(317, 6)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(53, 55)
        Me.cmdAbout.TabIndex = 36
        Me.cmdAbout.Text = "&About"
        Me.cmdAbout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ttIcons.SetToolTip(Me.cmdAbout, "About BillQuick Mobile 2008")
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 40)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(303, 16)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdExit.Location = New System.Drawing.Point(488, 6)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(53, 55)
        Me.cmdExit.TabIndex = 38
        Me.cmdExit.Text = "&Exit"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ttIcons.SetToolTip(Me.cmdExit, "Exit from BillQuick Mobile 2008 Server Manager")
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdHelp.Location = New System.Drawing.Point(374, 6)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(53, 55)
        Me.cmdHelp.TabIndex = 35
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ttIcons.SetToolTip(Me.cmdHelp, "Help for BillQuick Mobile 2008")
        '
        'lnkUpdates
        '
        Me.lnkUpdates.AutoSize = True
        Me.lnkUpdates.Location = New System.Drawing.Point(8, 8)
        Me.lnkUpdates.Name = "lnkUpdates"
        Me.lnkUpdates.Size = New System.Drawing.Size(209, 13)
        Me.lnkUpdates.TabIndex = 34
        Me.lnkUpdates.TabStop = True
        Me.lnkUpdates.Tag = "http://www.vendor.example"
        Me.lnkUpdates.Text = "Click here to check for available updates..."
        '
        'cmdUpdateIndex
        '
        Me.cmdUpdateIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateIndex.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUpdateIndex.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdateIndex.Image = CType(resources.GetObject("cmdUpdateIndex.Image"), System.Drawing.Image)
        Me.cmdUpdateIndex.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdUpdateIndex.Location = New System.Drawing.Point(431, 6)
        Me.cmdUpdateIndex.Name = "cmdUpdateIndex"
        Me.cmdUpdateIndex.Size = New System.Drawing.Size(53, 55)
        Me.cmdUpdateIndex.TabIndex = 34
        Me.cmdUpdateIndex.Text = "&Update"
        Me.cmdUpdateIndex.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ttIcons.SetToolTip(Me.cmdUpdateIndex, "Update Web and Client Settings")
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label36.Location = New System.Drawing.Point(3, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(541, 16)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "Steps to configure BillQuick Mobile"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmWebiServer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(553, 418)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label36)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(559, 444)
        Me.MinimumSize = New System.Drawing.Size(559, 444)
        Me.Name = "frmWebiServer"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BillQuick Mobile Server Manager"
        Me.Panel1.ResumeLayout(False)
        Me.FrameStepDB.ResumeLayout(False)
        Me.FrameStepDB.PerformLayout()
        Me.FrameSett.ResumeLayout(False)
        CType(Me.txtTimeIncr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameClientSet.ResumeLayout(False)
        Me.FrameClientSet.PerformLayout()
        Me.FrameAWU.ResumeLayout(False)
        Me.FrameStepLRKey.ResumeLayout(False)
        Me.FrameStepLRKey.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.pctNxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctPrev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cmdSelectDB As System.Windows.Forms.Button
    Friend WithEvents cmdLK As System.Windows.Forms.Button
    Friend WithEvents cmdAU As System.Windows.Forms.Button
    Friend WithEvents cmdCS As System.Windows.Forms.Button
    Friend WithEvents cmdAbout As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button

    Friend WithEvents lnkUpdates As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdUpdateIndex As System.Windows.Forms.Button
    Friend WithEvents FrameAWU As System.Windows.Forms.GroupBox
    Friend WithEvents CmdMovetoWU As System.Windows.Forms.Button
    Friend WithEvents cmdMoveAllToWU As System.Windows.Forms.Button
    Friend WithEvents cmdMoveAllToE As System.Windows.Forms.Button
    Friend WithEvents cmdMoveToE As System.Windows.Forms.Button
    Friend WithEvents lstEmployees As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblWebUsers As System.Windows.Forms.Label
    Friend WithEvents lstWebUsers As System.Windows.Forms.ListBox
    Friend WithEvents FrameClientSet As System.Windows.Forms.GroupBox
    Friend WithEvents cmdWebFolder As System.Windows.Forms.Button
    Friend WithEvents txtWebFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents FrameStepLRKey As System.Windows.Forms.GroupBox
    Friend WithEvents lblRegister As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNumOfUsers As System.Windows.Forms.Label
    Friend WithEvents txtLickey As System.Windows.Forms.TextBox
    Friend WithEvents cmdValidate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblNext1 As System.Windows.Forms.Label
    Friend WithEvents lblNext2 As System.Windows.Forms.Label
    Friend WithEvents lblNext3 As System.Windows.Forms.Label
    Friend WithEvents ttIcons As System.Windows.Forms.ToolTip
    Friend WithEvents FrameStepDB As System.Windows.Forms.GroupBox
    Friend WithEvents chkSQLServer As System.Windows.Forms.CheckBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSaPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtSaID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblDb_File As System.Windows.Forms.Label
    Friend WithEvents cmbDatabaseNames As System.Windows.Forms.ComboBox
    Friend WithEvents txtDb_Path As System.Windows.Forms.TextBox
    Friend WithEvents cmdDb_Path As System.Windows.Forms.Button
    Friend WithEvents lblCoName As System.Windows.Forms.Label
    Friend WithEvents cmdVerify As System.Windows.Forms.Button
    Friend WithEvents pctPrev As System.Windows.Forms.PictureBox
    Friend WithEvents pctNxt As System.Windows.Forms.PictureBox
    Friend WithEvents lblNext4 As System.Windows.Forms.Label
    Friend WithEvents cmdFS As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkProjectControl As System.Windows.Forms.CheckBox

    Friend WithEvents chkTEEval As System.Windows.Forms.CheckBox
    Friend WithEvents txtTimeIncr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkAutopost As System.Windows.Forms.CheckBox
    Friend WithEvents FrameSett As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lstFirstDay As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkUseWinAuth As System.Windows.Forms.CheckBox
#End Region
End Class
