' Stand-in for a handheld scanner on a COM port (the Opticon reader behind Opticon.csp2, the
' Symbol CS1504 and the Telxon). No device is attached here: a device's memory is a text file,
' one scan or record a line, in the folder named by the environment variable ZALVERIA_DEVICES
' (default: ZALVERIA-devices in the user's temp folder). The file of a device on a port is
' <device><port>.txt (opticon3.txt, symbol3.txt, telxon3.txt); with no file no device answers
' on that port. A person or a test writes the file; a clear empties it.
Imports System.IO

Public Class DevicePort
    Private mstrFile As String = ""

    Public Shared ReadOnly Property strFolder() As String
        Get
            Dim strPath As String = Environment.GetEnvironmentVariable("ZALVERIA_DEVICES")
            If String.IsNullOrEmpty(strPath) Then strPath = Path.Combine(Path.GetTempPath(), "ZALVERIA-devices")
            Return strPath
        End Get
    End Property

    ' Connects to the device on the port; False when none answers there.
    Public Function Open(ByVal pstrDevice As String, ByVal pintPort As Integer) As Boolean
        mstrFile = Path.Combine(strFolder, pstrDevice & pintPort & ".txt")
        If File.Exists(mstrFile) Then Return True
        mstrFile = ""
        Return False
    End Function

    ' The lines the device holds, blank lines left out.
    Public Function ReadLines() As String()
        If mstrFile = "" Then Throw New IOException("The port is not open.")
        Return File.ReadAllLines(mstrFile).Where(Function(s) s.Trim <> "").ToArray
    End Function

    ' Empties the device's memory.
    Public Sub Clear()
        If mstrFile = "" Then Throw New IOException("The port is not open.")
        File.WriteAllText(mstrFile, "")
    End Sub

    Public Sub Close()
        mstrFile = ""
    End Sub
End Class
