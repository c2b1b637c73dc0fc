''' <summary>
''' The Symbol CS1504 handheld on a comm port. Each step leaves its status in pstrError, which the
''' Collection Device form lists, and returns False when it fails. ReadBarCode also returns the
''' scans as clsCDRBarcodes.
''' </summary>
Public Class clsSymbol
    ''' <summary>
    ''' Nothing until Load runs. Every other method calls through it, so calling one first throws
    ''' and ends in its Catch with False or an empty result.
    ''' </summary>
    Private mobjPort As DevicePort

    Public Function Load(ByRef pstrError As String) As Boolean
        Try
            mobjPort = New DevicePort
            pstrError = "CS1504 driver loaded."
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function OpenCom(ByVal plngPort As Long, ByRef pstrError As String) As Boolean
        Try
            ' OrElse skips Open for a port below 1, so port 0 fails at once with this message. A
            ' port too large for Integer makes CInt throw an overflow, which is reported the same
            ' way.
            If plngPort < 1 OrElse Not mobjPort.Open("symbol", CInt(plngPort)) Then Throw New Exception("Could not open the CS1504 at comm port " & plngPort & ".")
            pstrError = "CS1504 connected at comm port " & plngPort & "."
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function ReadBarCode(ByRef pstrError As String) As clsCDRBarcodes
        Dim objBarcodes As New clsCDRBarcodes
        Try
            ' On success pstrError reads, for example, "3 barcodes read.". After a failure it
            ' holds the exception text, but scans added before the failure stay in the returned
            ' collection.
            For Each strScan As String In mobjPort.ReadLines()
                objBarcodes.barCodes.Add(ParseScan(strScan))
            Next
            pstrError = objBarcodes.barCodes.Count & " barcodes read."
        Catch ex As Exception
            pstrError = ex.Message
        End Try
        Return objBarcodes
    End Function

    Public Function ClearBarcodes(ByRef pstrError As String) As Boolean
        Try
            mobjPort.Clear()
            pstrError = "Barcodes cleared."
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function CloseCom(ByRef pstrError As String) As Boolean
        Try
            mobjPort.Close()
            pstrError = "Comm port closed."
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function
End Class
