' Previews and exports retail labels for a chosen label version, customer, item and sales order,
' and can print the preview image. On load it resets the log, cleans up preview images and builds
' the label helper mcls, which fills the combo boxes. It then restores the last choices from an
' XML file in the retail-labels folder and pushes them into the controls, which can fire the
' change handlers that load the version and render the previews. The shared mcls object holds the
' loaded version, sheet and retail data between calls, so a version must be loaded before a label
' can be drawn. Closing the form writes the control values back to the same XML file.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Font
Imports System.Drawing.Drawing2D
Public Class diaDEPLabels
    ''' <summary>
    ''' Base of the settings file name. LoadFromXML overwrites it with the saved Dialog element, and
    ''' SaveToXML both writes it and builds the file name from it.
    ''' </summary>
    Dim mstrDialog As String = "DEPLabels"
    Dim mstrMessage As String = ""
    Dim mstrError As String = ""
    Dim mstrLog As String = ""
    ''' <summary>
    ''' The index fields start at -1, the ComboBox value for no selection, until LoadSettings fills
    ''' them from the file or from defaults.
    ''' </summary>
    Dim mintVersionIndex As Integer = -1
    Dim mstrVersionIDName As String = ""
    Dim mblnSortCustNum As Boolean = False
    Dim mintCustIndex As Integer = -1
    Dim mblnExcLogo As Boolean = False
    Dim mblnExcRetail As Boolean = False
    Dim mblnScanPrint As Boolean = False
    Dim mstrItemNum As String = ""
    ''' <summary>
    ''' Placeholder UNC path shown in txtPrinter until a saved printer name replaces it.
    ''' </summary>
    Dim mstrPrinter As String = "\\ComputerName\PrinterName"
    ''' <summary>
    ''' Kept as text because it mirrors txtPrinterOffset. It becomes a number through Val only when
    ''' printing or exporting.
    ''' </summary>
    Dim mstrPrinterOffset As String = "0"
    Dim mblnPrintHeader As Boolean = False
    Dim mblnPDFLetter As Boolean = False
    Dim mintDisplayRetailIndex As Integer = -1
    Dim mintUPCUnitIndex As Integer = -1

    ''' <summary>
    ''' Label helper rebuilt by InitClass. It keeps the loaded version, sheet, customer sales orders
    ''' and retail data that the handlers below read and refresh.
    ''' </summary>
    Dim WithEvents mcls As ClsPDFRetailLabels
    ''' <summary>
    ''' Item found by the last lookup in txtItem. ShowVersion uses its item number for the preview,
    ''' and PrintImage refuses to print when its number reads as zero.
    ''' </summary>
    Public mobjItem2 As clsSQLItem


    ''' <summary>
    ''' Reused by PrintImage for every scan print, which is why its PrintPage handler is detached
    ''' before it is attached again.
    ''' </summary>
    Dim PrintDocument1 As New PrintDocument
    Dim streamToPrint As StreamReader
    Dim printFont As System.Drawing.Font
    ''' <summary>
    ''' Text drawn by PrintPageHandler when printText runs.
    ''' </summary>
    Dim TextToBePrinted As String = "test"

    ''' <summary>
    ''' InitClass must fill the combo boxes before RefreshUI selects indexes in them, and
    ''' LoadSettings must run before RefreshUI so there are values to apply. Each step catches its
    ''' own errors and reports False, which is ignored here, so the chain keeps going even when one
    ''' step fails.
    ''' </summary>
    Private Sub DiaDEPLabels_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            InitLogging()
            CleanUpFiles()
            LoadSecurity()
            InitClass()
            LoadSettings()
            RefreshUI()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Resets the error text, message label and log box so each opening of the dialog starts clean,
    ''' then writes the first log line.
    ''' </summary>
    Private Function InitLogging() As Boolean
        Try
            mstrError = ""
            Me.lblMessage.Text = ""
            rtbLog.Text = ""

            Call AddToLog("Initialize Logging")
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            Call AddToLog("*** Error: " & mstrError)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' OK is disabled only when the body throws; otherwise it is enabled.
    ''' </summary>
    Private Function LoadSecurity() As Boolean
        Try
            Call AddToLog("Security Check")

            Me.OK_Button.Enabled = True

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            Call AddToLog("*** Error: " & mstrError)
            Me.OK_Button.Enabled = False
            Return False
        End Try

    End Function

    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Try
            Call ClearLog()

        Catch ex As Exception
            Me.lblMessage.Text = ex.Message

        End Try

    End Sub

    Private Function ClearLog() As Boolean
        Try
            rtbLog.Text = ""
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Appends one line ending in CRLF to rtbLog. Failures go to lblMessage only, so logging never
    ''' throws to the caller.
    ''' </summary>
    Private Function AddToLog(ByVal pstrMessage As String) As Boolean
        Try
            rtbLog.Text += pstrMessage & vbCrLf
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Asks RecursiveDelete to remove files matching Pag*.gif and then RSL*.gif under the
    ''' retail-labels path. A failed pattern only adds a line to mstrError, and the method still
    ''' returns True. Only an exception yields False, with the message added to mstrLog rather than
    ''' to the screen.
    ''' </summary>
    Private Function CleanUpFiles() As Boolean
        Try
            Dim strPattern As String

            strPattern = "Pag*.gif"
            If RecursiveDelete(objSettings.strRetailLabelsPath, strPattern) = False Then
                mstrError &= "Could not delete existing files." & vbCrLf
            End If
            strPattern = "RSL*.gif"
            If RecursiveDelete(objSettings.strRetailLabelsPath, strPattern) = False Then
                mstrError &= "Could not delete existing files." & vbCrLf
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= mstrError & vbCrLf
            Return False
        End Try
    End Function

#Region "Private Function InitClass() As Boolean"
    ''' <summary>
    ''' Creates a fresh mcls, prepares its folders and fills the versions, customers and UPC unit
    ''' combo boxes. If no label versions exist, it asks the version store to create sheets and
    ''' versions and fills the versions list again; a failure there is only logged, while the other
    ''' failures throw and end the method with False. The customer list follows the current state of
    ''' the sort checkbox.
    ''' </summary>
    Private Function InitClass() As Boolean
        Try
            If mcls IsNot Nothing Then
                mcls = Nothing
            End If

            mcls = New ClsPDFRetailLabels

            If mcls.InitFolderStructure = False Then Throw New Exception(mcls.StrError)

            If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then Throw New Exception(mcls.StrError)
            Call AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)

            If mcls.ObjLabelVersions.IntLabelVersionsCount = 0 Then
                If mcls.ObjLabelVersions.InitLabelSheetsAndVersions = False Then
                    Call AddToLog("Couldn't load sheets and versions: " & mcls.ObjLabelVersions.strError)
                Else
                    If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then Throw New Exception(mcls.StrError)
                    Call AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)

                End If
            End If


            If mcls.FillCustomersCBO(Me.cboCusts, Me.chkSortCustNum.Checked) = False Then Throw New Exception(mcls.StrError)
            Call AddToLog("Customers: " & mcls.IntCustomerCount)

            If mcls.FillUPCUnitCBO(Me.cboUPCUnit) = False Then Throw New Exception(mcls.StrError)
            ' With an empty unit list this assignment throws ArgumentOutOfRangeException, and
            ' InitClass returns False.
            Me.cboUPCUnit.SelectedIndex = 0
            Call AddToLog("UPC Unit: " & Me.cboUPCUnit.Items.Count)

            Return True

        Catch ex As Exception
            mstrError = "***" & ex.Message
            Me.lblMessage.Text = mstrError
            Call AddToLog(mstrError)
            Return False

        End Try

    End Function
