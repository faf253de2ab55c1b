' A centered message form whose Cancel button asks for confirmation and, on Yes, sets the shared
' flag gb_CancelPressed for other code to read. DefInstance keeps one lazily created instance and
' recreates it after disposal.
Option Strict Off
Option Explicit On
Public Class msgForm
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As msgForm
	Private Shared m_InitializingDefInstance As Boolean

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Public Shared Property DefInstance() As msgForm
		Get
			' A disposed form cannot be shown again, so a fresh one replaces it.
			' m_InitializingDefInstance is True only during that construction.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New msgForm()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As msgForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property

    Private Sub msgForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centers the form on the primary screen. For example, (768 - 200) \ 2
        ' gives 284.
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Refresh()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo LocalError
        Dim Msgstr As String

        ' Hiding the form first keeps it out from behind the prompt. Answering No shows it again;
        ' Yes leaves it hidden.
        Me.Visible = False
        System.Windows.Forms.Application.DoEvents()

        Msgstr = "Are you sure you want to Cancel?"
        ' Button2 makes No the default answer.
        If System.Windows.Forms.MessageBox.Show(Msgstr, "Cancel Confirmation", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            gb_CancelPressed = True
            System.Windows.Forms.Application.DoEvents()
        Else
            Me.Visible = True
            System.Windows.Forms.Application.DoEvents()
        End If
        Exit Sub

LocalError:
        MsgBox(Err.Description)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

End Class
