''' <summary>
''' Prompts for updates: the download button hides this form, calls gp_GetUpdates(False) while the
''' form stays hidden, then closes and disposes it, while the close button only closes it. The link
''' label starts a process from its own Tag, so that Tag must hold something the system can open.
''' The help handler calls gp_ShowHelp for main help and ignores any error.
''' </summary>
Public Class frmUpdate

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        On Error Resume Next

        gp_ShowHelp(10, Me)  'main help

    End Sub


    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click

        Me.Visible = False

        gp_GetUpdates(False)
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Dim proc_start_info As New ProcessStartInfo( _
                sender.Tag)

        System.Diagnostics.Process.Start(proc_start_info)

    End Sub
End Class