#End Region

    ''' <summary>
    ''' After confirmation, drops the stored sheets and versions, creates them again and refills the
    ''' versions list. The list is refilled only when both steps succeed; a failed drop shows a
    ''' message box instead.
    ''' </summary>
    Private Sub BtnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        Try
            If MsgBox("Are you sure", MsgBoxStyle.OkCancel, "Drop and recreate database files?") = MsgBoxResult.Ok Then
                If mcls.ObjLabelVersions.DropLabelSheetsAndVersions Then
                    If mcls.ObjLabelVersions.InitLabelSheetsAndVersions = False Then
                        Call AddToLog("Couldn't load sheets and versions: " & mcls.ObjLabelVersions.strError)
                    Else
                        If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then Throw New Exception(mcls.StrError)
                        Call AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)
                    End If
                Else
                    MsgBox("Could not reload data, try again later.")
                End If
            End If

        Catch ex As Exception
            Call AddToLog("Couldn't reload: " & ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Takes the values from the saved XML file. When the file is missing or any value fails to
    ''' convert, every field is set to the fixed defaults below, so a half-read file never leaves
    ''' mixed values.
    ''' </summary>
    Private Function LoadSettings() As Boolean
        Try
            If LoadFromXML() = False Then
                'Set hard coded defaults- should only happen once
                mintVersionIndex = 0
                mblnSortCustNum = False
                mintCustIndex = 0
                mblnExcLogo = True
                mblnExcRetail = False
                mblnScanPrint = False
                mstrItemNum = ""
                mstrPrinter = "\\ComputerName\PrinterName"
                ' The integer 0 is converted to the string "0" on assignment.
                mstrPrinterOffset = 0
                mblnPrintHeader = True
                mblnPDFLetter = True
                mintDisplayRetailIndex = 0
                mintUPCUnitIndex = 0
            End If

            Return True

        Catch ex As Exception
            mstrError = "***" & ex.Message
            Me.lblMessage.Text = mstrError
            Call AddToLog(mstrError)
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Reads the retail-labels path joined with \x, mstrDialog and .xml; for example, a folder
    ''' ending in Labels gives Labels\xDEPLabels.xml.
    ''' </summary>
    Private Function LoadFromXML() As Boolean
        Try
            Dim strFileName As String
            strFileName = mstrDialog
            strFileName = objSettings.strRetailLabelsPath & "\x" & strFileName & ".xml"
            Dim x As XDocument = New XDocument()
            ' The inner Try reports a missing or unreadable file as "No file to load.", apart from
            ' conversion errors, which the outer Try catches.
            Try
                x = XDocument.Load(strFileName)
            Catch ex As Exception
                mstrError = "No file to load."
                Return False
            End Try

            ' Only the first root element is used, because Exit For stops after it. Values arrive
            ' as text and are converted on assignment, so "True" and "False" become Booleans and
            ' digit strings become Integers. Text that cannot be converted throws and makes the
            ' method return False.
            For Each patientElement In x.Descendants("root")
                ' Replaces mstrDialog, which SaveToXML later uses for the file name, so a
                ' different Dialog value here sends the next save to a different file.
                mstrDialog = patientElement.Elements("Dialog").Value
                mintVersionIndex = patientElement.Elements("VersionIndex").Value
                mblnSortCustNum = patientElement.Elements("SortCustNum").Value
                mintCustIndex = patientElement.Elements("CustIndex").Value
                mblnExcLogo = patientElement.Elements("ExcLogo").Value
                mblnExcRetail = patientElement.Elements("ExcRetail").Value
                mblnScanPrint = patientElement.Elements("ScanPrint").Value
                mstrItemNum = patientElement.Elements("ItemNum").Value
                mstrPrinter = patientElement.Elements("Printer").Value
                mstrPrinterOffset = patientElement.Elements("PrinterOffset").Value
                mblnPrintHeader = patientElement.Elements("PrintHeader").Value
                mblnPDFLetter = patientElement.Elements("PDFLetter").Value
                mintDisplayRetailIndex = patientElement.Elements("DisplayRetailIndex").Value
                mintUPCUnitIndex = patientElement.Elements("UPCUnitIndex").Value
                Exit For
            Next patientElement
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Copies the current control states into the fields, then writes them as one root element that
    ''' LoadFromXML reads back. Booleans are written as True/False text and indexes as numbers; for
    ''' example, an unselected combo box stores -1. ItemNum is always written empty, and the file is
    ''' overwritten rather than appended to.
    ''' </summary>
    Private Function SaveToXML() As Boolean
        Try
            'Setup Control Info

            mintVersionIndex = cboVersions.SelectedIndex
            mblnSortCustNum = chkSortCustNum.Checked
            mintCustIndex = cboCusts.SelectedIndex
            mblnExcLogo = chkExcLogo.Checked
            mblnExcRetail = chkExcRetail.Checked
            mblnScanPrint = chkScanPrint.Checked
            mstrItemNum = ""
            mstrPrinter = txtPrinter.Text.Trim
            mstrPrinterOffset = txtPrinterOffset.Text.Trim
            mblnPrintHeader = chkPrintHeader.Checked
            mblnPDFLetter = chkPrint8511Sheet.Checked
            mintDisplayRetailIndex = cboDisplayRetail.SelectedIndex
            mintUPCUnitIndex = cboUPCUnit.SelectedIndex

            'Write Info to File
            Dim x As XDocument = New XDocument(New XDeclaration("1.0", Nothing, Nothing))
            x.Add(New XElement("root",
                                    New XElement("Dialog", mstrDialog),
                                    New XElement("VersionIndex", mintVersionIndex),
                                    New XElement("SortCustNum", mblnSortCustNum),
                                    New XElement("CustIndex", mintCustIndex),
                                    New XElement("ExcLogo", mblnExcLogo),
                                    New XElement("ExcRetail", mblnExcRetail),
                                    New XElement("ScanPrint", mblnScanPrint),
                                    New XElement("ItemNum", mstrItemNum),
                                    New XElement("Printer", mstrPrinter),
                                    New XElement("PrinterOffset", mstrPrinterOffset),
                                    New XElement("PrintHeader", mblnPrintHeader),
                                    New XElement("PDFLetter", mblnPDFLetter),
                                    New XElement("DisplayRetailIndex", mintDisplayRetailIndex),
                                    New XElement("UPCUnitIndex", mintUPCUnitIndex)
                                    ))
            Dim strFileName As String
            strFileName = mstrDialog
            strFileName = objSettings.strRetailLabelsPath & "\x" & strFileName & ".xml"
            My.Computer.FileSystem.WriteAllText(strFileName, x.ToString, False)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Sub DiaDEPLabels_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The choices are kept for the next time the dialog opens, where LoadFromXML reads them.
        SaveToXML()
    End Sub
