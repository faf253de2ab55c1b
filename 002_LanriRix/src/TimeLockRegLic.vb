' Works out which product edition is licensed and for how many users by reading stored license
' keys from a BQLicense table over an OleDb connection and testing each key against a user count.
' gf_CheckLicensing tries the Enterprise, Pro and Basic codes in that order. The first key that
' IsLicKeyOk accepts fills the module-level product fields, which later code reads.
' gf_ValidateLicenseKey does the same for a single product code or a supplied key, but reads
' gs_ProdAppendChars, so it depends on gf_CheckLicensing having set that field first.
' gf_ExecuteQueryScalar is the query helper that both functions use.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Module TimeLockRegLic
    ''' <summary>
    ''' The product fields below are filled once a key is accepted. For example, primary code "AB"
    ''' licensed as Pro gives gs_ProdCode "ABP" and gs_ProdFlavor "PRO".
    ''' </summary>
    Public gs_ProdCode As String
    Public gs_ProdFlavor As String
    Public gs_ProdName As String
    ''' <summary>
    ''' Set at the start of gf_CheckLicensing and passed to every IsLicKeyOk call in this module.
    ''' </summary>
    Public gs_ProdAppendChars As String
    ''' <summary>
    ''' Holds the user count that made the key validate. It is 0 in the default fallback of
    ''' gf_CheckLicensing.
    ''' </summary>
    Public gvi_NumOfPaidUsers As Short
    ''' <summary>
    ''' Holds the last key read or supplied. It is an empty string when no row was found.
    ''' </summary>
    Public gs_Lickey As String

    ''' <summary>
    ''' Returns the CheckTimeLock result. If that call throws, the exception is swallowed and the
    ''' function returns Integer's default of 0, not the -1 held in li_TimeLockReturnValue.
    ''' </summary>
    Public Function gf_CheckTimeLock(ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdName As String, ByVal pls_ProdAppendChar As String) As Integer

        Dim li_TimeLockReturnValue As Integer
        Dim TimeLock As BQTimeLock90Net.BQTimeLock

        li_TimeLockReturnValue = -1
        TimeLock = New BQTimeLock90Net.BQTimeLock

        Try
            ' The append character is passed before the product name here, which is the reverse of
            ' this function's own parameter order.
            li_TimeLockReturnValue = TimeLock.CheckTimeLock(pls_CoName, pls_ProdCode, pls_ProdAppendChar, pls_ProdName, gsHelpFilePath, 5, 0, "", "")
            TimeLock = Nothing
            gf_CheckTimeLock = li_TimeLockReturnValue
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns 0 when a stored Enterprise, Pro or Basic key validates, and 1 when none does. On an
    ''' exception nothing is assigned, so it returns 0.
    ''' </summary>
    Public Function gf_CheckLicensing(ByVal pls_Connection As OleDbConnection, ByVal pls_CoName As String, ByVal pls_PrimaryProdCode As String, ByVal pls_PrimaryProdName As String, ByVal pls_ProdAppendChar As String) As Integer

        Dim li_LicenseReturnValue As Short
        Dim li_NumOfPaidUsers As Short
        Dim ls_SQL As String

        Try
            ' set database defaults
            gs_Lickey = ""
            gs_ProdAppendChars = pls_ProdAppendChar

            'define product usage variables for CURRENT products
            Dim lsENT As String
            Dim lsPRO As String
            Dim lsBAS As String
            Dim lsLIT As String

            'map current product codes to default values for backwards compatibility
            lsENT = pls_PrimaryProdCode & "E"
            lsPRO = pls_PrimaryProdCode & "P"
            lsBAS = pls_PrimaryProdCode & "B"
            lsLIT = pls_PrimaryProdCode & "L"
            ' Starting at 999 means that when no edition has a key row, the final check still sees
            ' a nonzero value and takes the default branch.
            li_LicenseReturnValue = 999
            li_NumOfPaidUsers = 0

            '******Enterprise******

            'check enterprise version first
            ls_SQL = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & Replace(lsENT, "'", "''") & "';"
            gs_Lickey = gf_ExecuteQueryScalar(ls_SQL, pls_Connection)
            ' An empty result covers no row, a null value and a failed query, because
            ' gf_ExecuteQueryScalar turns each of these into an empty string.
            If gs_Lickey <> "" Then
                li_NumOfPaidUsers = 1
                'loop thru to get number of licensed users up to a maximum of 500
                Do While (li_NumOfPaidUsers <= 500)
                    li_LicenseReturnValue = IsLicKeyOk(gs_Lickey, CStr(li_NumOfPaidUsers), pls_CoName, lsENT, gs_ProdAppendChars)
                    If li_LicenseReturnValue = 0 Then
                        gvi_NumOfPaidUsers = li_NumOfPaidUsers
                        gs_ProdFlavor = "ENT"
                        gs_ProdCode = lsENT
                        gs_ProdName = pls_PrimaryProdName & " Enterprise"
                        gf_CheckLicensing = 0
                        Exit Function
                    End If
                    li_NumOfPaidUsers = li_NumOfPaidUsers + 1
                Loop
            End If

            '******Pro******

            'next check pro version
            ls_SQL = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & Replace(lsPRO, "'", "''") & "';"
            gs_Lickey = gf_ExecuteQueryScalar(ls_SQL, pls_Connection)
            If gs_Lickey <> "" Then
                li_NumOfPaidUsers = 1
                'loop thru to get number of licensed users up to a maximum of 500
                Do While (li_NumOfPaidUsers <= 500)
                    li_LicenseReturnValue = IsLicKeyOk(gs_Lickey, CStr(li_NumOfPaidUsers), pls_CoName, lsPRO, gs_ProdAppendChars)
                    If li_LicenseReturnValue = 0 Then
                        gvi_NumOfPaidUsers = li_NumOfPaidUsers
                        gs_ProdFlavor = "PRO"
                        gs_ProdCode = lsPRO
                        gs_ProdName = pls_PrimaryProdName & " Pro"
                        gf_CheckLicensing = 0
                        Exit Function
                    End If
                    li_NumOfPaidUsers = li_NumOfPaidUsers + 1
                Loop
            End If

            '******Basic******

            'next check basic version
            ls_SQL = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & Replace(lsBAS, "'", "''") & "';"
            gs_Lickey = gf_ExecuteQueryScalar(ls_SQL, pls_Connection)
            If gs_Lickey <> "" Then
                li_NumOfPaidUsers = 1
                'loop thru to get number of licensed users up to a maximum of 500
                Do While (li_NumOfPaidUsers <= 500)
                    li_LicenseReturnValue = IsLicKeyOk(gs_Lickey, CStr(li_NumOfPaidUsers), pls_CoName, lsBAS, gs_ProdAppendChars)
                    If li_LicenseReturnValue = 0 Then
                        gvi_NumOfPaidUsers = li_NumOfPaidUsers
                        gs_ProdFlavor = "BAS"
                        gs_ProdCode = lsBAS
                        gs_ProdName = pls_PrimaryProdName & " Basic"
                        gf_CheckLicensing = 0
                        Exit Function
                    End If
                    li_NumOfPaidUsers = li_NumOfPaidUsers + 1
                Loop
            End If

            'if we got to this point none of the compiled licenses worked so fall thru to the default mode
            If li_LicenseReturnValue <> 0 Then
                'set default to enterprise version
                gvi_NumOfPaidUsers = 0
                gs_ProdFlavor = "ENT"
                gs_ProdCode = pls_PrimaryProdCode & "E"
                gs_ProdName = pls_PrimaryProdName & " Enterprise"
                gf_CheckLicensing = 1 ' force in lite version
                Exit Function
            End If

            gf_CheckLicensing = 0

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns -1 when IsRegKeyOK rejects the key, 1 when the key validates but gf_WriteRegKey
    ''' returns nonzero, and 0 when both succeed. The write is attempted only after validation
    ''' passes.
    ''' </summary>
    Public Function gf_ValidateAndSaveRegKey(ByVal pls_RegistrationKeys As String, ByVal pls_CoName As String, ByVal pls_ProdCode As String, _
                                             ByVal pls_ProdAppendChar As String) As Integer

        Dim li_Return As Integer

        li_Return = IsRegKeyOK(pls_RegistrationKeys, pls_CoName, pls_ProdCode, pls_ProdAppendChar)
        If li_Return = 0 Then
            li_Return = gf_WriteRegKey(pls_RegistrationKeys, pls_ProdCode, pls_ProdAppendChar)
            If li_Return = 0 Then
                gf_ValidateAndSaveRegKey = 0
            Else
                gf_ValidateAndSaveRegKey = 1
            End If

        Else
            gf_ValidateAndSaveRegKey = -1
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when the key validates and the product fields are filled, and 0 when there is no
    ''' key or no count from 0 to 500 validates. This sign convention differs from
    ''' gf_CheckLicensing.
    ''' </summary>
    Public Function gf_ValidateLicenseKey(ByVal pls_Connection As OleDbConnection, ByVal pls_CoName As String, ByVal pls_ProdCode As String, _
                                          ByVal pls_ProdName As String, ByVal pls_ProdAppendChar As String, ByVal pls_LicenseKey As String) As Integer

        Dim li_LicenseReturnValue As Integer
        Dim li_NumOfPaidUsers As Short
        Dim ls_Flavor As String
        Dim ls_SQL As String

        Try

            'get the lic key
            If pls_LicenseKey = "" Then
                ls_SQL = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & Replace(pls_ProdCode, "'", "''") & "';"
                gs_Lickey = gf_ExecuteQueryScalar(ls_SQL, pls_Connection)
            Else
                gs_Lickey = pls_LicenseKey
            End If
            If gs_Lickey <> "" Then
                ' Starting at 0 rather than 1, as gf_CheckLicensing does, lets a zero-user key
                ' validate, giving up to 501 attempts.
                li_NumOfPaidUsers = 0
                'loop thru to get number of licensed users up to a maximum of 500
                Do While (li_NumOfPaidUsers <= 500)
                    ' Uses the module field gs_ProdAppendChars, not the pls_ProdAppendChar
                    ' argument.
                    li_LicenseReturnValue = IsLicKeyOk(gs_Lickey, CStr(li_NumOfPaidUsers), pls_CoName, pls_ProdCode, gs_ProdAppendChars)
                    If li_LicenseReturnValue = 0 Then
                        gvi_NumOfPaidUsers = li_NumOfPaidUsers
                        gs_ProdCode = pls_ProdCode
                        gs_ProdName = pls_ProdName
                        ' The last character of the code picks the flavor, so "ABP" gives "P" and
                        ' then "PRO". Any other character leaves gs_ProdFlavor unchanged. An empty
                        ' code makes Substring throw; the exception is caught and the function
                        ' returns 0 after gs_ProdCode has already been set.
                        ls_Flavor = gs_ProdCode.Substring(gs_ProdCode.Length - 1, 1)
                        Select Case ls_Flavor.ToUpper
                            Case "E"
                                gs_ProdFlavor = "ENT"
                            Case "P"
                                gs_ProdFlavor = "PRO"
                            Case "B"
                                gs_ProdFlavor = "BAS"
                            Case "L"
                                gs_ProdFlavor = "LITE"
                        End Select
                        gf_ValidateLicenseKey = -1
                        Exit Function
                    End If
                    li_NumOfPaidUsers = li_NumOfPaidUsers + 1
                Loop
            End If
            'if code reaches here then let system display to user
            gf_ValidateLicenseKey = 0

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Boolean form of IsRegKeyOK: True only when it returns 0.
    ''' </summary>
    Public Function gf_IsRegKeyOK(ByVal pls_RegKey As String, ByVal pls_CoName As String, ByVal pls_ProdCode As String, _
                                  ByVal pls_ProdAppendChar As String) As Boolean

        Dim li_RegKeyToSQLIniReturnValue As Integer

        li_RegKeyToSQLIniReturnValue = IsRegKeyOK(pls_RegKey, pls_CoName, pls_ProdCode, pls_ProdAppendChar)
        If li_RegKeyToSQLIniReturnValue = 0 Then
            gf_IsRegKeyOK = True
        Else
            gf_IsRegKeyOK = False
        End If

    End Function

    ''' <summary>
    ''' Returns the first column of the first row as text, or "" for blank SQL text.
    ''' </summary>
    Public Function gf_ExecuteQueryScalar(ByVal pString As String, ByVal pls_Connection As OleDbConnection) As String
        Dim ls_temp As String
        Dim o_cmd_dml As OleDbCommand
        Dim o_Obj As Object

        ls_temp = ""
        If pString.Trim = "" Then
            gf_ExecuteQueryScalar = ls_temp
            Exit Function
        End If
        ' From here any failure resumes at the next line and ls_temp stays "". For example, no
        ' rows makes ExecuteScalar return Nothing, so ToString raises and is skipped. A DBNull
        ' value also converts to "".
        On Error Resume Next
        o_cmd_dml = New OleDbCommand
        With o_cmd_dml
            .Connection = pls_Connection
            .CommandType = CommandType.Text
            .CommandTimeout = 90
            .CommandText = pString
        End With

        o_Obj = o_cmd_dml.ExecuteScalar
        ls_temp = o_Obj.ToString
        o_cmd_dml = Nothing

        gf_ExecuteQueryScalar = ls_temp
    End Function
End Module
