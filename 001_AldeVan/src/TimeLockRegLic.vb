' Works out which licensed edition of a product is in use and how many paid users it allows, by
' reading keys from the BQLicense table and testing them with IsLicKeyOk; it also wraps the
' registration-key checks. Results are left in the module-level gs_ fields and gvi_NumOfPaidUsers
' for callers to read afterwards. gf_ValidateLicenseKey reads gs_ProdAppendChars, so
' gf_CheckLicensing must run first to set it.
Imports System.Data.OleDb

Public Module TimeLockRegLic

    Public gs_ProdCode As String
    Public gs_ProdFlavor As String
    Public gs_ProdName As String
    Public gs_ProdAppendChars As String
    Public gvi_NumOfPaidUsers As Short
    Public gs_Lickey As String

    ''' <summary>
    ''' Forwards to CheckTimeLock, passing the append characters before the product name, and
    ''' returns its result.
    ''' </summary>
    Public Function gf_CheckTimeLock(ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdName As String, ByVal pls_ProdAppendChar As String) As Integer
        Dim li_Result As Integer
        Try
            li_Result = CheckTimeLock(pls_CoName, pls_ProdCode, pls_ProdAppendChar, pls_ProdName)
            Return li_Result
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when a stored key fits an edition code and 1 when none does. Codes are the primary
    ''' code plus a letter: for "XY" it looks up "XYE", then "XYP", then "XYB", and the first
    ''' edition that passes wins.
    ''' </summary>
    Public Function gf_CheckLicensing(ByVal pls_Connection As OleDbConnection, ByVal pls_CoName As String, ByVal pls_PrimaryProdCode As String, ByVal pls_PrimaryProdName As String, ByVal pls_ProdAppendChar As String) As Integer
        Try
            gs_Lickey = ""
            ' Kept globally because gf_ValidateLicenseKey reads this field rather than an
            ' argument.
            gs_ProdAppendChars = pls_ProdAppendChar
            Dim ls_EntCode As String = pls_PrimaryProdCode & "E"
            Dim ls_ProCode As String = pls_PrimaryProdCode & "P"
            Dim ls_BasCode As String = pls_PrimaryProdCode & "B"
            Dim ls_LiteCode As String = pls_PrimaryProdCode & "L"
            ' A non-zero start means that when no edition has a stored key, the loops never run
            ' and the fallback below still sees a failure.
            Dim li_Result As Short = 999
            Dim li_Users As Short = 0
            Dim ls_Sql As String = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & ls_EntCode & "';"
            gs_Lickey = mdlGProc.gf_ExecuteQueryScalar(ls_Sql, pls_Connection)
            Dim ls_Users As String
            If gs_Lickey <> "" Then
                ' Stops at the first user count the key accepts: if IsLicKeyOk first returns 0 at
                ' 25, the product becomes Enterprise with 25 paid users. If no count from 1 to 500
                ' passes, the Pro code is tried next.
                For li_Users = 1 To 500
                    ls_Users = CStr(li_Users)
                    li_Result = CShort(IsLicKeyOk(gs_Lickey, ls_Users, pls_CoName, ls_EntCode, gs_ProdAppendChars))
                    If li_Result = 0 Then
                        gvi_NumOfPaidUsers = li_Users
                        gs_ProdFlavor = "ENT"
                        gs_ProdCode = ls_EntCode
                        gs_ProdName = pls_PrimaryProdName & " Enterprise"
                        Return 0
                    End If
                Next
            End If

            ls_Sql = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & ls_ProCode & "';"
            gs_Lickey = mdlGProc.gf_ExecuteQueryScalar(ls_Sql, pls_Connection)
            If gs_Lickey <> "" Then
                For li_Users = 1 To 500
                    ls_Users = CStr(li_Users)
                    li_Result = CShort(IsLicKeyOk(gs_Lickey, ls_Users, pls_CoName, ls_ProCode, gs_ProdAppendChars))
                    If li_Result = 0 Then
                        gvi_NumOfPaidUsers = li_Users
                        gs_ProdFlavor = "PRO"
                        gs_ProdCode = ls_ProCode
                        gs_ProdName = pls_PrimaryProdName & " Pro"
                        Return 0
                    End If
                Next
            End If

            ls_Sql = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & ls_BasCode & "';"
            gs_Lickey = mdlGProc.gf_ExecuteQueryScalar(ls_Sql, pls_Connection)
            If gs_Lickey <> "" Then
                For li_Users = 1 To 500
                    ls_Users = CStr(li_Users)
                    li_Result = CShort(IsLicKeyOk(gs_Lickey, ls_Users, pls_CoName, ls_BasCode, gs_ProdAppendChars))
                    If li_Result = 0 Then
                        gvi_NumOfPaidUsers = li_Users
                        gs_ProdFlavor = "BAS"
                        gs_ProdCode = ls_BasCode
                        gs_ProdName = pls_PrimaryProdName & " Basic"
                        Return 0
                    End If
                Next
            End If

            ' Reached only when no tier matched, so li_Result holds 999 or the last non-zero
            ' result. The globals then default to Enterprise with 0 paid users.
            If li_Result <> 0 Then
                gvi_NumOfPaidUsers = 0
                gs_ProdFlavor = "ENT"
                gs_ProdCode = pls_PrimaryProdCode & "E"
                gs_ProdName = pls_PrimaryProdName & " Enterprise"
                Return 1
            End If
            Return 0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when the key is accepted and written, 1 when it is accepted but gf_WriteRegKey
    ''' returns non-zero, and -1 when it is rejected, in which case no write is attempted.
    ''' </summary>
    Public Function gf_ValidateAndSaveRegKey(ByVal pls_RegistrationKeys As String, ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdAppendChar As String) As Integer
        If IsRegKeyOK(pls_RegistrationKeys, pls_CoName, pls_ProdCode, pls_ProdAppendChar) = 0 Then
            If gf_WriteRegKey(pls_RegistrationKeys, pls_ProdCode, pls_ProdAppendChar) = 0 Then
                Return 0
            Else
                Return 1
            End If
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Checks the given key, or the stored key for pls_ProdCode when none is given. Returns -1 when
    ''' some user count from 0 to 500 passes and 0 otherwise.
    ''' </summary>
    Public Function gf_ValidateLicenseKey(ByVal pls_Connection As OleDbConnection, ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdName As String, ByVal pls_ProdAppendChar As String, ByVal pls_LicenseKey As String) As Integer
        Try
            If pls_LicenseKey = "" Then
                Dim ls_Sql As String = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & pls_ProdCode & "';"
                gs_Lickey = mdlGProc.gf_ExecuteQueryScalar(ls_Sql, pls_Connection)
            Else
                gs_Lickey = pls_LicenseKey
            End If

            If gs_Lickey <> "" Then
                Dim li_Users As Short
                For li_Users = 0 To 500
                    Dim ls_Users As String = CStr(li_Users)
                    Dim li_Result As Integer = IsLicKeyOk(gs_Lickey, ls_Users, pls_CoName, pls_ProdCode, gs_ProdAppendChars)
                    If li_Result = 0 Then
                        gvi_NumOfPaidUsers = li_Users
                        gs_ProdCode = pls_ProdCode
                        gs_ProdName = pls_ProdName
                        ' The last character of the code picks the flavor, ignoring case: "XYp"
                        ' gives "PRO". Any other letter leaves gs_ProdFlavor unchanged.
                        Dim ls_LastChar As String = gs_ProdCode.Substring(gs_ProdCode.Length - 1, 1)
                        Select Case ls_LastChar.ToUpper()
                            Case "E"
                                gs_ProdFlavor = "ENT"
                            Case "P"
                                gs_ProdFlavor = "PRO"
                            Case "B"
                                gs_ProdFlavor = "BAS"
                            Case "L"
                                gs_ProdFlavor = "LITE"
                        End Select
                        Return -1
                    End If
                Next
            End If
            Return 0
        Catch ex As Exception
        End Try
    End Function

    Public Function gf_IsRegKeyOK(ByVal pls_RegKey As String, ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdAppendChar As String) As Boolean
        Dim li_Result As Integer = IsRegKeyOK(pls_RegKey, pls_CoName, pls_ProdCode, pls_ProdAppendChar)
        If li_Result = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