#Region "Private Sub RefreshUI()"
    ''' <summary>
    ''' Applies the fields to the controls. Setting cboVersions first fires
    ''' CboVersions_SelectedIndexChanged, which loads the version before the customer change below
    ''' calls ShowVersion. An index past the end of its list throws, which stops the remaining
    ''' assignments and leaves those controls as they were.
    ''' </summary>
    Private Sub RefreshUI()
        Try
            cboVersions.SelectedIndex = mintVersionIndex
            ' Set before the customer index so the list is refilled in the saved order and
            ' mintCustIndex points at the same entry it did when saved.
            chkSortCustNum.Checked = mblnSortCustNum
            cboCusts.SelectedIndex = mintCustIndex
            chkExcLogo.Checked = mblnExcLogo
            chkExcRetail.Checked = mblnExcRetail
            chkScanPrint.Checked = mblnScanPrint
            txtPrinter.Text = mstrPrinter
            txtPrinterOffset.Text = mstrPrinterOffset
            chkPrintHeader.Checked = mblnPrintHeader
            chkPrint8511Sheet.Checked = mblnPDFLetter
            cboDisplayRetail.SelectedIndex = mintDisplayRetailIndex
            cboUPCUnit.SelectedIndex = mintUPCUnitIndex

        Catch ex As Exception
            mstrError = "***" & ex.Message
            Call AddToLog(mstrError)
            Me.lblMessage.Text = mstrError

        End Try

    End Sub
