' Holds the program-wide shared state and helpers: a settings object and an events object created
' on first read, sentinel values for missing dates, numbers and strings, and the column layouts of
' the data tables. Each layout is a comma-separated list of names, often paired with a list of
' fixed field widths, split into arrays when the module initialises, plus an enum whose values
' index those arrays. The remaining routines convert between 6- or 7-character host date text and
' Date values, expand and zero-suppress UPC codes and append their check digit, and look up a
' barcode among the selected order's lines through the settings object. They also fill a
' scanner-type combo box and sample battery power to switch order auto-save on or off. Most
' routines catch their own exceptions and record the message in a module-level string instead of
' throwing.
Option Explicit On

Imports System.IO

Module modDEPGlobals
    Public Const gintFormMarginX As Integer = 20
    Public Const gintFormMarginY As Integer = 90
    ''' <summary>
    ''' Backing field for objSettings; it is Public, so code that assigns it directly skips the
    ''' LoadAllSettings call made on first access.
    ''' </summary>
    Public gobjSettings As clsDEPSettings    'global settings file
    ''' <summary>
    ''' Backing field for objEvents, created on first read and then kept for the life of the
    ''' process.
    ''' </summary>
    Private gobjEvents As clsCDREvents    'global events file

    ''' <summary>
    ''' Receives error text from the settings load, LoadScanTypesCBO and RecursiveDelete;
    ''' RecursiveDelete also writes a success message here, so a non-empty value does not by itself
    ''' mean failure.
    ''' </summary>
    Private gstrError As String = ""
    ''' <summary>
    ''' Receives exception text from the conversion, barcode, lookup and battery routines;
    ''' FindItemInItemsFile also writes its own not-found message here.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ''' <summary>
    ''' Folder holding the running assembly, resolved once when the module is first touched.
    ''' </summary>
    Public gstrInstallPath As String = AppDomain.CurrentDomain.BaseDirectory
    Public gstrSupportPath As String = "https://support.example/images/Start.pdf"
    Public gstrAppName As String = "DAC Express"
    Public gstrDistributorName As String = "Distributor Name"
    ''' <summary>
    ''' Taken from the assembly's product version through the WinForms Application class.
    ''' </summary>
    Public gstrVersion As String = Windows.Forms.Application.ProductVersion

    ''' <summary>
    ''' Public sentinel date, separate from gdteNull, which the dteNull property and
    ''' FormatDACDateToDate use.
    ''' </summary>
    Public gdateNull As Date = CDate("1/1/2000")
    ''' <summary>
    ''' Default expiry returned by dateToExpire until its setter replaces it.
    ''' </summary>
    Private gdateToExpire As Date = CDate("9/30/2050")
    ''' <summary>
    ''' Sentinels meaning no value, read through strNull, dteNull and dblNull; because the double
    ''' sentinel is -0.01, a real amount of -0.01 cannot be told apart from a missing one.
    ''' </summary>
    Private gstrNull As String = ":NULL:"
    Private gdteNull As Date = CDate("1/1/1900")
    Private gdblNull As Double = -0.01

#Region "Properties"
    ''' <summary>
    ''' Creates and loads the settings on first read; if LoadAllSettings returns False the object is
    ''' still kept and returned, with its error copied to gstrError. Because the field is then
    ''' non-null, the load is not retried.
    ''' </summary>
    Public ReadOnly Property objSettings As clsDEPSettings
        Get
            If gobjSettings Is Nothing Then
                gobjSettings = New clsDEPSettings
                If Not gobjSettings.LoadAllSettings Then
                    gstrError = gobjSettings.strError
                End If
            End If
            Return gobjSettings
        End Get
    End Property

    Public ReadOnly Property objEvents As clsCDREvents
        Get
            If gobjEvents Is Nothing Then
                gobjEvents = New clsCDREvents
            End If
            Return gobjEvents
        End Get
    End Property

    ''' <summary>
    ''' Read/write wrapper over gdateToExpire; a set changes the value for every later reader in the
    ''' process.
    ''' </summary>
    Public Property dateToExpire As Date
        Get
            Return gdateToExpire
        End Get
        Set(ByVal value As Date)
            gdateToExpire = value
        End Set
    End Property
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Event codes spaced in hundreds, from 100 for start to 900 for stop.
    ''' </summary>
    Public Enum genuEventLog
        inteDEStarted = 100
        inteDEUpload = 200
        inteDEDownload = 300
        inteDEWarning = 400
        inteDEError = 500
        inteDEMessage = 600
        inteDEStopped = 900
    End Enum

#End Region

#Region "Data Tables"
#Region "Data Table Columns"

    '####################################################################
    'FDT - Columns in Window
    Public strFDTColumns As String = "Filename,Created,Modified,Lines"
    'Array of above for reference
    Public strFDTColumn() As String = strFDTColumns.Split(CChar(","))
    'Fixed lengths used for fixed length imports
    Public strFDTColumnLengths As String = "10,20,20,11"
    'Array of above for reference
    Public strFDTColumnLength() As String = strFDTColumnLengths.Split(CChar(","))

#End Region
#End Region

    ''' <summary>
    ''' Indexes strFDTColumn and strFDTColumnLength; inteColCount (4) equals the number of names,
    ''' and the four widths add up to 61 characters.
    ''' </summary>
    Public Enum enumFDTColumns
        inteColFilename = 0
        inteColCreated = 1
        inteColModified = 2
        inteColLines = 3
        inteColCount = 4
    End Enum

    'ODTSQL - Columns
    Public strODTSQLColumns As String = "OrderID,EntryDt,EntryTm,Whse,Slsrep,Zeros,CustNum,ShipTo,Message,CreateDt,Route,PONum,Source,status,type,total"
    'Array of above for reference
    Public strODTSQLColumn() As String = strODTSQLColumns.Split(CChar(","))

    'Enumeration
    Public Enum enumODTSQLColumns
        ''' <summary>
        ''' Each value is the position of the same-named entry in strODTSQLColumn, so the enum and
        ''' the comma list must be edited together; inserting a name shifts every later index.
        ''' </summary>
        inteColOrderID = 0
        inteColEntryDt = 1
        inteColEntryTm = 2
        inteColWhse = 3
        inteColSlsrep = 4
        inteColZeros = 5
        inteColCustNum = 6
        inteColShipTo = 7
        inteColMessage = 8
        inteColCreateDt = 9
        inteColRoute = 10
        inteColPONum = 11
        inteColSource = 12
        inteColStatus = 13
        inteColType = 14
        inteColTotal = 15
        ''' <summary>
        ''' Equals the 16 names in strODTSQLColumns; this layout has no width list.
        ''' </summary>
        inteColCount = 16
    End Enum

    'CDTSQL - Matches CDT fields
    Public strCDTSQLColumns As String = "Num,Customer,Address,City,State,Branch,Slsrep,NameNum"
    'Array of above for reference
    Public strCDTSQLColumn() As String = strCDTSQLColumns.Split(CChar(","))

    'Enumeration
    Public Enum enumCDTSQLColumns
        ''' <summary>
        ''' Positions in strCDTSQLColumn; unlike enumCDTColumns, this layout has no fixed widths.
        ''' </summary>
        inteColNum = 0
        inteColCustomer = 1
        inteColAddress = 2
        inteColCity = 3
        inteColState = 4
        inteColBranch = 5
        inteColSlsrep = 6
        inteColNameNum = 7
        inteColCount = 8
    End Enum

    'CDT - Columns
    Public strCDTColumns As String = "Topic,CustNo,Customer,Address,City,St,Branch,SRNo"
    'Array of above for reference
    Public strCDTColumn() As String = strCDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strCDTColumnLengths As String = "2,6,35,30,30,2,6,6"
    'Array of above for reference
    Public strCDTColumnLength() As String = strCDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumCDTColumns
        ''' <summary>
        ''' Positions in both strCDTColumn and strCDTColumnLength; the eight widths add up to a
        ''' 117-character record, and inteColAddr1 indexes the column named Address.
        ''' </summary>
        inteColTopic = 0
        inteColCustNum = 1
        inteColCustomer = 2
        inteColAddr1 = 3
        inteColCity = 4
        inteColState = 5
        inteColBranch = 6
        inteColSRNo = 7
        inteColCount = 8
    End Enum

    'IDT columns
    Public strIDTColumns As String = "Topic,WhseCd,ItemNum,ItemDesc,UM1,UM2,UM3,UM4,U1ss,U2ss,U3ss,U4ss,QM1,QM2,QM3,QM4,UPC1,UPC2,UPC3,UPC4,RtlPakDesc,GauranteedRet,SubItem,QOH1,QOH2,QOH3,QOH4,ItemStatus,StdSell,QOHSSU,CatNo,SCNo,PCNo,Brand,PHNo"
    'Array of above for reference
    Public strIDTColumn() As String = strIDTColumns.Split(CChar(","))

    'Fixed Lengths
    Public strIDTColumnLengths As String = "2,6,6,35,3,3,3,3,1,1,1,1,5,5,5,5,15,15,15,15,10,1,6,7,7,7,7,1,1,8,2,5,5,10,4"
    'Array of above for reference
    Public strIDTColumnLength() As String = strIDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumIDTColumns
        ''' <summary>
        ''' Each value indexes both strIDTColumn and strIDTColumnLength, which have 35 entries each;
        ''' the widths add up to 226 characters. Some enum names differ from their column names
        ''' (inteColItem sits at ItemNum), so match by position.
        ''' </summary>
        inteColTopic = 0
        inteColWhseCd = 1
        inteColItem = 2
        inteColItemDesc = 3
        inteColUM1 = 4
        inteColUM2 = 5
        inteColUM3 = 6
        inteColUM4 = 7
        inteColU1ss = 8
        inteColU2ss = 9
        inteColU3ss = 10
        inteColU4ss = 11
        inteColQM1 = 12
        inteColQM2 = 13
        inteColQM3 = 14
        inteColQM4 = 15
        inteColUPC1 = 16
        inteColUPC2 = 17
        inteColUPC3 = 18
        inteColUPC4 = 19
        inteColRtlPakDesc = 20
        inteColGuaranteedReturn = 21
        inteColSubItem = 22
        inteColQOH1 = 23
        inteColQOH2 = 24
        inteColQOH3 = 25
        inteColQOH4 = 26
        inteColItemStatus = 27
        inteColStdSell = 28
        inteColQOHSSU = 29
        inteColCatNo = 30
        inteColSCNo = 31
        inteColPCNo = 32
        inteColBrand = 33
        inteColPHNo = 34
        inteColCount = 35
    End Enum

    'Class File Columns
    Public strClassDTColumns As String = "Type,Num,Name"
    'Array of above for reference
    Public strClassDTColumn() As String = strClassDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strClassDTColumnLengths As String = "2,6,35"
    'Array of above for reference
    Public strClassDTColumnLength() As String = strClassDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumClassDTColumns
        ''' <summary>
        ''' Positions in the class layout; widths 2, 6 and 35 give a 43-character record.
        ''' </summary>
        inteColType = 0
        inteColNum = 1
        inteColName = 2
        inteColCount = 3
    End Enum

    'CatDT Columns
    Public strCatDTColumns As String = "Junk1,Topic,Junk2,CatNo,Category,Display"
    'Array of above for reference
    Public strCatDTColumn() As String = strCatDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strCatDTColumnLengths As String = "48,2,18,2,35,0"
    'Array of above for reference
    Public strCatDTColumnLength() As String = strCatDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumCatDTColumns
        ''' <summary>
        ''' Junk1 and Junk2 take 48 and 18 characters around the 2-character Topic, so the category
        ''' number starts after 68 characters; the record totals 105.
        ''' </summary>
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColCatNo = 3
        inteColCategory = 4
        ''' <summary>
        ''' Display has width 0, so it consumes no characters of the record.
        ''' </summary>
        inteColDisplay = 5
        inteColCount = 6
    End Enum

    'SalesClass DT Columns
    Public strSCDTColumns As String = "Junk1,Topic,Junk2,SCNo,SalesClass,Display"
    'Array of above for reference
    Public strSCDTColumn() As String = strSCDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strSCDTColumnLengths As String = "48,2,18,5,35,0"
    'Array of above for reference
    Public strSCDTColumnLength() As String = strSCDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumSCDTColumns
        ''' <summary>
        ''' Same shape as the category layout but with a 5-character SCNo, giving 108 characters.
        ''' </summary>
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColSCNo = 3
        inteColSalesClass = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum

    'ProductClass DT Columns
    Public strPCDTColumns As String = "Junk1,Topic,Junk2,PCNo,ProductClass,Display"
    'Array of above for reference
    Public strPCDTColumn() As String = strPCDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strPCDTColumnLengths As String = "48,2,18,5,35,0"
    'Array of above for reference
    Public strPCDTColumnLength() As String = strPCDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumPCDTColumns
        ''' <summary>
        ''' Same widths as the sales-class layout: 108 characters, with PCNo at offset 68.
        ''' </summary>
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColPCNo = 3
        inteColProductClass = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum

    'Brand DT Columns
    Public strBrandDTColumns As String = "Junk1,Topic,Junk2,Brand,BrandDesc,Display"
    'Array of above for reference
    Public strBrandDTColumn() As String = strBrandDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strBrandDTColumnLengths As String = "48,2,18,10,26,0"
    'Array of above for reference
    Public strBrandDTColumnLength() As String = strBrandDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumBrandDTColumns
        ''' <summary>
        ''' Brand takes 10 characters and its description 26, so this record is 104 characters after
        ''' the same 68-character lead-in.
        ''' </summary>
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColBrand = 3
        inteColBrandDesc = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum

    'Product Heading Desc Columns
    Public strPHDTColumns As String = "Junk1,Topic,Junk2,PHNo,ProductHeading,Display"
    'Array of above for reference
    Public strPHDTColumn() As String = strPHDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strPHDTColumnLengths As String = "48,2,18,4,35,0"
    'Array of above for reference
    Public strPHDTColumnLength() As String = strPHDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumPHDTColumns
        ''' <summary>
        ''' The heading number is 4 characters wide; the record totals 107.
        ''' </summary>
        inteColJunk1 = 0
        inteColTopic = 1
        inteColJunk2 = 2
        inteColPHNo = 3
        inteColProductHeading = 4
        inteColDisplay = 5
        inteColCount = 6
    End Enum

    'SDT
    Public strSDTColumns As String = "UPC,ItemNo,Unit,EffDt,SeqNo,Status"
    'Array of above for reference
    Public strSDTColumn() As String = strSDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strSDTColumnLengths As String = "15,6,1,8,3,1"
    'Array of above for reference
    Public strSDTColumnLength() As String = strSDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumSDTColumns
        ''' <summary>
        ''' Widths 15, 6, 1, 8, 3 and 1 give a 34-character record; inteColItemNum indexes the
        ''' column named ItemNo.
        ''' </summary>
        inteColUPC = 0
        inteColItemNum = 1
        inteColUnit = 2
        inteColEffDt = 3 '8
        inteColSeqNo = 4 '3
        inteColStatus = 5 '1
        inteColCount = 6
    End Enum
    ''' <summary>
    ''' Eight names whose widths add up to 63: 6 for CustNo, 6 for ItemNo, 1 for SSU and 10 for each
    ''' of the five price fields.
    ''' </summary>
    Public strPDTColumns As String = "CustNo,ItemNo,SSU,U1Price,U2Price,U3Price,U4Price,U1Retail"
    'Array of above for reference
    Public strPDTColumn() As String = strPDTColumns.Split(CChar(","))
    'Fixed Lengths
    Public strPDTColumnLengths As String = "6,6,1,10,10,10,10,10"
    'Array of above for reference
    Public strPDTColumnLength() As String = strPDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumPDTColumns
        inteColCustNo = 0
        inteColItemNo = 1
        inteColSSUnit = 2
        inteColU1Price = 3
        inteColU2Price = 4
        inteColU3Price = 5
        inteColU4Price = 6
        inteColU1Retail = 7
        inteColCount = 8
    End Enum

    'BoP headers
    Public strBDTColumns As String = "Topic,ItemNum,RtlPakDesc,Price"
    'Array of above for reference
    Public strBDTColumn() As String = strBDTColumns.Split(CChar(","))

    'Fixed Lengths
    Public strBDTColumnLengths As String = "1,6,10,8"
    'Array of above for reference
    Public strBDTColumnLength() As String = strBDTColumnLengths.Split(CChar(","))

    'Enumeration
    Public Enum enumBDTColumns
        ''' <summary>
        ''' Widths 1, 6, 10 and 8 give a 25-character record; Topic is 1 character wide here,
        ''' against 2 in the CDT and IDT layouts.
        ''' </summary>
        inteColTopic = 0
        inteColItem = 1
        inteColRtlPakDesc = 2
        inteColPrice = 3
        inteColCount = 4
    End Enum

    '#######################################################################################################

    Private Enum enumScanType
        ''' <summary>
        ''' Scan-source kinds whose order must match the names in mstrScanTypes, since
        ''' LoadScanTypesCBO takes for each value the name at the same index.
        ''' </summary>
        inteOpticon2001 = 0
        inteTextFile = 1
        inteCSVFile = 2
        inteCS1504 = 3
        inteSELTAVOTextFile = 4
        inteTelxon = 5
        inteOPL9728 = 6
        inteCS3070 = 7
        inteBTScanner = 8
        ''' <summary>
        ''' Loop bound for LoadScanTypesCBO; it must not exceed the 9 names, or the split lookup
        ''' raises IndexOutOfRangeException.
        ''' </summary>
        inteCount = 9
    End Enum
    ''' <summary>
    ''' Only the text TRUE, in any letter case, yields True; "1", "yes" or text with surrounding
    ''' spaces yield False. A Nothing argument throws on ToUpper, which is caught and also gives
    ''' False, with mstrError set.
    ''' </summary>
    Public Function ConvertBoolean(ByVal pstr As String) As Boolean
        Try
            If pstr.ToUpper = "TRUE" Then
                Return True
            End If

            Return False
        Catch ex As Exception
            mstrError = ex.Message
            ConvertBoolean = False
        End Try
    End Function

