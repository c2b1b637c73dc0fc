' Stand-in for the Opticon scanner library (Opticon.csp2) and the Opticon reader on its COM port.
' The reader's memory is the DevicePort file opticon<port>.txt (folder ZALVERIA_DEVICES), one
' scan a line as the reader sends it ("symbology,barcode"); ClearData empties the file. The
' reader's clock is the PC's clock plus the offset SetTime leaves.
Namespace Global.Opticon
    Public Class csp2
        Private Shared mobjPort As Global.ZALVERIA.DevicePort
        Private Shared mdblClockOffset As Double = 0
        Private Shared mblnDebug As Boolean = False

        ' 0 when a reader answers on the port, -1 otherwise.
        Public Shared Function Init(ByVal pintPort As Integer) As Integer
            Dim objPort As New Global.ZALVERIA.DevicePort
            mobjPort = Nothing
            If Not objPort.Open("opticon", pintPort) Then Return -1
            mobjPort = objPort
            Return 0
        End Function

        ' Number of scans handed back, or -1 when no reader is open.
        Public Shared Function ReadData(ByRef pstrScans() As String) As Integer
            If mobjPort Is Nothing Then Return -1
            pstrScans = mobjPort.ReadLines()
            If mblnDebug Then Console.WriteLine("csp2: " & pstrScans.Length & " scans read")
            Return pstrScans.Length
        End Function

        Public Shared Function ClearData() As Integer
            If mobjPort Is Nothing Then Return -1
            mobjPort.Clear()
            If mblnDebug Then Console.WriteLine("csp2: data cleared")
            Return 0
        End Function

        Public Shared Function SetDebugMode(ByVal pblnOn As Boolean) As Integer
            mblnDebug = pblnOn
            Return 0
        End Function

        Public Shared Function GetDllVersion() As String
            Return "csp2 stand-in 1.0"
        End Function

        Public Shared Function GetTime(ByRef pdteTime As Date) As Integer
            If mobjPort Is Nothing Then Return -1
            pdteTime = Now.AddSeconds(mdblClockOffset)
            Return 0
        End Function

        Public Shared Function SetTime(ByVal pdteTime As Date) As Integer
            If mobjPort Is Nothing Then Return -1
            mdblClockOffset = (pdteTime - Now).TotalSeconds
            Return 0
        End Function
    End Class
End Namespace