#End Region

#Region "Private Sub CboVersions_SelectedIndexChanged(sender As Object, e As EventArgs)"
    Private Sub CboVersions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVersions.SelectedIndexChanged
        Try
            ' With no selection there is no version to load.
            If cboVersions.SelectedItem Is Nothing Then Exit Sub

            LoadVersion()

        Catch ex As Exception
            mstrError = "***" & ex.Message
            Call AddToLog(mstrError)
            Me.lblMessage.Text = mstrError

        End Try

    End Sub
#End Region

#Region "Private Sub LoadVersion()"
    ''' <summary>
    ''' Reads the IDName column of the selected row and turns it into a number with Val, so
    ''' non-numeric text gives 0. It then loads that version and its data. If the data load fails,
    ''' the labels keep only their captions, but ShowVersion and ShowSheet still run and redraw from
    ''' whatever mcls holds.
    ''' </summary>
    Private Sub LoadVersion()
        Try
            mstrVersionIDName = CType(cboVersions.SelectedItem, DataRowView)("IDName")

            If mcls.ObjLabelVersions.LoadVersionFromDB(CInt(Val(mstrVersionIDName))) = False Then Throw New Exception("Couldn't load version.")

            If mcls.ObjLabelVersions.LoadVersionDataFromDB(mcls.ObjLabelVersions.ObjLabelVersion.IntVersionID) = False Then
                Me.lblSheet.Text = "Sheet: "
                Me.lblVersion.Text = "Version: "
            Else
                Me.lblSheet.Text = "Sheet: " & mcls.ObjLabelVersions.ObjLabelSheet.StrDescription
                Me.lblVersion.Text = "Version: " & mcls.ObjLabelVersions.ObjLabelVersion.StrName
            End If

            Call ShowVersion()
            Call ShowSheet()

        Catch ex As Exception
            mstrError = "***" & ex.Message
            Call AddToLog(mstrError)
            Me.lblMessage.Text = mstrError

        End Try

    End Sub
