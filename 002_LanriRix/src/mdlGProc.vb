Imports BQTimeLock90Net
Imports BQTimeLock90Net.TimeLockRegLic
Imports BQTimeLock90Net.TimeLockRegLic90

''' <summary>
''' Holds shared state and routines for a WinForms program: startup and a post-exit update launch,
''' current-user registry reads and writes, OleDb connection handling and scalar queries, licence
''' checks that set the evaluation flag, a reversible string cipher, and online update checking and
''' download. Main shows the splash and runs the main form. After that form closes, Main reads the
''' RunUpdate registry flag, which gf_GetWebDoc sets to 1 only after a complete installer download.
''' gp_GetUpdates fetches a line-based update description and compares its version with the running
''' file's version. It then either downloads the installer through gf_GetWebDoc or shows the details
''' in an update form. gc_Connection is opened from gs_ConnectString by gf_Connection, so that
''' string must be set before opening.
''' </summary>
Module mdlGProc


    ''' <summary>
    ''' Cleared by gf_GetWebDoc before its download loop and polled after every chunk; setting it to
    ''' True during the download stops the loop.
    ''' </summary>
    Public gb_CancelPressed As Boolean
    ''' <summary>
    ''' Each of these four constants adds an icon style to a button style, giving the combined flags
    ''' value that MsgBox expects.
    ''' </summary>
    Public Const msgInfoOK As Int32 = vbInformation + vbOKOnly
    Public Const msgQYN As Int32 = vbQuestion + vbYesNo
    Public Const msgCOK As Int32 = vbCritical + vbOKOnly
    Public Const msgCYN As Int32 = vbCritical + vbYesNo
    ''' <summary>
    ''' Folder of the running executable, cut at the last separator, so it has no trailing slash.
    ''' For example, C:\Apps\X\prog.exe gives C:\Apps\X, and callers append "\WMUpdate.exe"
    ''' themselves.
    ''' </summary>
    Public APP_PATH As String = System.Windows.Forms.Application.ExecutablePath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOfAny("\/"))
    ''' <summary>
    ''' Single shared connection; gf_Connection opens and closes it, and it is reused across calls.
    ''' </summary>
    Public gc_Connection As New OleDb.OleDbConnection
    ''' <summary>
    ''' Set by gf_LicKeyCheck60: True for the warning, expiring and failure codes and when there is
    ''' no company name, False on the licensed path.
    ''' </summary>
    Public gb_InEvalMode As Boolean
    Public gs_ExpDate, gs_RegKey, gs_CoName As String
    Public frmMain As frmWebiServer
    Public frmsplash As frmAbout

    Public gs_ConnectString As String
    Public gsHelpFilePath As String

    ''' <summary>
    ''' Command values for the wCommand argument of the WinHelp call declared below.
    ''' </summary>
    Public Const HELP_CONTEXT As Int32 = &H1S
    Public Const HELP_FINDER As Int32 = &HBS
    Public Const HELP_PARTIALKEY As Int32 = &H105

    ' WinApi HelpFile Function
    Public Declare Function BQHelp Lib "user32" Alias "WinHelpA" (ByVal hwnd As Int32, ByVal lpHelpFile As String, ByVal wCommand As Int32, ByVal dwData As Int32) As Int32

    Public Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Int32

    ''' <summary>
    ''' Strips characters with codes 0 to 32 from both ends, which covers tabs, CR and LF as well as
    ''' spaces. For example, vbTab &amp; "ab" &amp; vbCrLf becomes "ab". Empty or all-blank input
    ''' returns Nothing.
    ''' </summary>
    Public Function MyTrim(ByVal inString As String) As String

        MyTrim = MyRTrim(MyLTrim(inString))

    End Function

    ''' <summary>
    ''' Scans backward from the last character while its code is 32 or less. For example, "ab  " has
    ''' length 4: positions 4 and 3 are blanks, so the result is Left 2 = "ab". If every character
    ''' is blank, the function exits before assigning, so it returns Nothing.
    ''' </summary>
    Public Function MyRTrim(ByVal inString As String) As String

        Dim iTrimToLen As Int32

        iTrimToLen = Len(inString)

        If iTrimToLen > 0 Then

            Do While Asc(Mid$(inString, iTrimToLen, 1)) <= 32
                iTrimToLen = iTrimToLen - 1
                If iTrimToLen = 0 Then
                    Exit Function
                End If
            Loop

            MyRTrim = Left$(inString, iTrimToLen)

        End If

    End Function

    ''' <summary>
    ''' Scans forward from position 1 while the character code is 32 or less, then returns the rest
    ''' with Mid$. For example, "  ab" stops at position 3 and gives "ab". Empty or all-blank input
    ''' returns Nothing.
    ''' </summary>
    Public Function MyLTrim(ByVal inString As String) As String

        Dim iLen As Int32
        Dim iCnt As Int32

        iLen = Len(inString)

        If iLen > 0 Then

            iCnt = 1
            Do While Asc(Mid$(inString, iCnt, 1)) <= 32
                iCnt = iCnt + 1
                If iCnt > iLen Then
                    Exit Function
                End If
            Loop

            MyLTrim = Mid$(inString, iCnt)

        End If

    End Function

    ''' <summary>
    ''' Reads a value from a subkey of HKEY_CURRENT_USER. The default is used only when the subkey
    ''' is missing. If the subkey exists but the value does not, the CType of Nothing returns
    ''' Nothing rather than the default.
    ''' </summary>
    Public Function gf_GetfromReg(ByRef keybuffer As String, ByRef KeyValue As String, Optional ByVal defaultValue As String = "") As String
        Dim registryHandle As Microsoft.Win32.RegistryKey
        Dim BufferString As String
        Dim returnValue As String
        returnValue = ""

        BufferString = keybuffer
        registryHandle = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(BufferString)
        If registryHandle Is Nothing Then
            If defaultValue <> "" Then
                returnValue = defaultValue
            End If
        Else
            returnValue = CType(registryHandle.GetValue(KeyValue), String)
        End If
        If Not registryHandle Is Nothing Then registryHandle.Close()
        Return returnValue
    End Function
    ''' <summary>
    ''' Same lookup under HKEY_LOCAL_MACHINE. Any exception, such as access denied or a value that
    ''' cannot be cast to String, returns the default.
    ''' </summary>
    Public Function gf_GetfromRegLocalMachine(ByRef keybuffer As String, ByRef KeyValue As String, Optional ByVal defaultValue As String = "") As String
        Dim registryHandle As Microsoft.Win32.RegistryKey
        Dim returnValue As String
        Try
            returnValue = ""

            registryHandle = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keybuffer)
            If registryHandle Is Nothing Then
                If defaultValue <> "" Then
                    returnValue = defaultValue
                End If
            Else
                returnValue = CType(registryHandle.GetValue(KeyValue), String)
            End If
            If Not registryHandle Is Nothing Then registryHandle.Close()

            Return returnValue
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' CreateSubKey opens the subkey or creates it if it is absent, so the value is always written,
    ''' stored as a string.
    ''' </summary>
    Public Sub gp_WritetoReg(ByRef BufferString As String, ByRef TheKey As String, ByRef TheKeyValue As String)
        Dim rKey As Microsoft.Win32.RegistryKey

        rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(BufferString)
        rKey.SetValue(TheKey, TheKeyValue)
        rKey.Close()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text, or "" for a blank query. The connection
    ''' must already be open, as ADO.NET requires for executing a command.
    ''' </summary>
    Public Function gf_ExecuteQueryScalar(ByVal pString As String, ByVal pls_Connection As OleDb.OleDbConnection) As String
        Dim lo_Command As OleDb.OleDbCommand
        Dim lvar_temp As Object
        gf_ExecuteQueryScalar = ""

        If pString.Trim = "" Then Exit Function

        ' Any failure after this point, including ExecuteScalar returning Nothing so that ToString
        ' throws, leaves the result at "".
        On Error Resume Next
        lo_Command = New OleDb.OleDbCommand
        With lo_Command
            .Connection = pls_Connection
            .CommandType = CommandType.Text
            .CommandTimeout = 90
            .CommandText = pString
        End With

        lvar_temp = lo_Command.ExecuteScalar
        gf_ExecuteQueryScalar = lvar_temp.ToString

        lo_Command = Nothing

    End Function

    ''' <summary>
    ''' Order matters here. Application.Run blocks until the main form closes, so the update-install
    ''' prompt runs only after the user leaves the program.
    ''' </summary>
    Public Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()

        frmsplash = New frmAbout
        frmsplash.Show()
        ' DoEvents paints the splash before the thread sleeps; without it the form could stay
        ' blank during the 3-second wait.
        System.Windows.Forms.Application.DoEvents()

        System.Threading.Thread.Sleep(3000)

        'bring the splash to the front and close
        frmsplash.BringToFront()
        frmsplash.pbLoad.Value = 40
        frmsplash.Close()
        System.Windows.Forms.Application.Run(New frmWebiServer())

        Dim bufferString As String = "Software\BRINOMEX\BM08\"
        Dim Runkey As String = "RunUpdate"
        ' A flag of "1" is written only after gf_GetWebDoc finishes downloading the installer into
        ' the program folder. A missing key gives "0", and a missing value gives Nothing; neither
        ' starts the installer.
        If gf_GetfromReg(bufferString, Runkey, "0") = "1" Then
            'Installation just copied on top of existing version. Execute the Update
            If MsgBox("Would you like to install the recently downloaded update?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Question") = MsgBoxResult.Yes Then
                Shell(ControlChars.Quote + APP_PATH + "\WMUpdate.exe" + ControlChars.Quote, AppWinStyle.MinimizedFocus)
                bufferString = "Software\BRINOMEX\BM08\"
                Runkey = "RunUpdate"
                Dim Value As String = "0"
                ' Resets the flag so the prompt is not shown again at the next exit.
                gp_WritetoReg(bufferString, Runkey, Value)
            End If
        End If

        System.Windows.Forms.Application.Exit()

    End Sub

    ''' <summary>
    ''' Returns 0 for the licensed, warning and 999 cases, and returns any other check code
    ''' unchanged. It also sets gb_InEvalMode and may switch the product globals in TimeLockRegLic.
    ''' </summary>
    Public Function gf_LicKeyCheck60(ByRef pCN As OleDb.OleDbConnection) As Integer

        Dim lvar_ExpCode As Integer = 0
        Dim rt As Integer

        ' With an empty company name rt becomes 0, so the Case 0 branch below still runs and
        ' clears the evaluation flag that is set here.
        If gs_CoName <> "" Then
            lvar_ExpCode = TimeLockRegLic.gf_CheckLicensing(pCN, gs_CoName, "BM08", "BillQuick Mobile ", "2008V900")
            rt = TimeLockRegLic.gf_CheckTimeLock(gs_CoName, TimeLockRegLic.gs_ProdCode, "BillQuick Mobile", "2008V900")
        Else
            gb_InEvalMode = True
            rt = 0
        End If
        ' Codes 999 and 1000 are handled the same way. The paid-user count defaults to 5 when it
        ' is zero, the product globals switch to the enterprise values when the licensing code is
        ' non-zero, and evaluation mode is turned on.
        Select Case rt
            Case 0
                'licensed good
                lvar_ExpCode = TimeLockRegLic.gf_CheckLicensing(pCN, gs_CoName, "BM08", "BillQuick Mobile ", "2008V900")
                gb_InEvalMode = False
                rt = 0
            Case 999
                If TimeLockRegLic.gvi_NumOfPaidUsers = 0 Then
                    TimeLockRegLic.gvi_NumOfPaidUsers = 5
                End If

                If lvar_ExpCode <> 0 Then

                    TimeLockRegLic.gs_ProdFlavor = "ENT"
                    TimeLockRegLic.gs_ProdCode = "BM08E"
                    TimeLockRegLic.gs_ProdName = "BillQuick Web Mobile Enterprise"

                End If

                gb_InEvalMode = True
                rt = 0
            Case 1000
                'warning
                If TimeLockRegLic.gvi_NumOfPaidUsers = 0 Then
                    TimeLockRegLic.gvi_NumOfPaidUsers = 5
                End If

                If lvar_ExpCode <> 0 Then

                    TimeLockRegLic.gs_ProdFlavor = "ENT"
                    TimeLockRegLic.gs_ProdCode = "BM08E"
                    TimeLockRegLic.gs_ProdName = "BillQuick Web Mobile Enterprise"

                End If


                gb_InEvalMode = True
                rt = 0

            Case Else
                gb_InEvalMode = True
        End Select

        Return rt
    End Function

    ''' <summary>
    ''' Opens only from the Closed state, assigning gs_ConnectString first, and closes only from the
    ''' Open state. Any other state is left unchanged, and the function returns Nothing.
    ''' </summary>
    Public Function gf_Connection(ByVal openConn As Boolean)

        If openConn = True Then
            'opening
            If gc_Connection.State = System.Data.ConnectionState.Closed Then
                gc_Connection.ConnectionString = gs_ConnectString
                gc_Connection.Open()
            End If
        Else
            'closing
            If gc_Connection.State = System.Data.ConnectionState.Open Then
                gc_Connection.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' "E" encrypts: it picks a random seed byte, writes it as a hex prefix, and then writes each
    ''' character as (code + previous byte) Mod 255 XOR the next key character, chained through the
    ''' previous output byte. Any other action decrypts by reversing these steps two hex digits at a
    ''' time. The key repeats cyclically. KeyPos starts at 0, runs up to KeyLen, then wraps to 1.
    ''' </summary>
    Public Function gf_crypt(ByVal Action As String, ByVal Key As String, ByVal Src As String, _
       Optional ByVal doReverseCheck As Boolean = True) As Object

        Dim Result As String = ""
        Dim KeyPos, KeyLen, SrcPos, SrcAsc, TmpSrcAsc As Short

        KeyLen = Key.Length
        If Action = "E" Then
            Randomize()
            SrcAsc = Rnd() * 10000 Mod 255 + 1
            Result = Hex$(SrcAsc)
            For SrcPos = 1 To Len(Src)
                ' Worked example: character code 65 with seed 10 gives 75. XOR with a key
                ' character of code 66 gives 9, which is written as hex and becomes the seed for
                ' the next character.
                TmpSrcAsc = (Asc(Mid$(Src, SrcPos, 1)) + SrcAsc) Mod 255

                If KeyPos < KeyLen Then
                    KeyPos = KeyPos + 1
                Else
                    KeyPos = 1
                End If
                TmpSrcAsc = TmpSrcAsc Xor Asc(Mid$(Key, KeyPos, 1))
                Result = Result + Hex$(TmpSrcAsc)
                SrcAsc = TmpSrcAsc
            Next
        Else
            SrcAsc = Val("&H" + Left$(Src, 2))
            For SrcPos = 3 To Len(Src) Step 2
                TmpSrcAsc = Val("&H" + Trim$(Mid$(Src, SrcPos, 2)))
                If KeyPos < KeyLen Then
                    KeyPos = KeyPos + 1
                Else
                    KeyPos = 1
                End If
                Dim TmpSrcAsc2 As Short = TmpSrcAsc Xor Asc(Mid$(Key, KeyPos, 1))
                ' This undoes the Mod 255 wrap. Decrypting 9 from the example gives 9 XOR 66 = 75,
                ' and 75 - 10 = 65. For code 250 with seed 10, encryption gave 5; here 5 <= 10, so
                ' the result is 255 + 5 - 10 = 250.
                If TmpSrcAsc2 <= SrcAsc Then
                    TmpSrcAsc2 = 255 + TmpSrcAsc2 - SrcAsc
                Else
                    TmpSrcAsc2 = TmpSrcAsc2 - SrcAsc
                End If
                Result = Result + Chr(TmpSrcAsc2)
                SrcAsc = TmpSrcAsc
            Next
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Each gf_crypt call picks a new random seed, so the step is repeated until decrypting the
    ''' ciphertext gives back the input. After 101 failed tries, the last ciphertext is returned
    ''' anyway.
    ''' </summary>
    Public Function DoEncrypt(ByVal StringPassed As String) As String

        If StringPassed Is Nothing Then StringPassed = ""

        Dim ret_crypt As String = ""
        Dim _decrypt_val As String
        Dim _Counter As Integer

        ret_crypt = ""
        _decrypt_val = ""
        _Counter = 0
        'Begin Do-loop for encrypt and de-crypt
        Do
            ret_crypt = gf_crypt("E", "BRINOMEX", StringPassed, True)
            ret_crypt = ret_crypt.Replace(vbNullChar, "")

            _decrypt_val = gf_crypt("D", "BRINOMEX", ret_crypt, True)
            _decrypt_val = _decrypt_val.Replace(vbNullChar, "")

            If _decrypt_val = StringPassed Then
                Return ret_crypt
            End If
            _Counter = _Counter + 1
            If _Counter > 100 Then Exit Do

            'looping till decrypt = StringPassed
        Loop
        Return ret_crypt
    End Function

    ''' <summary>
    ''' Decrypts and then checks that re-encrypting and decrypting again reproduces the same text.
    ''' The result is accepted on the first match, or after 101 attempts.
    ''' </summary>
    Public Function DoDecrypt(ByVal StringPassed As String) As String

        If StringPassed Is Nothing Then StringPassed = ""

        Dim ret_decrypt As String = ""
        Dim _crypt_val As String
        Dim _Counter As Integer
        ret_decrypt = ""
        _crypt_val = ""
        _Counter = 0
        Do While True
            ret_decrypt = gf_crypt("D", "BRINOMEX", StringPassed, True)
            ret_decrypt = ret_decrypt.Replace(vbNullChar, "")

            _crypt_val = gf_crypt("E", "BRINOMEX", ret_decrypt, True)
            _crypt_val = _crypt_val.Replace(vbNullChar, "")

            If ret_decrypt = gf_crypt("D", "BRINOMEX", _crypt_val, True) Then
                Return ret_decrypt
            End If
            _Counter = _Counter + 1
            If _Counter > 100 Then Exit Do

            'looping till encryptcrypt = StringPassed
        Loop
        Return ret_decrypt
    End Function

    ''' <summary>
    ''' When MessageOnly is False, a newer, non-final version triggers the installer download. When
    ''' it is True, the update details are shown in a form instead. A fetch failure or a malformed
    ''' description exits silently.
    ''' </summary>
    Public Sub gp_GetUpdates(Optional MessageOnly As Boolean = False)

        On Error Resume Next

        Dim vb_MajorVer, vb_MinorVer, vb_BuildVer As String

        Dim s() As String

        Dim ls_UpdateInfo As String = ""
        Dim JVersion, JRevision, Build, JBuild, jfinalversion, jnewfeatures, jsecurity, jprogbug, jrecomendation, jdownloadlocation, jspecialproc, jupgradeproc As String


        Dim objUpdate As frmUpdate, ls_msg As String = ""
        Dim ls_CurV As String = ""
        Dim ls_updateV As String = ""

        Dim ForcedRead As Boolean = False

        ls_UpdateInfo = gf_GetWebDoc("http://updates.example/UserService/AldeVanUpdates.txt")
        If ls_UpdateInfo = "" Then
            Exit Sub
        End If


        Do While True

            ' Removing LF and splitting on CR gives one entry per line. The values sit at the odd
            ' indexes 1 to 23, so at least 24 lines are needed.
            ls_UpdateInfo = ls_UpdateInfo.Replace(vbLf, "")

            JVersion = String.Empty
            JRevision = String.Empty
            Build = String.Empty
            jdownloadlocation = String.Empty
            jfinalversion = String.Empty
            jnewfeatures = String.Empty
            jsecurity = String.Empty
            JBuild = String.Empty
            jupgradeproc = String.Empty
            jprogbug = String.Empty
            jrecomendation = String.Empty
            jspecialproc = String.Empty


            s = ls_UpdateInfo.Split(vbCr)
            If UBound(s) > 0 Then
                JVersion = s(1)
                JRevision = s(3)
                Build = s(5)
                jdownloadlocation = s(7)
                jfinalversion = s(9)
                jnewfeatures = s(11)
                jsecurity = s(13)
                JBuild = s(15)
                jupgradeproc = s(17)
                jprogbug = s(19)
                jrecomendation = s(21)
                jspecialproc = s(23)
            End If
            ' The first three values must be numeric before they can be passed to CInt to build a
            ' Version.
            If UBound(s) < 23 OrElse Not (IsNumeric(JVersion) And IsNumeric(JRevision) And IsNumeric(Build)) Then Exit Sub

            vb_MajorVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart
            vb_MinorVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
            vb_BuildVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart

            ' The comparison is by Version. For example, 9.0.12 is newer than 9.0.9, where a
            ' string comparison would say the opposite.
            If New Version(CInt(JVersion), CInt(JRevision), CInt(Build)) > New Version(CInt(vb_MajorVer), CInt(vb_MinorVer), CInt(vb_BuildVer)) Then
                ' A final-version value of "1" suppresses both the download and the message, but
                ' still exits without the up-to-date notice.
                If jfinalversion <> "1" Then
                    ls_UpdateInfo = ""

                    If MessageOnly = False Then
                        ' ShowProgress True saves the response as the installer in the program
                        ' folder and returns "Done" rather than the body text.
                        ls_UpdateInfo = gf_GetWebDoc(jdownloadlocation, , , 0, , , , True)
                    Else
                        ls_updateV = JVersion & "." & JRevision & "." & Build
                        ls_CurV = vb_MajorVer & "." & vb_MinorVer & "." & vb_BuildVer
                        ' The field values are inserted as they are into RTF markup, so a
                        ' backslash or brace in a value is read as RTF.
                        ls_msg = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Arial;}{\f1\fnil Arial;}}"
                        ls_msg = ls_msg & "\viewkind4\uc1\pard\b\fs24 There is a free BillQuick Mobile update available. \b0\fs20 We recommend "
                        ls_msg = ls_msg & "that you download it now. Updates are provided to you via Internet by BRINOMEX Software Inc., "
                        ls_msg = ls_msg & "based on the most requested features and known problems.\par"
                        ls_msg = ls_msg & "\par"
                        ls_msg = ls_msg & "Your Current Version is\b\fs24  \fs20 " & ls_CurV & "\par"
                        ls_msg = ls_msg & "\fs24 Upgrade Version available = " & ls_updateV & "\b0\i\f1\par"
                        ls_msg = ls_msg & "\b\i0\f0\par"
                        ls_msg = ls_msg & "\ul What is New in this Version?\par"
                        ls_msg = ls_msg & "\ulnone\b0\fs20 " & jprogbug & "\par"
                        ls_msg = ls_msg & "\par"
                        ls_msg = ls_msg & "\ulnone\b0\fs20 " & jrecomendation & "\par"
                        ls_msg = ls_msg & "\par"
                        ls_msg = ls_msg & "\ulnone\b0\fs20 " & jspecialproc & "\par"
                        ls_msg = ls_msg & "\par"
                        ls_msg = ls_msg & "\b For detailed list of changes, click on the log file below.\par"
                        ls_msg = ls_msg & "\par"
                        ls_msg = ls_msg & "}"
                        objUpdate = New frmUpdate
                        objUpdate.txtMessage.Rtf = ls_msg
                        ' The Tag carries the upgrade-procedure value for the form's link label to
                        ' use.
                        objUpdate.LinkLabel1.Tag = jupgradeproc
                        objUpdate.Show()
                        objUpdate.BringToFront()
                    End If
                End If
                Exit Sub
            Else
                If ForcedRead = True Then
                    ls_UpdateInfo = gf_GetWebDoc("http://updates.example/UserService/AldeVanUpdates.txt")
                    ForcedRead = False
                Else
                    Exit Do
                End If
            End If
        Loop


        ' Reached only when the published version is not newer than the running one.
        MsgBox("You are using the latest version of BillQuick Mobile 2008.", vbInformation, "Message")

    End Sub
    ''' <summary>
    ''' Does a GET with a 5-second timeout. Without ShowProgress it returns the body as UTF-8 text.
    ''' With ShowProgress it streams the body into the installer file and returns "Done", whether
    ''' the download completes or is cancelled. Any exception returns "" after offering to open the
    ''' support page.
    ''' </summary>
    Public Function gf_GetWebDoc(ByVal URL As String, Optional ByVal UseProxy As Boolean = False, _
          Optional ByVal ProxyAddress As String = "", Optional ByVal ProxyPort As Integer = 0, _
          Optional ByVal UserName As String = "", Optional ByVal PassWord As String = "", _
          Optional ByVal Domain As String = "", _
          Optional ByVal ShowProgress As Boolean = False) As String
        Dim sContent As String
        Dim cmd As System.Net.WebRequest
        Dim webresp As System.Net.WebResponse
        Dim prxy As System.Net.WebProxy
        Dim FileReader As IO.StreamReader
        Dim ts As IO.FileStream = Nothing
        Dim s As IO.Stream = Nothing
        Dim objMsg As msgForm = Nothing


        Try
            Dim ReadBuffer As Byte()
            ReadBuffer = New [Byte](999) {}
            Dim BytesRead As Integer
            Dim Cancelled As Boolean = False


            cmd = System.Net.WebRequest.Create(URL)
            If UseProxy Then
                prxy = New System.Net.WebProxy(ProxyAddress, ProxyPort)
                If Domain <> "" Then
                    prxy.Credentials = New System.Net.NetworkCredential(UserName, PassWord, Domain)
                Else
                    prxy.Credentials = New System.Net.NetworkCredential(UserName, PassWord)
                End If
                cmd.Proxy = prxy
            End If
            cmd.Method = "GET"
            cmd.Timeout = 5000

            webresp = cmd.GetResponse()

            ' The RunUpdate flag is reset to 0 before writing, so an interrupted or cancelled
            ' download never leaves Main pointing at a partial installer.
            If ShowProgress Then

                Dim bufferString As String = "Software\BRINOMEX\BM08\"
                Dim Runkey As String = "RunUpdate"
                Dim Value As String = "0"
                gp_WritetoReg(bufferString, Runkey, Value)

                ts = New IO.FileStream(APP_PATH + "\WMUpdate.exe", IO.FileMode.Create)
                s = webresp.GetResponseStream()
                objMsg = New msgForm
                objMsg.cmdCancel.Visible = True
                objMsg.Text1.Visible = False
                objMsg.pbconv.Visible = False
                objMsg.Text2.Text = "Downloading Update:"
                objMsg.Show()
                ' The bar's maximum is the declared content length. The value is capped at that
                ' maximum, so extra bytes beyond the header cannot push the bar out of range.
                objMsg.pbProg.Maximum = webresp.ContentLength
                gb_CancelPressed = False
                Do
                    BytesRead = s.Read(ReadBuffer, 0, 1000)
                    ts.Write(ReadBuffer, 0, BytesRead)
                    If objMsg.pbProg.Value + BytesRead <= objMsg.pbProg.Maximum Then
                        objMsg.pbProg.Value += BytesRead
                    Else
                        objMsg.pbProg.Value = objMsg.pbProg.Maximum
                    End If
                    ' Worked example: with a length of 2,500,000, the first 1000-byte chunk shows
                    ' "Downloading 1kb of 2441kb", because CInt rounds 0.98 to 1 and 2441.4 to
                    ' 2441.
                    objMsg.txtProg.Text = "Downloading " & CInt(objMsg.pbProg.Value / 1024) & "kb of " & CInt(webresp.ContentLength / 1024) & "kb"
                    ' DoEvents lets the progress form repaint and handle its Cancel button between
                    ' chunks.
                    Application.DoEvents()

                    If gb_CancelPressed Then
                        gb_CancelPressed = False
                        Cancelled = True
                        Exit Do
                    End If
                Loop While BytesRead <> 0

                ' Only a finished download sets RunUpdate to 1, which Main reads after the main
                ' form closes.
                If Not Cancelled Then
                    objMsg.pbProg.Value = objMsg.pbProg.Maximum
                    bufferString = "Software\BRINOMEX\BM08\"
                    Runkey = "RunUpdate"
                    Value = "1"
                    gp_WritetoReg(bufferString, Runkey, Value)
                    objMsg.Close()
                    objMsg = Nothing
                    MsgBox("Download completed successfully!", vbInformation, "Message")
                End If
                s.Close()
                ts.Close()
                If Not IsNothing(objMsg) Then
                    objMsg.Close()
                    objMsg = Nothing
                End If

                sContent = "Done"
                Return sContent

            End If

            FileReader = New IO.StreamReader(webresp.GetResponseStream(), System.Text.Encoding.UTF8)
            sContent = FileReader.ReadToEnd
            FileReader.Close()

            Return sContent

        Catch ex As Exception
            ' The same prompt appears for failed text fetches as well as installer downloads,
            ' because both paths share this handler.
            If s IsNot Nothing Then s.Close()
            If ts IsNot Nothing Then ts.Close()
            If objMsg IsNot Nothing Then objMsg.Close()
            If MessageBox.Show("An unknown error occured while trying to download the update" & vbCrLf & _
               "Would You like to manually download this update from BRINOMEX Website ?", "Update Download Error", _
               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Dim info As New System.Diagnostics.ProcessStartInfo("http://updates.example/SupportPages/webi.htm")
                System.Diagnostics.Process.Start(info)
            End If
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Shows the topic whose id is the index as text, from the file in gsHelpFilePath. Any error,
    ''' such as an empty or missing file path, jumps to the label and is ignored.
    ''' </summary>
    Public Sub gp_ShowHelp(ByVal HelpIndex As Short, _
        ByRef pForm As Windows.Forms.Form)

        On Error GoTo err_Renamed
        Help.ShowHelp(pForm, gsHelpFilePath, _
        HelpNavigator.TopicId, CStr(HelpIndex))
        Exit Sub
err_Renamed:
    End Sub

End Module
