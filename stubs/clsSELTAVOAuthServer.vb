' Stand-in for clsSELTAVOAuthServer, the client of the sign-in and activation server, which is
' not rebuilt. It holds no credentials: loading the settings always fails, so every login is
' refused.
Public Class clsSELTAVOAuthServer
    Private mstrError As String = ""

    Public ReadOnly Property strError() As String
        Get
            Return mstrError
        End Get
    End Property

    Public ReadOnly Property strUserName() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property strPassword() As String
        Get
            Return ""
        End Get
    End Property

    Public Function LoadAuthenticationSettings() As Boolean
        mstrError = "The sign-in server is not available."
        Return False
    End Function

    Public Function LoadActivationSettings() As Boolean
        mstrError = "The activation server is not available."
        Return False
    End Function
End Class