#End Region

#Region "Private Function ShowVersion() As Boolean"
    ''' <summary>
    ''' Renders one label of the loaded version for the chosen customer and item and shows it in
    ''' picVersion. Without version data it returns False at once.
    ''' </summary>
    Private Function ShowVersion() As Boolean
        Try
            If mcls.ObjLabelVersions.DtVersionData Is Nothing Then Return False

            Dim strCust As String = ""
            Dim strItem As String = ""
            Dim strItemLast As String = ""
            Dim drRetailData As DataRow
            Dim imgRSL As System.Drawing.Image
            Try
                ' The customer number is the text before the first colon; for example, "1234:
                ' Name" gives "1234". An empty box, and a missing or blank item, fall back to the
                ' fixed numbers below.
                If Me.cboCusts.Text.Trim.Length > 0 Then
                    strCust = (Me.cboCusts.Text.Split(":"))(0)
                Else
                    strCust = "204308"
                End If
                If mobjItem2 Is Nothing Then
                    strItem = "001003"
                Else
                    If mobjItem2.strItemNum.Trim.Length > 0 Then
                        strItem = mobjItem2.strItemNum.Trim
                    Else
                        strItem = "001003"
                    End If
                End If
            Catch ex As Exception

            End Try

            ' strItemLast is declared above and starts empty on every call, so the import runs
            ' whenever strItem is non-empty.
            If (strItemLast.Trim.Length = 0 Or strItemLast <> strItem) AndAlso strItem.Length > 0 Then
                ' An import failure is only logged, and the render below then uses whatever retail
                ' data is present.
                If mcls.ObjLabelVersions.ImportRetailItemsFromDB(strCust, strItem, True) = False Then Call AddToLog("***Couldn't load item: " & strItem)
                strItemLast = strItem
            End If

            Try
                ' The first retail row feeds the label. With no table or no rows, the exception
                ' leaves drRetailData as Nothing.
                drRetailData = mcls.ObjLabelVersions.DtRetailData.Rows(0)
            Catch ex As Exception
                drRetailData = Nothing
            End Try

            ' The exclude checkboxes are copied onto the version before rendering so the preview
            ' matches them.
            mcls.ObjLabelVersions.ObjLabelVersion.blnExcludeLogo = chkExcLogo.Checked
            mcls.ObjLabelVersions.ObjLabelVersion.blnExcludeRetail = chkExcRetail.Checked

            ' ShowRetailLabel returns a file path, which is loaded as the new image.
            imgRSL = Image.FromFile(mcls.ObjLabelVersions.ObjLabelVersion.ShowRetailLabel(mcls.ObjLabelVersions.ObjLabelSheet, mcls.ObjLabelVersions.DtVersionData, drRetailData))
            ' The old image is disposed only after the new one is in the PictureBox, so the box
            ' never holds a disposed image. The box is then sized to the new image.
            Dim imgOld As System.Drawing.Image = Me.picVersion.Image
            Me.picVersion.Image = imgRSL
            If imgOld IsNot Nothing Then imgOld.Dispose()
            Me.picVersion.Width = imgRSL.Width
            Me.picVersion.Height = imgRSL.Height

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            Me.lblMessage.Text = mstrError
            Return False

        End Try

    End Function
#End Region

#Region "Private Function ShowSheet() As Boolean"
    ''' <summary>
    ''' Loads the sheet picture from the path ShowPage returns and swaps it into picSheet the same
    ''' way ShowVersion swaps the label.
    ''' </summary>
    Private Function ShowSheet() As Boolean
        Try

            Dim imgRSL As System.Drawing.Image
            imgRSL = Image.FromFile(mcls.ObjLabelVersions.ObjLabelSheet.ShowPage)
            Dim imgOld As System.Drawing.Image = Me.picSheet.Image
            Me.picSheet.Image = imgRSL
            If imgOld IsNot Nothing Then imgOld.Dispose()
            Me.picSheet.Width = imgRSL.Width
            Me.picSheet.Height = imgRSL.Height


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            Me.lblMessage.Text = mstrError
            Return False

        End Try

    End Function
#End Region

