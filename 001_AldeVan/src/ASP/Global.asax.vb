' Ties the ASP.NET application class to AldeVan.Global, adding only a shared flag set by the first
' instance and a typed Profile accessor.
Imports AldeVan
#Region "ASP.Global_asax"


Namespace Global.ASP
<Global.System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()> _
Public Class global_asax
    Inherits AldeVan.[Global]

    Private Shared __initialized As Boolean

    Public Sub New()
        MyBase.New()
        If Not __initialized Then
            __initialized = True
        End If
    End Sub
    
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    
End Class
End Namespace
#End Region
