' The web app's general procedures: the query helper the Manager's mdlGProc has, and the security settings read.
Module mdlGProc

    Public Function gf_ExecuteQueryScalar(ByVal pString As String, ByVal pls_Connection As OleDb.OleDbConnection) As String
        Dim lo_Command As OleDb.OleDbCommand
        gf_ExecuteQueryScalar = ""

        If pString.Trim = "" Then Exit Function

        On Error Resume Next
        lo_Command = New OleDb.OleDbCommand
        With lo_Command
            .Connection = pls_Connection
            .CommandType = CommandType.Text
            .CommandTimeout = 90
            .CommandText = pString
        End With

        gf_ExecuteQueryScalar = lo_Command.ExecuteScalar.ToString

        lo_Command = Nothing

    End Function

    ' Settings of the SecurityTable row for the module and employee, "" when there is none.
    Public Function gf_GetSecuritySettings(ByVal pi_ModuleID As Integer, ByVal ps_EmployeeID As String, ByVal ps_ConnectString As String) As String
        Dim lo_Connection As New OleDb.OleDbConnection(ps_ConnectString)
        Dim lo_Command As New OleDb.OleDbCommand("SELECT Settings FROM SecurityTable WHERE ModuleID=? AND EmployeeID=?", lo_Connection)
        lo_Command.Parameters.AddWithValue("@ModuleID", pi_ModuleID)
        lo_Command.Parameters.AddWithValue("@EmployeeID", ps_EmployeeID & "")
        Try
            lo_Connection.Open()
            Return lo_Command.ExecuteScalar & ""
        Finally
            lo_Connection.Close()
            lo_Command.Dispose()
        End Try
    End Function

End Module