#Region "Private Sub ChkSortCustNum_CheckedChanged(sender As Object, e As EventArgs)"
    ''' <summary>
    ''' Refills the customer list in the new order, then redraws the preview.
    ''' </summary>
    Private Sub ChkSortCustNum_CheckedChanged(sender As Object, e As EventArgs) Handles chkSortCustNum.CheckedChanged
        Try
            If mcls.FillCustomersCBO(Me.cboCusts, Me.chkSortCustNum.Checked) = False Then Throw New Exception(mcls.StrError)
            Call AddToLog("Customers: " & mcls.IntCustomerCount)

            ShowVersion()

        Catch ex As Exception
            Call AddToLog(ex.Message)
            Me.lblMessage.Text = ex.Message

        End Try
    End Sub

#End Region

#Region "Private Sub CboCusts_SelectedIndexChanged(sender As Object, e As EventArgs)"
    ''' <summary>
    ''' Redraws the preview first, then loads the sales orders of the selected customer. A number
    ''' that Val reads as 0, such as blank text, throws an empty message. The handler then logs an
    ''' empty line and blanks lblMessage without filling cboSalesOrder.
    ''' </summary>
    Private Sub CboCusts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCusts.SelectedIndexChanged
        Try
            Dim strCust As String

            ShowVersion()

            strCust = (Me.cboCusts.Text.Split(":"))(0)
            If Val(strCust) = 0 Then Throw New Exception("")

            If mcls.FillCustSOsCBO(Me.cboSalesOrder, strCust) = False Then Throw New Exception(mcls.StrError)
            Call AddToLog("Sales Orders: " & mcls.IntCustSOCount)

        Catch ex As Exception
            Call AddToLog(ex.Message)
            Me.lblMessage.Text = ex.Message

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Both exclude checkboxes only trigger a redraw, because ShowVersion reads their states
    ''' itself.
    ''' </summary>
    Private Sub ChkExcLogo_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcLogo.CheckedChanged
        Try
            ShowVersion()

        Catch ex As Exception
            Call AddToLog(ex.Message)
            Me.lblMessage.Text = ex.Message

        End Try

    End Sub
    Private Sub ChkExcRetail_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcRetail.CheckedChanged
        Try
            ShowVersion()

        Catch ex As Exception
            Call AddToLog(ex.Message)
            Me.lblMessage.Text = ex.Message

        End Try
    End Sub

    Private Sub CboSalesOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSalesOrder.SelectedIndexChanged
        Call LoadSOData()
    End Sub

    ''' <summary>
    ''' Takes the order number from cboSalesOrder and finds its row in DtCustSOs by key to get the
    ''' customer. It then imports that order's lines as retail data and binds them to dgLabels. A
    ''' number not in the table makes Find return Nothing, and the resulting error text lands in
    ''' lblSOdesc, as do all failures here.
    ''' </summary>
    Private Sub LoadSOData()
        Try

            Dim lngSO As Integer
            Dim strCust As String

            ' Val returns a Double that is converted to Integer. Blank or non-numeric text gives 0
            ' and ends the method.
            lngSO = Val(Me.cboSalesOrder.Text)
            If lngSO = 0 Then Exit Sub

            strCust = mcls.DtCustSOs.Rows.Find(lngSO.ToString())("CustNum").ToString()

            If mcls.ObjLabelVersions.ImportSOLinesFromDB(strCust, lngSO) = False Then Call AddToLog("***Couldn't load order: " & lngSO)

            ' Shows the order's entry date and the number of imported lines; for example, four
            ' lines end the text with "Lines: 4".
            Me.lblSOdesc.Text = mcls.DtCustSOs.Rows.Find(lngSO.ToString())("EntryDt").ToString() & " Lines: " & mcls.ObjLabelVersions.DtRetailData.Rows.Count

            Me.dgLabels.DataSource = mcls.ObjLabelVersions.DtRetailData

        Catch ex As Exception
            Me.lblSOdesc.Text = ex.Message

        End Try
    End Sub

