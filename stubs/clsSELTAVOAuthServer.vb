' Stand-in for clsSELTAVOAuthServer, the client of the sign-in and activation server, which is
' not rebuilt. It holds no credentials of its own: the administrator's user name and password are
' taken from this machine's environment (ZALVERIA_ADMIN_USER, ZALVERIA_ADMIN_PASSWORD); without
' them loading the authentication settings fails, so every login is refused. Activation always fails.
Public Class clsSELTAVOAuthServer
    Private mstrError As String = ""

    Public ReadOnly Property strError() As String
        Get
            Return mstrError
        End Get
    End Property

    Private mstrUserName As String = ""
    Private mstrPassword As String = ""

    Public ReadOnly Property strUserName() As String
        Get
            Return mstrUserName
        End Get
    End Property

    Public ReadOnly Property strPassword() As String
        Get
            Return mstrPassword
        End Get
    End Property

    Public Function LoadAuthenticationSettings() As Boolean
        mstrUserName = If(Environment.GetEnvironmentVariable("ZALVERIA_ADMIN_USER"), "")
        mstrPassword = If(Environment.GetEnvironmentVariable("ZALVERIA_ADMIN_PASSWORD"), "")
        If mstrUserName <> "" AndAlso mstrPassword <> "" Then Return True
        mstrError = "The sign-in server is not available."
        Return False
    End Function

    Public Function LoadActivationSettings() As Boolean
        mstrError = "The activation server is not available."
        Return False
    End Function
End Class