#Region "Form Level Constants and Variables"
    ''' <summary>
    ''' Display names for enumScanType in the same order; the list is split on commas, so no name
    ''' may contain one.
    ''' </summary>
    Private mstrScanTypes As String = "Opticon USB,Text File,CSV File,Symbol CS1504,SELTAVO Text File,Telxon,Opticon OPL9728,Motorola CS3070,BlueTooth Scanner"
    ''' <summary>
    ''' Starts True and is cleared by LoadScanTypesCBO after a successful fill.
    ''' </summary>
    Private gblnOrderTypesChanged As Boolean = True
#End Region

    Public ReadOnly Property dteNull As Date
        Get
            Return gdteNull
        End Get
    End Property

    Public ReadOnly Property dblNull As Double
        Get
            Return gdblNull
        End Get
    End Property

    Public ReadOnly Property strNull As String
        Get
            Return gstrNull
        End Get
    End Property

    ''' <summary>
    ''' Fills the combo box with one entry per enumScanType value, taking the name at the same
    ''' index, then selects the first entry. An exception leaves the box partly filled, returns
    ''' False and puts the message in gstrError.
    ''' </summary>
    Public Function LoadScanTypesCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            pcbo.Items.Clear()
            For ndx = 0 To enumScanType.inteCount - 1
                ' The list is split again on every pass; only the element at ndx is used.
                pcbo.Items.Add(mstrScanTypes.Split(CChar(","))(ndx))
            Next

            pcbo.SelectedIndex = 0
            gblnOrderTypesChanged = False
            Return True
        Catch ex As Exception
            gstrError = ex.Message
            Return False
        End Try
    End Function

    'Formats for proper display on SELTAVO phone screen
    Public Function FormatCDRNumber(ByVal pstr As String, ByVal pintDec As Integer, ByVal pblnZeroFill As Boolean) As String
        Try
            ' Val reads the leading numeric part of the text and the 0.00 format rounds it to two
            ' decimals: "12.5kg" gives 12.50 and "" gives 0.00. The decimal separator follows the
            ' current culture.
            FormatCDRNumber = String.Format("{0:0.00}", Val(pstr))
        Catch ex As Exception
            Return pstr
        End Try
    End Function

    ''' <summary>
    ''' Parses host date text. Under six characters returns dteNull; exactly six is read as YYMMDD;
    ''' seven or more skips the first character and reads YYMMDD from characters 2 to 7, the form
    ''' FormatDateToDACDate writes. Text that CDate cannot parse also returns dteNull, since
    ''' tdatTemp starts there.
    ''' </summary>
    Public Function FormatDACDateToDate(ByVal pstrDate As String) As Date
        Dim tdatTemp As Date = gdteNull
        Try
            If pstrDate.Length < 6 Then Return gdteNull
            'If SELTAVO phone only stores YYMMDD (6 chars) on the host
            If pstrDate.Length < 7 Then
                ' Reorders YYMMDD into MM/DD/YY (characters 3-4, then 5-6, then 1-2) for CDate,
                ' which reads it with the current culture's date order.
                tdatTemp = (CDate(Mid(pstrDate, 3, 2) & "/" & Mid(pstrDate, 5, 2) & "/" & Mid(pstrDate, 1, 2)))
                Return tdatTemp
            End If
            ' Same reordering shifted one place right, so the leading character (the 1 that
            ' FormatDateToDACDate writes) is ignored.
            tdatTemp = (CDate(Mid(pstrDate, 4, 2) & "/" & Mid(pstrDate, 6, 2) & "/" & Mid(pstrDate, 2, 2)))
            Return tdatTemp
        Catch ex As Exception
            Return tdatTemp
        End Try
    End Function

    ''' <summary>
    ''' Writes a 1, then the last two year digits, then the month and day each zero-padded to two
    ''' digits, 7 characters in all; month 3 and day 5, for example, become 0305 after the year
    ''' digits. FormatDACDateToDate reads this form back.
    ''' </summary>
    Public Function FormatDateToDACDate(ByVal pDate As Date) As String
        Dim tstrDate As String = ""
        Try
            tstrDate = "1"
            ' Taking Mid from position 3 assumes a four-digit year string.
            tstrDate &= Mid(Year(pDate).ToString, 3, 2)
            If Month(pDate) > 9 Then
                tstrDate &= Month(pDate).ToString
            Else
                tstrDate &= "0" & Month(pDate).ToString
            End If

            If DatePart(DateInterval.Day, pDate) > 9 Then
                tstrDate &= DatePart(DateInterval.Day, pDate).ToString
            Else
                tstrDate &= "0" & DatePart(DateInterval.Day, pDate).ToString
            End If

            Return tstrDate
        Catch ex As Exception
            Return tstrDate
        End Try
    End Function

    ''' <summary>
    ''' Deletes the files in pstrDirectory whose names match the pstrBegins pattern ("*" matches
    ''' all); GetFiles with a pattern searches only that folder, not its subfolders. A missing
    ''' folder raises DirectoryNotFoundException inside the Try, giving False with that message in
    ''' gstrError.
    ''' </summary>
    Public Function RecursiveDelete(ByVal pstrDirectory As String, Optional ByVal pstrBegins As String = "*") As Boolean
        Dim tblnSuccess As Boolean = False
        Try
            If Not Directory.Exists(pstrDirectory) Then
                tblnSuccess = False
                Throw New DirectoryNotFoundException(pstrDirectory & " cannot be found! Please retry your request")
            End If

            Dim tstrFiles() As String = Directory.GetFiles(pstrDirectory, pstrBegins)
            For Each File In tstrFiles
                ' Each delete has its own Try, so a file that cannot be removed is skipped and the
                ' loop carries on; a True result means the folder was listed, not that every file
                ' is gone.
                Try
                    'attempt to delete the file
                    System.IO.File.Delete(File)
                Catch ex As Exception
                    'Nothing to do
                End Try
            Next
            tblnSuccess = True
            gstrError = "All files deleted successfully!"
        Catch ex As Exception
            tblnSuccess = False
            gstrError = ex.Message
        End Try

        RecursiveDelete = tblnSuccess
    End Function

    ''' <summary>
    ''' Returns a fixed test barcode string for IDs 1 to 14; ID 8 and any value outside 1 to 14
    ''' return an empty string.
    ''' </summary>
    Public Function getTestBarcodeSELTAVO(ByVal pintTestID As Integer) As String
        Try
            Select Case pintTestID
                Case 1
                    Return "99900000343821"
                Case 2
                    Return "9900000343821"
                Case 3
                    Return "900001001119"
                Case 4
                    Return "000003438219"
                Case 5
                    Return "012546620635"
                Case 6
                    Return "00001001119"
                Case 7
                    Return "00141307"
                Case 8
                    Return ""
                Case 9
                    Return "????????"
                Case 10
                    Return "????????"
                Case 11
                    Return "90014139"
                Case 12
                    Return "00141307"
                Case 13
                    Return "001413"
                Case 14
                    Return "??????"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            Return mstrError
        End Try
    End Function
    ''' <summary>
    ''' Same lookup shape with a different set of fixed strings for IDs 1 to 14; any other ID
    ''' returns an empty string.
    ''' </summary>
    Public Function getTestBarcodeSHE(ByVal pintTestID As Integer) As String
        Try
            Select Case pintTestID
                Case 1
                    Return "000001"
                Case 2
                    Return "000000004152"
                Case 3   'invalid vendor code
                    Return "204023"
                Case 4
                    Return "00000109"

                Case 5
                    Return "02040238"
                Case 6
                    Return "92040239"
                Case 7
                    Return "00000199"
                Case 8
                    Return "03000000009"
                Case 9
                    Return "02040005168"
                Case 10
                    Return "903000000009"
                Case 11
                    Return "043650530059"
                Case 12
                    Return "008346238491"
                Case 13
                    Return "9904365053005"
                Case 14
                    Return "99904365053005"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            Return mstrError
        End Try
    End Function

    ''' <summary>
    ''' Expands a six-character zero-suppressed code into 11 characters with no check digit;
    ''' CalculateCheckDigit makes it 12. The rules are tried in order and the first match wins, so
    ''' reordering them changes results. Example: 123455 has a nonzero fifth digit and a last digit
    ''' above 4, so it becomes 0 + 12345 + 0000 + 5 = 01234500005.
    ''' </summary>
    Public Function ExpandUPC(ByVal pstrZeroSupUPC As String) As String
        If Len(pstrZeroSupUPC) <> 6 Then Return "" 'Cannot expand as it is not 6 digits!
        'ZERO STORES FIRST FIVE DIGITS WHEN 01-06= 61234 000005
        If Mid(pstrZeroSupUPC, 5, 1) <> "0" And Mid(pstrZeroSupUPC, 6, 1) > "4" Then
            Return "0" & Mid(pstrZeroSupUPC, 1, 5) & "0000" & Mid(pstrZeroSupUPC, 6, 1)
        End If
        'ZRRRR0
        If Mid(pstrZeroSupUPC, 4, 1) <> "0" And Mid(pstrZeroSupUPC, 6, 1) = "4" Then
            ' For 123454: 0 + 1234 + 00000 + 5 = 01234000005; the final 4 only marks the form and
            ' is dropped.
            Return "0" & Mid(pstrZeroSupUPC, 1, 4) & "00000" & Mid(pstrZeroSupUPC, 5, 1)
        End If
        'FIRST THREE DIGITS & Last DIgit are the same = 123453
        If Mid(pstrZeroSupUPC, 3, 1) >= "3" And Mid(pstrZeroSupUPC, 3, 1) <= "9" And Mid(pstrZeroSupUPC, 6, 1) = "3" Then
            ' For 123453: 0 + 123 + 00000 + 45 = 01230000045.
            Return "0" & Mid(pstrZeroSupUPC, 1, 3) & "00000" & Mid(pstrZeroSupUPC, 4, 2)
        End If
        '01234x where x=digits 0-2
        If Mid(pstrZeroSupUPC, 6, 1) >= "0" And Mid(pstrZeroSupUPC, 6, 1) <= "2" Then
            ' The last digit moves into the manufacturer part: 123450 gives 0 + 12 + 0 + 0000 +
            ' 345 = 01200000345.
            Return "0" & Mid(pstrZeroSupUPC, 1, 2) & Mid(pstrZeroSupUPC, 6, 1) & "0000" & Mid(pstrZeroSupUPC, 3, 3)
        End If

        'ZERO STORES FIRST FIVE DIGITS WHEN 7-1234=071234 000005
        If Mid(pstrZeroSupUPC, 1, 1) = "0" And Mid(pstrZeroSupUPC, 2, 1) >= "1" And Mid(pstrZeroSupUPC, 2, 1) <= "7" Then
            ' Reached only when the earlier rules fail, for example 012305 (fifth digit 0, last
            ' digit 5), which gives 00123000005.
            Return "0" & Mid(pstrZeroSupUPC, 1, 5) & "0000" & Mid(pstrZeroSupUPC, 6, 1)
        End If
        Return "" 'Cannot figure out!!
    End Function

    ''' <summary>
    ''' Reverse of ExpandUPC. A 10-character input gets a leading 0 and a 12-character one loses its
    ''' last (check) character, so the rules always see 11 characters; other lengths return an empty
    ''' string. Rules run in order and the first match wins: 01234500005 fails the first four and
    ''' the fifth returns 12345 + 5 = 123455, which ExpandUPC turns back into the same 11
    ''' characters.
    ''' </summary>
    Public Function ZeroSuppressUPC(ByVal pstrFullUPC As String) As String 'accepts full UPC with or without check digit
        If Len(pstrFullUPC) < 10 Or Len(pstrFullUPC) > 12 Then Return "" 'Cannot suppress small UPC's
        If Len(pstrFullUPC) = 10 Then
            pstrFullUPC = "0" & pstrFullUPC
        ElseIf Len(pstrFullUPC) = 12 Then
            pstrFullUPC = Left(pstrFullUPC, 11)
        End If

        'following cases verified against a catalog and a UPC code reference
        '7-1234=071234 000005
        If Mid(pstrFullUPC, 2, 1) = "0" And Val(Mid(pstrFullUPC, 3, 4)) >= 1000 And Val(Mid(pstrFullUPC, 3, 4)) <= 7999 And Val(Mid(pstrFullUPC, 7, 4)) = 0 And Mid(pstrFullUPC, 11, 1) > "4" Then
            ' Example: 00123400005 has 0 second, 1234 in range, 0000 after it and a last digit of
            ' 5, giving 01234 + 5 = 012345.
            Return Mid(pstrFullUPC, 2, 5) & Mid(pstrFullUPC, 11, 1)
        End If
        'ZRRRR0
        If Mid(pstrFullUPC, 4, 1) >= "0" And Mid(pstrFullUPC, 4, 1) <= "2" And Val(Mid(pstrFullUPC, 5, 4)) = 0 Then
            ' Example: 01200000345 gives 12 + 345 + 0 = 123450, the last character carrying the
            ' third manufacturer digit.
            Return Mid(pstrFullUPC, 2, 2) & Mid(pstrFullUPC, 9, 3) & Mid(pstrFullUPC, 4, 1)
        End If
        'FIRST THREE DIGITS & Last DIgit are the same = 123453
        If Mid(pstrFullUPC, 4, 1) >= "3" And Mid(pstrFullUPC, 4, 1) <= "9" And Val(Mid(pstrFullUPC, 5, 5)) = 0 Then
            ' Example: 01230000045 gives 123 + 45 + 3 = 123453.
            Return Mid(pstrFullUPC, 2, 3) & Mid(pstrFullUPC, 10, 2) & "3"
        End If
        'ZRRRR0
        If Mid(pstrFullUPC, 5, 1) <> "0" And Val(Mid(pstrFullUPC, 6, 5)) = 0 Then
            ' Example: 01234000005 gives 1234 + 5 + 4 = 123454.
            Return Mid(pstrFullUPC, 2, 4) & Mid(pstrFullUPC, 11, 1) & "4"
        End If
        'ZERO STORES FIRST FIVE DIGITS WHEN 01-06= 61234 000005
        If Mid(pstrFullUPC, 6, 1) <> "0" And Val(Mid(pstrFullUPC, 7, 4)) = 0 And Mid(pstrFullUPC, 11, 1) > "4" Then
            Return Mid(pstrFullUPC, 2, 5) & Mid(pstrFullUPC, 11, 1)
        End If
        Return "" 'Cannot suppress this UPC
    End Function

    ''' <summary>
    ''' Appends a modulo-10 check digit, with characters at odd positions from the left weighted 3
    ''' and the rest 1, as for an 11-digit UPC body. For 01234500005 the odd positions sum to 11,
    ''' times 3 is 33, and adding the even sum of 9 gives 42; the remainder 2 becomes 10 - 2 = 8, so
    ''' the result is 012345000058. An empty input returns "0".
    ''' </summary>
    Public Function CalculateCheckDigit(ByVal pstrBarcode As String) As String
        Try
            Dim tintOdd As Integer
            Dim tintEven As Integer
            Dim ndx As Integer
            Dim tblnOdd As Boolean = True
            Dim tfltTemp As Single

            tintOdd = 0
            tintEven = 0
            ndx = 0
            For Each tchrDigit As Char In pstrBarcode
                If tblnOdd Then
                    'Add to the odd sums
                    tintOdd += Val(tchrDigit)
                    'multiply times three
                    ndx += Val(tchrDigit) * 3
                Else
                    tintEven += Val(tchrDigit)
                    ndx += Val(tchrDigit)
                End If
                tblnOdd = Not (tblnOdd)
            Next
            tintOdd = tintOdd * 3
            ndx = tintOdd + tintEven
            ' The remainder comes from a Single division; CInt absorbs the small float error,
            ' since 4.2 - 4 comes out slightly above 0.2 and still yields 2.
            tfltTemp = ndx / 10
            ndx = CInt((tfltTemp - Int(tfltTemp)) * 10)
            ' A remainder of 0 keeps check digit 0 instead of producing 10.
            If ndx <> 0 Then ndx = 10 - ndx

            Return pstrBarcode & ndx.ToString
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Looks up the barcode with unit "0"; on success tobjLine holds the found order line, and on
    ''' failure the blank line that FindItemInItemsFile created.
    ''' </summary>
    Public Function FindViaDACLogicITM(ByVal tstrBarcode As String, ByRef tobjLine As clsSQLOrderLine) As Boolean
        Try
            If FindItemInItemsFile(tstrBarcode, "0", tobjLine) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Searches the current order's lines for the barcode and unit in one warehouse: the selected
    ''' warehouse index when the settings allow several warehouses, otherwise index 0. Reading
    ''' objSettings here loads the settings on first use.
    ''' </summary>
    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjLine As clsSQLOrderLine) As Boolean
        Try
            Dim tstrBarcode = pstrBarcode
            Dim tobjItem As New clsDEPItem
            Dim tblnFound As Boolean = False
            ' Reset first, so the caller never keeps a line from an earlier call when nothing is
            ' found.
            pobjLine = New clsSQLOrderLine
            If objSettings.blnMultipleWarehouse Then
                If objSettings.objSelOrder.ObjLines.FindWhseItem(objSettings.strWarehouse(objSettings.inteSelWhse), tstrBarcode, pstrUnit) Then
                    ' The result is whatever FindWhseItem left as the selected line, so this must
                    ' follow a successful FindWhseItem call.
                    pobjLine = objSettings.objSelOrder.ObjLines.objSelLine
                    tblnFound = True
                End If
            Else
                If objSettings.objSelOrder.ObjLines.FindWhseItem(objSettings.strWarehouse(0), tstrBarcode, pstrUnit) Then
                    pobjLine = objSettings.objSelOrder.ObjLines.objSelLine
                    tblnFound = True
                End If
            End If
            If tblnFound Then
                Return True
            Else
                mstrError = "Item not in items file"
                Return False
            End If
        Catch ex As Exception
            ' An exception, for example when objSelOrder is Nothing, also returns False, with the
            ' message in mstrError.
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the system power status, scales BatteryLifePercent from a 0-1 fraction to 0-100, turns
    ''' blnAutoSaveOrders on at 20 or below and off above that, and rebuilds strBatteryMessage; 0.15
    ''' becomes 15 and switches auto-save on. Returns the percentage as a boxed Single, or -1 if
    ''' reading fails, so callers must convert the Object before comparing.
    ''' </summary>
    Public Function CheckBatteryPercent() As Object
        Dim powerStat As System.Windows.Forms.PowerStatus
        Dim tsngBatteryLifePercent As Single = 0
        Try
            powerStat = SystemInformation.PowerStatus
            ' Cleared first because the lines below append to it.
            strBatteryMessage = ""
            tsngBatteryLifePercent = powerStat.BatteryLifePercent
            tsngBatteryLifePercent = tsngBatteryLifePercent * 100
            If tsngBatteryLifePercent <= 20 Then
                blnAutoSaveOrders = True    ' turn on autosave to try to prevent data loss
            Else
                blnAutoSaveOrders = False
            End If
            ' Enum values are written as their numeric codes, not their names.
            strBatteryMessage &= "Power Line Status: " & CStr(CInt(powerStat.PowerLineStatus)) & vbNewLine
            strBatteryMessage &= "Battery Life Percent: " & tsngBatteryLifePercent & vbNewLine
            strBatteryMessage &= "Battery Charge Status: " & CStr(CInt(powerStat.BatteryChargeStatus)) & vbNewLine
            ' BatteryLifeRemaining is a count of seconds.
            strBatteryMessage &= "Battery life remaining: " & CStr(powerStat.BatteryLifeRemaining) & vbNewLine
            strBatteryMessage &= "Auto Save Mode: " & CStr(blnAutoSaveOrders) & vbNewLine
            Return tsngBatteryLifePercent
        Catch ex As Exception
            mstrError = ex.Message
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Diagnostic text built by CheckBatteryPercent; it holds only the lines from the latest call.
    ''' </summary>
    Public strBatteryMessage As String = ""
    ''' <summary>
    ''' Set only by CheckBatteryPercent in this module, and False until that runs.
    ''' </summary>
    Public blnAutoSaveOrders As Boolean = False    ' used to autosave orders when battery dies
End Module