#Region " Item Lookup "

    ''' <summary>
    ''' Pressing Enter looks up the typed item and redraws the preview when the lookup reports
    ''' success.
    ''' </summary>
    Private Sub TxtItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown
        Try

            Dim strItem As String

            strItem = txtItem.Text.Trim

            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Enter
                    If Me.ValidateItem2 Then ShowVersion()

            End Select

        Catch ex As Exception
            mstrError = ex.Message

        End Try
    End Sub
    ''' <summary>
    ''' Leaving the box runs the same lookup. ValidateItem2 clears the text, so a Validated that
    ''' follows an Enter sees an empty box and returns False without redrawing.
    ''' </summary>
    Private Sub txtItem_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItem.Validated
        If Me.ValidateItem2 Then ShowVersion()
    End Sub
    ''' <summary>
    ''' GetItemDetails returns a Boolean that is stored here as an Integer, so True becomes -1 and
    ''' False becomes 0. Both branches clear the box and keep focus on it. The method returns True
    ''' whether or not the item was found, and False only for empty input or an exception.
    ''' </summary>
    Function ValidateItem2() As Boolean

        Try
            Dim strItemNum As String
            Dim intLoc As Integer

            strItemNum = txtItem.Text.Trim
            If strItemNum.Length > 0 Then
                intLoc = GetItemDetails()
                If intLoc <> 0 Then
                    Me.txtItem.Focus()
                    Me.txtItem.Text = ""
                    Me.txtItem.Select(0, strItemNum.Length)
                    Return True
                Else
                    Me.txtItem.Focus()
                    Me.txtItem.Text = ""
                    Me.txtItem.Select(0, strItemNum.Length)
                End If
            Else
                Throw New Exception("Enter item number before pressing Enter")
            End If


            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Replaces mobjItem2 with a fresh item after cleaning up the old one. Input of at most 8
    ''' characters is first tried as a direct item number; otherwise, or if that fails,
    ''' FindViaDACLogic searches. "Not in File" clears the labels and fails, a found item updates
    ''' the box and labels, and an empty description shows the lookup's message and fails. Errors
    ''' are caught here, so callers only see the Boolean.
    ''' </summary>
    Private Function GetItemDetails() As Boolean
        Dim blnLoaded As Boolean = False
        Try
            If mobjItem2 IsNot Nothing Then
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If

            mobjItem2 = New clsSQLItem

            '<-For now I just want it to load data based on the item in the file.
            If txtItem.Text.Trim.Length <= 8 Then
                If mobjItem2.LoadItem(txtItem.Text) Then
                    lblItemDescription.Text = mobjItem2.strItem.Trim
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    blnLoaded = True
                End If
            End If
            If Not blnLoaded Then
                mobjItem2.FindViaDACLogic(txtItem.Text, "None")
                If mobjItem2.strItem.Trim.Length > 0 Then
                    If mobjItem2.strItem = "Not in File" Then
                        Me.lblItemDescription.Text = "Item not found"
                        Me.lblRtlPakDesc.Text = ""
                        Throw New Exception("Item not found.")
                    Else
                        ' When the search returns the item number "000000", the typed text is kept
                        ' as the number. Otherwise the found number replaces the typed text.
                        If mobjItem2.strItemNum = "000000" Then
                            mobjItem2.strItemNum = Me.txtItem.Text
                        Else
                            Me.txtItem.Text = mobjItem2.strItemNum
                        End If
                        Me.txtItem.Text = mobjItem2.strItemNum
                        lblItemDescription.Text = mobjItem2.strItem.Trim
                        lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                        blnLoaded = True
                    End If
                Else
                    lblItemDescription.Text = mobjItem2.strItem.Trim 'Set a message returned from the UpdatePLU
                    lblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    blnLoaded = False
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            blnLoaded = False

        End Try

        Return blnLoaded

    End Function


