' Stands in for raw printing through the Windows print spooler (sending a ZPL string straight to
' a label printer), which cannot be had here. SendStringToPrinter writes the raw text, unchanged,
' to a file named after the printer in the spool folder named by the environment variable
' ZALVERIA_SPOOL, by default ZALVERIA-spool under the temp folder. Characters a Windows file name
' cannot hold become "_", so \\PC\Zebra gives __PC_Zebra. Each send replaces that printer's file,
' so the last text sent can be read back.
Imports System.IO

Public Class RawHelper

    Public Shared Function SendStringToPrinter(ByVal pstrPrinterName As String, ByVal pstrText As String) As Boolean
        Try
            Dim strFolder As String = Environment.GetEnvironmentVariable("ZALVERIA_SPOOL")
            If String.IsNullOrEmpty(strFolder) Then strFolder = Path.Combine(Path.GetTempPath(), "ZALVERIA-spool")
            Directory.CreateDirectory(strFolder)

            Dim strFile As String = pstrPrinterName
            For Each chrBad As Char In "\/:*?""<>|"
                strFile = strFile.Replace(chrBad, "_"c)
            Next
            File.WriteAllText(Path.Combine(strFolder, strFile), pstrText)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
