' Stands in for the licence library (BQTimeLock90.dll and its BQTimeLock90Net.BQTimeLock class): every check refuses, nothing is written.
Namespace Global.BQTimeLock90Net
    Public Class BQTimeLock
        ' 1 is the time lock's "verification failed".
        Public Function CheckTimeLock(ByVal strCoName As String, ByVal strProdCode As String, ByVal strAppendChars As String, ByVal strProdName As String, ByVal strHelpFile As String, ByVal intDays As Integer, ByVal intMode As Integer, ByVal str1 As String, ByVal str2 As String) As Integer
            Return 1
        End Function
    End Class
End Namespace

Namespace Global
    Public Module BQTimeLock90
        Public Function CheckTimeLock(ByRef strCoName As String, ByRef strAppCode As String, ByRef strAppendChars As String, ByRef strAppName As String) As Integer
            Return 1
        End Function
        Public Function gf_WriteRegKey(ByRef strRegKey As String, ByRef strAppCode As String, ByRef strAppendChars As String) As Integer
            Return 1
        End Function
        Public Function IsRegKeyOK(ByRef strRegKey As String, ByRef strCoName As String, ByRef strAppCode As String, ByRef strAppendChars As String) As Integer
            Return 1
        End Function
        Public Function IsLicKeyOk(ByRef strLicKey As String, ByRef strNUsers As String, ByRef strCoName As String, ByRef strAppCode As String, ByRef strAppendChars As String) As Integer
            Return 1
        End Function
    End Module
End Namespace
