''' <summary>
''' The Telxon handheld on a comm port. OpenCom opens the port and returns, after its status, what
''' the handheld sends: each record framed "#...!", the parts joined by "^". The handheld's orders
''' are "H,customer,PO" headers each followed by "I,item,qty,unit" lines. It cannot be cleared
''' from here.
''' </summary>
Public Class clsTelxon
    Private mobjPort As DevicePort

    Private mintVersion As Integer = 0
    Public Property intVersion() As Integer
        Get
            Return mintVersion
        End Get
        Set(ByVal value As Integer)
            mintVersion = value
        End Set
    End Property

    Public Function OpenCom(ByVal plngPort As Long, ByRef pstrError As String) As Boolean
        Try
            mobjPort = New DevicePort
            If plngPort < 1 OrElse Not mobjPort.Open("telxon", CInt(plngPort)) Then Throw New Exception("Could not open the Telxon at comm port " & plngPort & ".")
            pstrError = "Comm port " & plngPort & " open."
            For Each strRecord As String In mobjPort.ReadLines()
                pstrError &= "^" & strRecord
            Next
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function CloseCom(ByRef pstrError As String) As Boolean
        Try
            If mobjPort IsNot Nothing Then mobjPort.Close()
            pstrError = "Comm port closed."
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function
End Class
