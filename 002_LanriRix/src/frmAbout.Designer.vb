<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents pbLoad As System.Windows.Forms.ProgressBar
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
		Me.lblProgress = New System.Windows.Forms.Label
		Me.pbLoad = New System.Windows.Forms.ProgressBar
		Me.lblVersion = New System.Windows.Forms.Label
		Me.cmdClose = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblProgress
		'
		Me.lblProgress.BackColor = System.Drawing.Color.Transparent
		Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProgress.Location = New System.Drawing.Point(129, 181)
		Me.lblProgress.Name = "lblProgress"
		Me.lblProgress.Size = New System.Drawing.Size(283, 16)
		Me.lblProgress.TabIndex = 6
		Me.lblProgress.Text = "Loading BillQuick Mobile 2008 Manager .."
		Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'pbLoad
		'
		Me.pbLoad.BackColor = System.Drawing.Color.White
		Me.pbLoad.Location = New System.Drawing.Point(77, 171)
		Me.pbLoad.Name = "pbLoad"
		Me.pbLoad.Size = New System.Drawing.Size(335, 7)
		Me.pbLoad.TabIndex = 5
		'
		'lblVersion
		'
		Me.lblVersion.BackColor = System.Drawing.Color.Transparent
		Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(227, 9)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(161, 16)
		Me.lblVersion.TabIndex = 8
		Me.lblVersion.Text = "Version 9.0.1.0"
		Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.Color.Transparent
		Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(394, 4)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Size = New System.Drawing.Size(24, 23)
		Me.cmdClose.TabIndex = 7
		Me.cmdClose.Text = "X"
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.cmdClose.Visible = False
		'
		'frmAbout
		'
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CausesValidation = False
		Me.ClientSize = New System.Drawing.Size(424, 223)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblProgress)
		Me.Controls.Add(Me.pbLoad)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.cmdClose)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmAbout"
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub
End Class
