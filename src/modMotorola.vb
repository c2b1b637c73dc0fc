Imports System.IO

''' <summary>
''' The Motorola CS3070 shows up as a drive that holds its scans in one text file, the path
''' objSettings.strPathFileLoadCS3070, one scan a line ("symbology,barcode" as modOpticon reads).
''' Clearing the scanner deletes that file, as the Collection Device form does. A class of shared
''' members, not a Module, so that its getBarcodes does not make the unqualified getBarcodes of
''' modOpticon ambiguous; its callers name it.
''' </summary>
Public Class modMotorola
    Private Shared mstrError As String = ""

    ''' <summary>
    ''' A missing file (scanner not plugged in) gives an empty collection.
    ''' </summary>
    Public Shared Function getBarcodes() As clsCDRBarcodes
        Dim objBarcodes As New clsCDRBarcodes
        Try
            For Each strScan As String In File.ReadAllLines(objSettings.strPathFileLoadCS3070)
                If strScan.Trim <> "" Then objBarcodes.barCodes.Add(ParseScan(strScan))
            Next
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        Return objBarcodes
    End Function

    Public Shared Function clearScanner() As Boolean
        Try
            File.Delete(objSettings.strPathFileLoadCS3070)
            Return Not File.Exists(objSettings.strPathFileLoadCS3070)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
