' About dialog: on load it sets the progress bar to 90 and shows the file version of the running
' assembly.
Imports System.Reflection.Assembly
Imports System.Diagnostics.FileVersionInfo

Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pbLoad.Value = 90

        ' Reads the FileVersion of the assembly's file on disk, not its assembly version
        ' attribute.
        lblVersion.Text = GetVersionInfo(GetExecutingAssembly.Location).FileVersion
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Dispose()
    End Sub

End Class