#End Region

    ''' <summary>
    ''' Resets the document and reloads the selected version and sales order so the export uses the
    ''' current selections. It then copies the dialog options onto mcls and exports. One retail row
    ''' or fewer triggers a warning that sample data will be used, but the export still proceeds.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        '-Export to PDF

        Try

            Call mcls.ResetDocument()

            Call LoadVersion()
            Call LoadSOData()
            If mcls.ObjLabelVersions.DtRetailData.Rows.Count <= 1 Then
                MsgBox("Select the items to export on the items tab, sample data will be used.")
            End If

            mcls.BlnPrintHeader = Me.chkPrintHeader.Checked
            mcls.BlnPDFView8511 = Me.chkPrint8511Sheet.Checked
            mcls.IntDisplayRetailIndex = Me.cboDisplayRetail.SelectedIndex
            mcls.IntUPCUnitIndex = Me.cboUPCUnit.SelectedIndex
            ' Val reads the leading number of the offset text; for example, "12" gives 12 and
            ' blank gives 0.
            mcls.IntPrinterOffset = Val(Me.txtPrinterOffset.Text)
            mcls.BlnExcludeLogo = Me.chkExcLogo.Checked
            mcls.BlnExcludeRetail = Me.chkExcRetail.Checked

            If mcls.ExportToPDF() = False Then
                mstrMessage = "Could not export.  " & mcls.StrError
                Throw New Exception(mstrMessage)
            End If


        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError

        End Try

    End Sub

    ''' <summary>
    ''' Prints TextToBePrinted on the printer named in txtPrinter. Print runs the PrintPage handler
    ''' before it returns, so the handler can be removed right after, and the Using block disposes
    ''' the document.
    ''' </summary>
    Private Function printText() As Boolean
        Try
            Using aDoc As New System.Drawing.Printing.PrintDocument

                aDoc.PrinterSettings.PrinterName = txtPrinter.Text

                AddHandler aDoc.PrintPage, AddressOf PrintPageHandler
                aDoc.Print()

                RemoveHandler aDoc.PrintPage, AddressOf PrintPageHandler
            End Using

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Draws the whole text as a single page at position 50, 50.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, _
                             ByVal args As PrintPageEventArgs)

        Dim printFont As New Font("Courier New", 9)
        args.Graphics.DrawString(TextToBePrinted, New Font(printFont, FontStyle.Regular) _
                                         , Brushes.Black, 50, 50)
    End Sub

    ''' <summary>
    ''' Prints picVersion only when scan printing is on and an item number has been looked up. The
    ''' handler is removed before it is added, so repeated calls attach it only once; removing a
    ''' handler that is not attached does nothing. With no lookup yet, mobjItem2 is Nothing, and the
    ''' resulting error goes to lblMessage.
    ''' </summary>
    Sub PrintImage()

        Try
            If chkScanPrint.Checked = False Then Exit Sub

            If Val(mobjItem2.strItemNum) = 0 Then
                Throw New Exception("Item not found- nothing to print")
            End If

            RemoveHandler PrintDocument1.PrintPage, AddressOf PrintDocument1_PrintPage
            AddHandler PrintDocument1.PrintPage, AddressOf PrintDocument1_PrintPage
            PrintDocument1.Print()

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try

    End Sub

    ''' <summary>
    ''' Draws the preview image at the top of the page, moved right by the offset text read with
    ''' Val; for example, "20" shifts it 20 units in the page's graphics units.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs)
        Try

            'Get printer settings from gui.
            Dim bmpX As Image
            bmpX = Me.picVersion.Image

            Dim lngPOffset As Integer = Val(txtPrinterOffset.Text)

            ' RotateFlip changes the image held by picVersion itself, so the preview turns as
            ' well, and each further print with the box checked turns it another half turn.
            If chkRotate180.Checked = True Then

                bmpX.RotateFlip(RotateFlipType.Rotate180FlipNone)
            End If


            e.Graphics.DrawImage(bmpX, lngPOffset, 0) 'Draw the image at the top, shifted by the printer offset

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError

        End Try

    End Sub

    ''' <summary>
    ''' The log and the labels grid swap visibility, so exactly one of them shows.
    ''' </summary>
    Private Sub chkShowLog_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowLog.CheckedChanged
        Try
            rtbLog.Visible = chkShowLog.Checked
            dgLabels.Visible = Not chkShowLog.Checked

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The printer name can be edited only while the network printer box is checked.
    ''' </summary>
    Private Sub chkNetworkPrinter_CheckedChanged(sender As Object, e As EventArgs) Handles chkNetworkPrinter.CheckedChanged
        Try
            Dim chk As CheckBox = sender
            txtPrinter.Enabled = chk.Checked

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
    ''' </summary>
    Private Sub btnZebra_Click(sender As Object, e As EventArgs) Handles btnZebra.Click
        Dim dia As New diaZALVERIAZebra
        dia.ShowDialog()
        dia.Close()
        dia.Dispose()
    End Sub

    ''' <summary>
    ''' First opens the labels guide, whose path comes from the support path with the start
    ''' document's file name swapped out. If that fails, it opens the help PDF under the install
    ''' path. When that file does not exist either, the message appears in lblMessage.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try

            Dim strHelpFile As String
            strHelpFile = objSettings.strInstallPath & "DEPHelp\DEPLabels.pdf"

            'first try to open the help file from the support path.
            Dim sFile As String = gstrSupportPath.Replace("Start.pdf", "ZALVERIA-Labels.pdf")


            Try
                System.Diagnostics.Process.Start(sFile)

            Catch ex As Exception
                mstrError = ex.Message

                'if not available then try this file.
                If File.Exists(strHelpFile) Then
                    System.Diagnostics.Process.Start(strHelpFile)
                Else
                    Throw New Exception("Help file has not been installed.")
                End If
            End Try

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError

        End Try

    End Sub



End Class
