Imports System.IO

''' <summary>
''' The Opticon reader on a comm port, through the Opticon.csp2 library. getBarcodes returns the
''' reader's scans with plngResult 0, 1 when no reader answers at the port and 2 when it holds no
''' data; clearDevice returns 0, 1 or 2 (could not clear) the same way.
''' </summary>
Module modOpticon
    Private mstrError As String = ""

    ''' <summary>
    ''' Set by every initialization: True when the port is a number above 0 and a reader answered.
    ''' </summary>
    Public blnValidPort As Boolean = False

    Private Function InitPort(ByVal plngPort As Long) As Boolean
        blnValidPort = plngPort > 0 AndAlso Opticon.csp2.Init(CInt(plngPort)) = 0
        Return blnValidPort
    End Function

    ''' <summary>
    ''' A scan as the reader sends it is "symbology,barcode", e.g. "CODE 39,Q6"; a scan without a
    ''' comma is a barcode of unknown symbology.
    ''' </summary>
    Friend Function ParseScan(ByVal pstrScan As String) As clsCDRBarCode
        Dim objBarcode As New clsCDRBarCode
        Dim strParts() As String = pstrScan.Split(New Char() {","c}, 2)
        If strParts.Length = 2 Then
            objBarcode.readableSymbology = strParts(0).Trim.ToUpper
            objBarcode.barCode = strParts(1).Trim
        Else
            objBarcode.readableSymbology = ""
            objBarcode.barCode = strParts(0).Trim
        End If
        objBarcode.dateTime = Now
        Return objBarcode
    End Function

    Public Function getBarcodes(ByVal plngPort As Long, ByRef plngResult As Long) As clsCDRBarcodes
        Dim objBarcodes As New clsCDRBarcodes
        Dim strScans() As String = Nothing
        Try
            plngResult = 1
            If Not InitPort(plngPort) Then Return objBarcodes
            plngResult = 2
            If Opticon.csp2.ReadData(strScans) <= 0 Then Return objBarcodes
            For Each strScan As String In strScans
                objBarcodes.barCodes.Add(ParseScan(strScan))
            Next
            plngResult = 0
        Catch ex As Exception
            mstrError = ex.Message
            plngResult = -1
        End Try
        Return objBarcodes
    End Function

    ''' <summary>
    ''' Test scans, in the reader's form, from TestBarcodes.txt beside the program; no device is
    ''' used. A missing file gives an empty collection.
    ''' </summary>
    Public Function getTestBarcodes() As clsCDRBarcodes
        Dim objBarcodes As New clsCDRBarcodes
        Try
            For Each strScan As String In File.ReadAllLines(Path.Combine(My.Application.Info.DirectoryPath, "TestBarcodes.txt"))
                If strScan.Trim <> "" Then objBarcodes.barCodes.Add(ParseScan(strScan))
            Next
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        Return objBarcodes
    End Function

    Public Function clearDevice(ByVal plngPort As Long) As Long
        Try
            If Not InitPort(plngPort) Then Return 1
            If Opticon.csp2.ClearData() <> 0 Then Return 2
            Return 0
        Catch ex As Exception
            mstrError = ex.Message
            Return -1
        End Try
    End Function

    Public Function TestInitialize(ByVal plngPort As Long) As String
        Try
            If InitPort(plngPort) Then Return "Device initialized at comm port " & plngPort & "."
            Return "Could not initialize the device at comm port " & plngPort & "."
        Catch ex As Exception
            blnValidPort = False
            Return ex.Message
        End Try
    End Function

    Public Function TestDebugMode() As String
        If Opticon.csp2.SetDebugMode(True) = 0 Then Return "Debug mode on."
        Return "Could not set debug mode."
    End Function

    Public Function TestDLLVersion() As String
        Return "DLL version: " & Opticon.csp2.GetDllVersion()
    End Function

    Public Function TestGetTime() As String
        Dim dteTime As Date
        If Opticon.csp2.GetTime(dteTime) = 0 Then Return "Reader time: " & dteTime.ToString
        Return "Could not read the reader's time."
    End Function

    Public Function TestSetTime() As String
        Dim dteTime As New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
        If Opticon.csp2.SetTime(dteTime) = 0 Then Return "Reader time set to " & dteTime.ToString
        Return "Could not set the reader's time."
    End Function
End Module
