
''' <summary>
''' Builds a PDF sheet of retail labels from data held by a label-versions object, saves it and
''' opens it in the system's default PDF viewer. The Fill methods bind combo boxes for label
''' versions, customers and customer sales orders through that same object. The Int and Bln
''' properties hold the options that control the output. ExportToPDF lays the retail data rows out
''' across the sheet's columns and rows, and for each label it draws every field row of the chosen
''' version through PrintLabelData. Before ExportToPDF runs, mobjLabelVersions must already hold the
''' label sheet, the retail data and the version field data, because it reads them straight from the
''' field.
''' </summary>
Public Class ClsPDFRetailLabels
    Inherits ClsPDFSharp
    Private mstrDialog As String = "clsPDFRetailLabels"
    ''' <summary>
    ''' Field initializers run in declaration order, so this path is read from settings before
    ''' mstrPDFFileName below is built from it.
    ''' </summary>
    Private mstrDefaultPath As String = objSettings.strRetailLabelsPath
    Private mobjLabelVersions As ClsCDRLabelVersions
    ''' <summary>
    ''' Label type code passed to LoadLabelVersionsFromDB so that only versions of this type are
    ''' listed.
    ''' </summary>
    Private mstrType As String = "RSL"
    Private mdtCustomers As DataTable
    Private mstrDefaultCustNum As String = ""
    Private mdtCustSOs As DataTable
    Private mstrDefaultSO As String = ""
    ''' <summary>
    ''' Gives a name such as &lt;RetailLabelsPath&gt;\clsPDFRetailLabels.pdf. ExportToPDF may switch
    ''' it to the name ending in 2.pdf, and that change stays in place for later exports from the
    ''' same instance.
    ''' </summary>
    Private mstrPDFFileName As String = mstrDefaultPath & "\" & mstrDialog & ".pdf"
    Private mstrPrevBatch As String = ""
    Private mblnPDFView8511 As Boolean = True
    Private mblnPrintHeader As Boolean = True
    Private mblnExcludeLogo As Boolean = False
    Private mblnExcludeRetail As Boolean = False
    ''' <summary>
    ''' Only 1 (always blank) and 2 (blank when the price is zero) change what DisplayRetailPrice
    ''' returns; any other value prints the formatted price.
    ''' </summary>
    Private mintDisplayRetailIndex As Integer = 0
    ''' <summary>
    ''' Unit selector passed to DetermineRetailUPCNumber: 0 is the standard selling unit and 1 to 4
    ''' are the numbered units, in the same order as the list FillUPCUnitCBO builds.
    ''' </summary>
    Private mintUPCUnitIndex As Integer = 0
    ''' <summary>
    ''' Pixels added to the left margin of each label column when the value is positive; zero or a
    ''' negative value leaves the sheet's own margin.
    ''' </summary>
    Private mintPrinterOffset As Integer = 0

    ''' <summary>
    ''' Creates the output folder when it is absent. If creation throws, for example on a bad path
    ''' or missing rights, the method logs the message and returns False.
    ''' </summary>
    Public Function InitFolderStructure() As Boolean
        Try
            If System.IO.Directory.Exists(mstrDefaultPath) = False Then
                System.IO.Directory.CreateDirectory(mstrDefaultPath)
                AddToLog("Created directory: " & mstrDefaultPath)
            End If
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Creates the label-versions object on first read, so this getter never returns Nothing; the
    ''' Fill methods run the same check on the field itself.
    ''' </summary>
    Public Property ObjLabelVersions As ClsCDRLabelVersions
        Get
            If mobjLabelVersions Is Nothing Then mobjLabelVersions = New ClsCDRLabelVersions
            Return mobjLabelVersions
        End Get
        Set(ByVal value As ClsCDRLabelVersions)
            mobjLabelVersions = value
        End Set
    End Property

    ''' <summary>
    ''' Loads versions of type mstrType and binds them with IDName as both display and value, so
    ''' SelectedValue equals the shown text. The count is logged even when the load reports failure,
    ''' and any exception is logged and returns False.
    ''' </summary>
    Public Function FillLabelVersionsCBO(ByRef pcbx As ComboBox) As Boolean
        Try
            StrMessage = "Loading Label Versions..."
            If mobjLabelVersions Is Nothing Then mobjLabelVersions = New ClsCDRLabelVersions
            If mobjLabelVersions.LoadLabelVersionsFromDB(mstrType) Then
                pcbx.DataSource = mobjLabelVersions.DtLabelVersions
                pcbx.DisplayMember = "IDName"
                pcbx.ValueMember = "IDName"
            End If
            StrMessage = mobjLabelVersions.DtLabelVersions.Rows.Count & " found."
            AddToLog(StrMessage)
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog("***Error: FillLabelVersionsCBO-" & StrError)
            Return False
        End Try

    End Function

    Public Property DtCustomers As DataTable
        Get
            ' Creates an empty table on first read, so IntCustomerCount and the loader always get
            ' a table.
            If mdtCustomers Is Nothing Then mdtCustomers = New DataTable
            Return mdtCustomers
        End Get
        Set(ByVal value As DataTable)
            mdtCustomers = value
        End Set
    End Property

    Public ReadOnly Property IntCustomerCount As Integer
        Get
            Return DtCustomers.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Passes DtCustomers and the sort flag to the loader and binds the table on success. The
    ''' logged count reflects whatever rows the table holds afterwards.
    ''' </summary>
    Public Function FillCustomersCBO(ByRef pcbx As ComboBox, pblnSortByNum As Boolean) As Boolean
        Try
            StrMessage = "Loading customers..."
            If mobjLabelVersions Is Nothing Then mobjLabelVersions = New ClsCDRLabelVersions
            If mobjLabelVersions.LoadCustomersDTFromDB(DtCustomers, pblnSortByNum) Then
                pcbx.DataSource = DtCustomers
                pcbx.DisplayMember = "IDName"
                pcbx.ValueMember = "IDName"
            End If
            StrMessage = IntCustomerCount & " found."
            AddToLog(StrMessage)
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog("***Error: FillCustomersCBO-" & StrError)
            Return False
        End Try
    End Function

    Public Property DtCustSOs As DataTable
        Get
            If mdtCustSOs Is Nothing Then mdtCustSOs = New DataTable
            Return mdtCustSOs
        End Get
        Set(ByVal value As DataTable)
            mdtCustSOs = value
        End Set
    End Property

    Public ReadOnly Property IntCustSOCount As Integer
        Get
            Return DtCustSOs.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Loads the sales orders for the given customer number and binds them, with OrderID as both
    ''' display and value.
    ''' </summary>
    Public Function FillCustSOsCBO(ByRef pcbx As ComboBox, pstrCustNum As String) As Boolean
        Try
            StrMessage = "Loading customer sales orders..."
            If mobjLabelVersions Is Nothing Then mobjLabelVersions = New ClsCDRLabelVersions
            If mobjLabelVersions.LoadCustSOsDTFromDB(DtCustSOs, pstrCustNum) Then
                pcbx.DataSource = DtCustSOs
                pcbx.DisplayMember = "OrderID"
                pcbx.ValueMember = "OrderID"
            End If
            StrMessage = IntCustSOCount & " found."
            AddToLog(StrMessage)
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog("***Error: FillCustSOsCBO-" & StrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The order of these items matters, because their indexes 0 to 4 match the unit numbers that
    ''' PrintLabelData passes to DetermineRetailUPCNumber and DetermineUPC.
    ''' </summary>
    Public Function FillUPCUnitCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            StrMessage = "Loading UPC Unit..."
            pcbo.Items.Clear()
            pcbo.Items.Add("Standard Selling Unit")
            pcbo.Items.Add("Unit 1")
            pcbo.Items.Add("Unit 2")
            pcbo.Items.Add("Unit 3")
            pcbo.Items.Add("Unit 4")
            StrMessage = pcbo.Items.Count & " found."
            AddToLog(StrMessage)
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog("***Error: FillDisplayRetailCBO: " & StrError)
            Return False
        End Try
    End Function

    Public Property BlnPDFView8511 As Boolean
        Get
            Return mblnPDFView8511
        End Get
        Set(ByVal value As Boolean)
            mblnPDFView8511 = value
        End Set
    End Property

    Public Property BlnPrintHeader As Boolean
        Get
            Return mblnPrintHeader
        End Get
        Set(ByVal value As Boolean)
            mblnPrintHeader = value
        End Set
    End Property

    Public Property BlnExcludeLogo As Boolean
        Get
            Return mblnExcludeLogo
        End Get
        Set(ByVal value As Boolean)
            mblnExcludeLogo = value
        End Set
    End Property

    Public Property BlnExcludeRetail As Boolean
        Get
            Return mblnExcludeRetail
        End Get
        Set(ByVal value As Boolean)
            mblnExcludeRetail = value
        End Set
    End Property

    Public Property IntUPCUnitIndex As Integer
        Get
            Return mintUPCUnitIndex
        End Get
        Set(ByVal value As Integer)
            mintUPCUnitIndex = value
        End Set
    End Property

    Public Property IntDisplayRetailIndex As Integer
        Get
            Return mintDisplayRetailIndex
        End Get
        Set(ByVal value As Integer)
            mintDisplayRetailIndex = value
        End Set
    End Property

    Public Property IntPrinterOffset As Integer
        Get
            Return mintPrinterOffset
        End Get
        Set(ByVal value As Integer)
            mintPrinterOffset = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the inherited document through Reset; any exception is logged and returns False.
    ''' </summary>
    Public Function ResetDocument() As Boolean
        Try
            Reset()
            Return True
        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the whole label sheet and opens it. The position moves right across IntCols columns,
    ''' then down by the label height plus the row spacing, and a page is full after IntRows rows.
    ''' For example, with 3 columns and 10 rows a page holds 30 labels, so record 31 calls NewPage
    ''' and starts again at the top-left margin. Exceptions set StrError and return False without
    ''' logging.
    ''' </summary>
    Public Function ExportToPDF() As Boolean
        Try
            ' Deleting first removes the previous run's file. If that file is locked, the delete
            ' throws and the export ends with False.
            If System.IO.File.Exists(mstrPDFFileName) Then
                System.IO.File.Delete(mstrPDFFileName)
            End If
            SetSinglePageLayout()
            ' A sheet wider than it is tall is treated as landscape; the page size then uses the
            ' sheet's own width and height.
            If mobjLabelVersions.ObjLabelSheet.SngPgWidth > mobjLabelVersions.ObjLabelSheet.SngPgHeight Then
                SetLandscape()
            Else
                SetPortrait()
            End If
            SetPageSize(mobjLabelVersions.ObjLabelSheet.SngPgWidth, mobjLabelVersions.ObjLabelSheet.SngPgHeight)
            SetMargins(mobjLabelVersions.ObjLabelSheet.SngMarLeft, mobjLabelVersions.ObjLabelSheet.SngMarRight, mobjLabelVersions.ObjLabelSheet.SngMarTop, mobjLabelVersions.ObjLabelSheet.SngMarBottom)
            SetPen("Black")
            SetBrush("Black")
            Dim intRows As Integer = mobjLabelVersions.ObjLabelSheet.IntRows
            Dim intTotalRecordsCount As Integer = mobjLabelVersions.DtRetailData.Rows.Count
            Dim intLabelsPerPage As Integer = mobjLabelVersions.ObjLabelSheet.IntCols * mobjLabelVersions.ObjLabelSheet.IntRows
            Dim intNumberOfPages As Integer = intTotalRecordsCount / intLabelsPerPage + 0.4
            ObjSheet = mobjLabelVersions.ObjLabelSheet
            Dim intPDFPagesCount As Integer = intTotalRecordsCount / intLabelsPerPage + 0.4
            Dim i As Integer = 1 'counter for current PDF page
            Dim x As Single = mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
            Dim y As Single = mobjLabelVersions.ObjLabelSheet.SngMarTopPixels
            Dim xcount As Integer = 1
            Dim ycount As Integer = 1
            Dim intLabelCount As Integer = 0

            'set initial x position
            If IntPrinterOffset > 0 Then
                x = IntPrinterOffset + mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
            Else
                x = mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
            End If
            mstrPrevBatch = ""
            ' Iterates the DefaultView, so any sort or filter set on that view decides which rows
            ' print and in what order. Each row becomes one label.
            For Each drvItem As DataRowView In mobjLabelVersions.DtRetailData.DefaultView
                intLabelCount += 1
                ' intLabelCount counts the labels on the current page. When it passes the page
                ' capacity, a new page starts and the counter restarts at 1 for this row.
                If intLabelCount > intLabelsPerPage Then
                    NewPage()
                    i += 1
                    xcount = 1
                    ycount = 1
                    If IntPrinterOffset > 0 Then
                        x = IntPrinterOffset + mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
                    Else
                        x = mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
                    End If
                    y = mobjLabelVersions.ObjLabelSheet.SngMarTopPixels
                    intLabelCount = 1
                End If

                'print labels borders
                If xcount = 1 And ycount = 1 Then
                    ' Borders are drawn once per page, on its first label. At the end of a full
                    ' page both counters wrap to 1, but the next row then starts a new page.
                    PrintMarginBorder()
                    PrintLabelBorders()
                End If


                'print labels data
                For Each rowLabData As DataRow In mobjLabelVersions.DtVersionData.Rows
                    ' Every field row of the version is drawn relative to this label's top-left
                    ' corner. PrintLabelData's False result is not checked, so a failing field is
                    ' skipped and the rest of the label still prints.
                    PrintLabelData(drvItem, x, y, rowLabData)
                Next

                'set next x and y co-ordinates
                If xcount >= mobjLabelVersions.ObjLabelSheet.IntCols Then
                    xcount = 1
                    If IntPrinterOffset > 0 Then
                        x = IntPrinterOffset + mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
                    Else
                        x = mobjLabelVersions.ObjLabelSheet.SngMarLeftPixels
                    End If
                    If ycount >= mobjLabelVersions.ObjLabelSheet.IntRows Then
                        ycount = 1
                        y = mobjLabelVersions.ObjLabelSheet.SngMarTopPixels
                    Else
                        ycount += 1
                        y += mobjLabelVersions.ObjLabelSheet.SngLabHeightPixels + mobjLabelVersions.ObjLabelSheet.SngRowSpacePixels
                    End If
                Else
                    xcount += 1
                    x += mobjLabelVersions.ObjLabelSheet.SngLabWidthPixels + mobjLabelVersions.ObjLabelSheet.SngColSpacePixels
                End If

            Next
            ' If the first save throws, the sheet is saved once more under a name ending in 2.pdf;
            ' a second failure goes to the outer handler.
            Try
                ObjDoc.Save(mstrPDFFileName)
            Catch ex As Exception
                mstrPDFFileName = mstrPDFFileName.Replace(".pdf", "2.pdf")
                ObjDoc.Save(mstrPDFFileName)
            End Try
            ' Opens the saved file with the program the system associates with PDF files.
            Process.Start(mstrPDFFileName)

            Return True
        Catch ex As Exception
            StrError = ex.Message
            Return False
        End Try
    End Function

    Private Function PrintHeader(pdr As DataRowView) As Boolean
        Try

            Return True
        Catch ex As Exception
            StrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws one field of one label at the label origin plus the field's XPos and YPos; for
    ''' example, a label at x=36 with XPos 10 draws at 46. Barcode fields draw directly. Every other
    ''' field is resolved to a text string and drawn in the field's font, colour and alignment
    ''' inside its width and height. Any exception, such as a missing column or a string too short
    ''' for Substring, returns False and stops that field.
    ''' </summary>
    Private Function PrintLabelData(prow As DataRowView, psngX As Single, psngY As Single, prowLabData As DataRow) As Boolean
        Try
            Dim strField As String = prowLabData("Field")
            Dim x As Single = psngX + prowLabData("XPos")
            Dim y As Single = psngY + prowLabData("YPos")
            Dim w As Single = prowLabData("Width")
            Dim h As Single = prowLabData("Height")
            Dim strAlign As String = prowLabData("Align")
            Dim strFont As String = prowLabData("Font")
            Dim strFontColor As String = prowLabData("FontColor")
            Dim sngFontSize As Single = prowLabData("FontSize")
            Dim strData As String = ""
            Dim strExtData As String = ""
            Dim strRetailUPC As String = ""
            Select Case strField
                ' Barcodes draw with the pen and brush left by earlier drawing, because only the
                ' text branch sets colours.
                Case "UPC#-UPCA"
                    strRetailUPC = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                    PrintBarcodeUPCA(strRetailUPC, x, y, w, h)
                Case "UPC#-SSU-UPCA"
                    ' Tries the selected unit's UPC first and falls back to the standard selling
                    ' unit when it is blank. Only when both are empty does it print the item
                    ' number as an EAN-8 barcode, 5 units shorter than the field.
                    If mintUPCUnitIndex > 0 Then strRetailUPC = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow) Else strRetailUPC = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(0, prow)
                    If strRetailUPC.Trim.Length = 0 Then strRetailUPC = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(0, prow)
                    If strRetailUPC.Length > 0 Then
                        PrintBarcodeUPCA(strRetailUPC, x, y, w, h)
                    Else
                        strData = prow("ItemNum").ToString.Trim
                        strExtData = mobjLabelVersions.ObjLabelVersion.ConvertToCDREAN8Barcode(strData)
                        PrintBarcodeEAN8(strExtData, x, y, w, h - 5)
                    End If
                Case "UPC#-MSIPlessey"
                    ' The row's UPC1 value is converted with ConvertToMSIBarcode before it is
                    ' drawn as MSI Plessey.
                    strData = prow("UPC1").ToString.Trim
                    strExtData = ConvertToMSIBarcode(strData)
                    PrintBarcodeMSIPlessey(strExtData, x, y, w, h)
                Case "Item#-CDREAN8"
                    strData = prow("ItemNum").ToString.Trim
                    strExtData = mobjLabelVersions.ObjLabelVersion.ConvertToCDREAN8Barcode(strData)
                    PrintBarcodeEAN8(strExtData, x, y, w, h - 5)
                Case "Item#-3OF9"
                    strData = prow("ItemNum").ToString.Trim
                    PrintBarcode3of9(strData, x, y, w, h)
                Case "Item#-MSIPlessey"
                    strData = prow("ItemNum").ToString.Trim
                    strExtData = ConvertToMSIBarcode(strData)
                    PrintBarcodeMSIPlessey(strExtData, x, y, w, h)

                Case Else
                    Dim dataField As String = strField
                    Select Case dataField
                        Case "Class"
                            ' Keeps the text after the first dash, so "AB-123" gives "123".
                            ' Without a dash, IndexOf returns -1 and the whole value is kept.
                            ' Errors are ignored and leave an empty string.
                            strData = ""
                            Try
                                strData = prow("Class").ToString.Trim
                                Dim intDashIndex As Int16 = strData.IndexOf("-")
                                strData = strData.Substring(intDashIndex + 1, strData.Length - intDashIndex - 1)
                            Catch ex As Exception
                            End Try
                        Case "Item Number"
                            strData = prow("ItemNum").ToString.Trim

                        Case "Item Description"
                            strData = prow("Item").ToString.Trim

                        Case "Retail Pack Description", "RtlPak"
                            strData = prow("RtlPakDesc").ToString.Trim

                        Case "Item#-FirstFour"
                            ' strExtData is always empty at this point, so the item number is
                            ' converted to its EAN-8 text on every call. FirstFour takes
                            ' characters 0 to 3 and LastFour takes 4 to 7; a shorter result throws
                            ' and the field is skipped.
                            strData = prow("ItemNum")
                            If strExtData.Trim.Length = 0 Then strExtData = mobjLabelVersions.ObjLabelVersion.ConvertToCDREAN8Barcode(strData)
                            strData = strExtData.Substring(0, 4)

                        Case "Item#-LastFour"
                            strData = prow("ItemNum")
                            If strExtData.Trim.Length = 0 Then strExtData = mobjLabelVersions.ObjLabelVersion.ConvertToCDREAN8Barcode(strData)
                            strData = strExtData.Substring(4, 4)

                        Case "Item#-AllEight"
                            strData = prow("ItemNum")
                            If strExtData.Trim.Length = 0 Then strExtData = mobjLabelVersions.ObjLabelVersion.ConvertToCDREAN8Barcode(strData)
                            strData = strExtData

                        Case "UPC#-FirstSix"
                            ' Slices the retail UPC: FirstSix takes characters 0 to 5 and LastSix
                            ' takes 6 to 11. A shorter UPC throws and the field is skipped.
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                            strData = strData.Substring(0, 6)

                        Case "UPC#-LastSix"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                            strData = strData.Substring(6, 6)

                        Case "UPC#-AllTwelve"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)

                        Case "UPC#-SSU-AllTwelve"
                            ' Uses the same fallback order as the SSU barcode: selected unit, then
                            ' standard selling unit, then the item number's EAN-8 text. With index
                            ' 0 the first step is skipped, because strData starts empty.
                            If mintUPCUnitIndex > 0 Then strData = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(mintUPCUnitIndex, prow)
                            If strData.Trim.Length = 0 Then strData = mobjLabelVersions.ObjLabelVersion.DetermineRetailUPCNumber(0, prow)
                            If strData.Length = 0 Then
                                strData = prow("ItemNum")
                                If strExtData.Trim.Length = 0 Then strExtData = mobjLabelVersions.ObjLabelVersion.ConvertToCDREAN8Barcode(strData)
                                strData = strExtData
                            End If

                        Case "UPC-SSU"
                            ' Index 0 is the standard selling unit and 1 to 4 are the numbered
                            ' units, matching FillUPCUnitCBO. The short names such as UPC1 and UM1
                            ' select the same data as the long ones.
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUPC(0, prow)
                        Case "UPC-Unit1", "UPC1"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUPC(1, prow)
                        Case "UPC-Unit2", "UPC2"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUPC(2, prow)
                        Case "UPC-Unit3", "UPC3"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUPC(3, prow)
                        Case "UPC-Unit4", "UPC4"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUPC(4, prow)
                            ''*** UM
                        Case "UM-SSU"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUM(0, prow)
                        Case "UM-Unit1", "UM1"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUM(1, prow)
                        Case "UM-Unit2", "UM2"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUM(2, prow)
                        Case "UM-Unit3", "UM3"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUM(3, prow)
                        Case "UM-Unit4", "UM4"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineUM(4, prow)

                        Case "QM-SSU"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineQM(0, prow)
                        Case "QM-Unit1"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineQM(1, prow)
                        Case "QM-Unit2"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineQM(2, prow)
                        Case "QM-Unit3"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineQM(3, prow)
                        Case "QM-Unit4"
                            strData = mobjLabelVersions.ObjLabelVersion.DetermineQM(4, prow)

                        Case "U2Price"
                            ' Price fields print nothing when BlnExcludeRetail is set: Exit Select
                            ' leaves the inner Select with strData empty, so no text is drawn.
                            ' MSRP ignores this flag.
                            strData = ""
                            If BlnExcludeRetail = True Then Exit Select
                            strData = DisplayRetailPrice(prow("U2Price"), True)
                        Case "Retail Price"
                            strData = ""
                            If BlnExcludeRetail = True Then Exit Select
                            strData = DisplayRetailPrice(prow("Retail"), True)
                        Case "Retail Price-X0"
                            ' X0 passes False, so prices under 1 lose their leading zero and 0.99
                            ' prints as .99.
                            strData = ""
                            If BlnExcludeRetail = True Then Exit Select
                            strData = DisplayRetailPrice(prow("Retail"), False)
                        Case "Retail Price-$"
                            strData = ""
                            If BlnExcludeRetail = True Then Exit Select
                            strData = "$" & DisplayRetailPrice(prow("Retail"), True)
                        Case "MSRP"
                            ' FormatNumber gives two decimals, so 12.5 becomes 12.50.
                            strData = FormatNumber(prow("MSRP").ToString.Trim, 2)
                        Case "Guaranteed Return"
                            strData = prow("GRet").ToString.Trim
                        Case "Print Date"
                            ' Uses the machine's current local date at print time.
                            strData = Now.Date.ToString("MM/dd/yyyy")
                        Case "Print Date-MM/YY"
                            strData = Now.Date.ToString("MM/yy")
                        Case "Line"
                            strData = ""
                            strData = strData.PadRight(y, "_")
                            ' Draws a rule inside the field box; strData ends empty, so no text is
                            ' drawn afterwards.
                            PrintLine(x, y, w, h)
                            strData = ""
                        Case "Graphic-UPC1"
                            ' The image file is named after the row's UPC1 value and is read from
                            ' the Images folder under strDACPath.
                            strData = prow("UPC1").ToString.Trim
                            strData = objSettings.strDACPath & "\Images\" & strData & ".jpg"
                            PrintGraphicFromFileNew(strData, x, y, w, h)
                            strData = ""
                        Case Else
                            strData = strField
                            ' Field prefixes are "User:" (literal text after 5 characters),
                            ' "Graphic:" (file name after 8 characters) and "Calc:" (expression
                            ' after 5 characters). A name that starts with none of these
                            ' prefixes is printed as literal text below.
                            If strData.StartsWith("User", StringComparison.Ordinal) Then
                                strData = strData.Substring(5, strData.Length - 5)
                            ElseIf strData.StartsWith("Graphic", StringComparison.Ordinal) Then
                                ' The logo file name is matched case-insensitively, so
                                ' BlnExcludeLogo suppresses only that graphic. Other graphics load
                                ' from the retail labels folder.
                                If strData.ToUpper = "GRAPHIC:LOGO.PNG" AndAlso BlnExcludeLogo Then
                                Else
                                    strData = strData.Substring(8, strData.Length - 8)
                                    strData = objSettings.strRetailLabelsPath & "\" & strData
                                    PrintGraphicFromFileNew(strData, x, y, w, h)
                                End If
                                strData = ""
                            ElseIf strData.StartsWith("Calc", StringComparison.Ordinal) Then
                                ' The text after the five-character prefix is evaluated against
                                ' the current row by CalculateRetailDataString.
                                strData = mobjLabelVersions.ObjLabelVersion.CalculateRetailDataString(strData.Substring(5, strData.Length - 5), prow)
                            Else
                                ' Unrecognised field names print in red.
                                strFontColor = "Red"
                            End If
                    End Select
                    ' Font, pen and brush are set for every text field, even an empty one, so any
                    ' barcode fields that follow inherit this colour.
                    SetFont(strFont, sngFontSize, False)
                    SetPen(strFontColor)
                    SetBrush(strFontColor)
                    If strData.Trim.Length > 0 Then
                        DrawText(strData, strAlign, x, y, w, h)
                    End If
            End Select
            Return True
        Catch ex As Exception
            StrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Formats a price for a label. Mode 1 always returns an empty string, mode 2 returns empty for
    ''' a zero price, and otherwise the value is formatted to two decimals. With pblnShowZero False,
    ''' a value under 1 drops its leading zero, so "0.5" becomes "0.50" and then ".50". Conversion
    ''' errors set StrError and return an empty string.
    ''' </summary>
    Private Function DisplayRetailPrice(pstrPrice As String, pblnShowZero As Boolean) As String
        Dim strReturn As String = ""
        Try
            Select Case mintDisplayRetailIndex
                Case 1 'blank
                    Return ""
                Case 2 'zeros
                    If Val(pstrPrice) = 0 Then Return ""
            End Select
            'show normal
            strReturn = FormatNumber(pstrPrice.ToString.Trim, 2)
            If pblnShowZero = False AndAlso Val(strReturn) < 1 Then strReturn = strReturn.Replace("0.", ".")
            Return strReturn
        Catch ex As Exception
            StrError = ex.Message
            Return ""
        End Try
    End Function

End Class
