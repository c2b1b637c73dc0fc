' Shows a modal dialog that loads retail label sheet versions and the selected sales order's
' lines, lets the user pick a version, preview an item image from a grid cell, and export labels
' to PDF. Dialog_Load runs the setup in a fixed order: clear the log, delete leftover gif files,
' enable printing, create the ClsPDFRetailLabels instance and fill the versions combo, then bind
' the order lines to the grid before showing the form. Every later handler goes through the single
' mcls instance created in InitClass, so they all depend on Dialog_Load having run first. Each
' method catches its own exceptions and reports them through mstrError, lblMessage and the rtbLog
' text box instead of passing them up.
Imports System.Net
Imports System.IO

Public Class FrmDEPPrintLabels
    '###############################################################################################################################
    Private WithEvents mcls As ClsPDFRetailLabels

    ''' <summary>
    ''' Only btnPrint_Click writes this, and it appends without clearing, so text builds up across
    ''' failed exports.
    ''' </summary>
    Private mstrMessage As String = ""
    Private mstrError As String = ""
    ''' <summary>
    ''' Written only by CleanUpFiles on an exception and never shown on the form.
    ''' </summary>
    Private mstrLog As String = ""

    ''' <summary>
    ''' A value of -1 means not yet set; LoadSettings sets both indexes to 0, and RefreshUI uses
    ''' mintVersionIndex as the combo's SelectedIndex.
    ''' </summary>
    Private mintDisplayRetailIndex As Integer = -1
    Private mintVersionIndex As Integer = -1
    ''' <summary>
    ''' Holds the IDName column of the selected combo row, later turned into a version ID with Val,
    ''' so "12" becomes 12.
    ''' </summary>
    Private mstrVersionIDName As String = ""

    '###############################################################################################################################
    Public Sub Dialog_Load()
        ' InitLogging must come first so that log lines from the later steps land in a cleared
        ' log, and InitClass must run before LoadSalesOrder because the latter uses mcls;
        ' ShowDialog blocks until the form closes.
        Try
            'Init code goes here
            InitLogging()
            ' The Boolean results of CleanUpFiles and LoadSecurity are ignored, so their failures
            ' never stop the dialog from opening.
            CleanUpFiles()
            LoadSecurity()

            InitClass()
            LoadSalesOrder()

            Me.ShowDialog()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    '###############################################################################################################################
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The caller of ShowDialog receives Cancel as the result.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '###############################################################################################################################
    'Will reset error, log
    Private Function InitLogging() As Boolean
        Try
            ' Clears the error and both display areas before the first log line is written.
            mstrError = ""
            Me.lblMessage.Text = ""
            Me.rtbLog.Text = ""
            AddToLog("Initialize Logging")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            AddToLog("*** Error: " & mstrError)
            Return False
        End Try
    End Function
    '###############################################################################################################################
    'Load security for this application
    Private Function LoadSecurity() As Boolean
        Try
            ' Print is enabled without any condition; only an exception in this block disables it.
            AddToLog("Security Check")

            'Setting form permission
            btnPrint.Enabled = True

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            AddToLog("*** Error: " & mstrError)

            btnPrint.Enabled = False

            Return False
        End Try
    End Function
    '###############################################################################################################################
    'Clear log
    Private Function ClearLog() As Boolean
        Try
            ' Failures here update the label only, not the log.
            Me.rtbLog.Text = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    '###############################################################################################################################
    'Add a message to the log
    Private Function AddToLog(ByVal pstrMessage As String) As Boolean
        Try
            ' The whole Text is reassigned on each call, so the log grows by one CRLF-terminated
            ' line. Errors go only to the label, because logging them here would call AddToLog
            ' again.
            Me.rtbLog.Text &= pstrMessage & vbCrLf
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    '###############################################################################################################################
    'Clean up files in a directory
    Private Function CleanUpFiles() As Boolean
        Try
            ' Each wildcard pattern is deleted in its own RecursiveDelete call under
            ' strRetailLabelsPath. A False result only appends to mstrError; it does not skip the
            ' second pattern or change the True return.
            Dim strPattern As String = "Pag*.gif"

            If RecursiveDelete(objSettings.strRetailLabelsPath, strPattern) = False Then mstrError &= "Could not delete existing files." & vbCrLf

            strPattern = "RSL*.gif"

            If RecursiveDelete(objSettings.strRetailLabelsPath, strPattern) = False Then mstrError &= "Could not delete existing files." & vbCrLf


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= mstrError & vbCrLf
            Return False
        End Try
    End Function
    '###############################################################################################################################
    'Load the class
    Private Function InitClass() As Boolean
        Try
            ' Drops any previous instance so a repeated call starts from a fresh object.
            If mcls IsNot Nothing Then mcls = Nothing

            mcls = New ClsPDFRetailLabels
            ' The folder structure must be created before the combo is filled. Both failures
            ' become exceptions carrying the class's StrError, so the catch reports them with the
            ' same "***" prefix.
            If mcls.InitFolderStructure = False Then
                Throw New Exception(mcls.StrError)
            End If

            If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then
                Throw New Exception(mcls.StrError)
            End If

            AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)

            'If there are no sheets, then try to reinit sheets and versions.
            If mcls.ObjLabelVersions.IntLabelVersionsCount = 0 Then
                ' If the reload fails, the problem is only logged and the function still returns
                ' True, leaving the combo empty.
                If mcls.ObjLabelVersions.InitLabelSheetsAndVersions = False Then
                    AddToLog("Couldn't load sheets and versions: " & mcls.ObjLabelVersions.strError)
                Else
                    If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then
                        Throw New Exception(mcls.StrError)
                    End If

                    AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)
                End If
            End If


            Return True

        Catch ex As Exception
            mstrError = "***" & ex.Message
            Me.lblMessage.Text = mstrError
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    '###############################################################################################################################
    'Reload sheets versions from the database.  If they are not in the db,
    '   re-read from file and save them to the db.
    Private Sub BtnReload_Click(sender As Object, e As EventArgs)
        Try
            ' Reloads only when the drop reports success; btnReset_Click, by contrast, ignores the
            ' drop result.
            If mcls.ObjLabelVersions.DropLabelSheetsAndVersions = True Then

                If mcls.ObjLabelVersions.InitLabelSheetsAndVersions = False Then
                    AddToLog("Couldn't load sheets and versions: " & mcls.ObjLabelVersions.strError)
                Else
                    If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then
                        Throw New Exception(mcls.StrError)
                    End If

                    AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)
                End If
            Else
                MsgBox("Could not reload data, try again later.")
            End If

        Catch ex As Exception
            ' Logs the stored mstrError, which this handler never sets, so the text is whatever
            ' earlier error was left there.
            AddToLog("Couldn't reload: " & mstrError)
        End Try
    End Sub

    '###############################################################################################################################
    'Load the interface with app props
    Private Function LoadSettings() As Boolean
        Try

            ' Points both indexes at the first entry.
            mintVersionIndex = 0
            mintDisplayRetailIndex = 0


            Return True
        Catch ex As Exception
            mstrError = "***" & ex.Message
            Me.lblMessage.Text = mstrError
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    '###############################################################################################################################
    'Set combo box selection from filter
    Private Sub RefreshUI()
        Try
            ' Setting SelectedIndex raises SelectedIndexChanged, which reloads the version. An
            ' index of -1 clears the selection, and an out-of-range index throws into the catch.
            Me.cboVersions.SelectedIndex = mintVersionIndex

        Catch ex As Exception
            mstrError = "***" & ex.Message
            AddToLog(mstrError)
            Me.lblMessage.Text = mstrError
        End Try
    End Sub


    '###############################################################################################################################
    Private Sub CboVersions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVersions.SelectedIndexChanged
        Try
            ' SelectedItem is Nothing while the combo is cleared or rebound, so nothing is loaded
            ' then.
            If Me.cboVersions.SelectedItem Is Nothing Then Exit Sub
            ' The cast requires the combo items to be DataRowView rows with an IDName column;
            ' anything else throws into the catch.
            mstrVersionIDName = CType(Me.cboVersions.SelectedItem, DataRowView)("IDName")

            ' Val reads the leading number, so "7" gives 7 and non-numeric text gives 0.
            If mcls.ObjLabelVersions.LoadVersionFromDB(CInt(Val(mstrVersionIDName))) = False Then Throw New Exception("Couldn't load version.")

            ' The data load uses the version ID set by the previous call. If it fails, both labels
            ' fall back to their bare prefixes.
            If mcls.ObjLabelVersions.LoadVersionDataFromDB(mcls.ObjLabelVersions.ObjLabelVersion.IntVersionID) = False Then

                lblSheet.Text = "Sheet: "
                lblVersion.Text = "Version: "

            Else

                lblSheet.Text = "Sheet: " & mcls.ObjLabelVersions.ObjLabelSheet.StrDescription
                lblVersion.Text = "Version: " & mcls.ObjLabelVersions.ObjLabelVersion.StrName
            End If

        Catch ex As Exception
            mstrError = "***" & ex.Message
            AddToLog(mstrError)
            Me.lblMessage.Text = mstrError
        End Try
    End Sub
    '###############################################################################################################################
    Private Function LoadSalesOrder() As Boolean
        Try
            ' An Integer compared with Nothing tests for 0, so an order ID of 0 returns False
            ' before the grid is touched.
            Dim lngOrder As Integer = objSettings.objSelOrder.IntOrderID
            Dim strCustNum As String = ""

            If lngOrder = Nothing Then Return False

            strCustNum = objSettings.objSelOrder.StrCustNum

            'Command the class to load data from a sales order(s)
            If mcls.ObjLabelVersions.ImportSOLinesFromDB(strCustNum, lngOrder) = False Then
                AddToLog("***Couldn't load order: " & lngOrder)
            End If

            ' The grid is bound even if the import failed, and then shows whatever DtRetailData
            ' already holds.
            Me.dg.DataSource = mcls.ObjLabelVersions.DtRetailData

            Return True
        Catch ex As Exception
            ' Like BtnReload_Click, this logs the stored mstrError rather than ex.Message.
            AddToLog("Couldn't load SO: " & mstrError)
            Return False
        End Try
    End Function
    '###############################################################################################################################
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined without adding a separator, so it must end with one for the
            ' path to resolve.
            Dim mstrHelpPath As String = objSettings.strInstallPath & "DEPHelp\" & "DEPPrintLabels.pdf"
            If IO.File.Exists(mstrHelpPath) Then
                ' Opens the PDF with whatever application the system associates with the file
                ' type.
                Process.Start(mstrHelpPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            ' A colour value of 1 makes strMessage prefix the text with "Error : ".
            strMessage(mstrError, 1)
        End Try
    End Sub
    '###############################################################################################################################
    Private Sub btnHelp_MouseHover(sender As Object, e As EventArgs) Handles btnHelp.MouseHover
        Try
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")

        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    '###############################################################################################################################
    Private Sub btnHelp_MouseLeave(sender As Object, e As EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")

        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    '###############################################################################################################################
    'Display message
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        ' The colour is worked out but never applied to the label. A blank or whitespace message
        ' leaves the label unchanged, so the MouseLeave call with "" does not clear the hover
        ' text.
        Dim lngColor As New System.Drawing.Color

        'Clear color
        lngColor = System.Drawing.Color.Black

        'Possible error message.
        If pintColor > 0 Then
            lngColor = System.Drawing.Color.Red

            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = "Error : " & pstrMessage
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                lblMessage.Text = pstrMessage
            End If
        End If
    End Sub

    '###############################################################################################################################
    'Display message
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim lngColor As New System.Drawing.Color

        'Clear color
        lngColor = System.Drawing.Color.Black

        ' A blank message returns before any label update or message box.
        If pstrMessage.Trim.Length = 0 Then Exit Sub


        ' Both branches use the Information icon; only the caption suffix and the label prefix
        ' differ.
        If pintColor > 0 Then
            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
    End Sub
    '###############################################################################################################################
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            ' With one row or none, the user is warned but the export still runs.
            If mcls.ObjLabelVersions.DtRetailData.Rows.Count <= 1 Then
                MsgBox("Select the items to export on the items tab, sample data will be used.")
            End If

            'Set export output type flags
            mcls.BlnPrintHeader = False
            ' Output flags are fixed; only the two checkboxes below come from the user.
            mcls.BlnPDFView8511 = True

            'Set default properties
            mcls.IntDisplayRetailIndex = 0
            mcls.IntUPCUnitIndex = 1
            mcls.IntPrinterOffset = 0

            mcls.BlnExcludeLogo = chkExcLogo.Checked
            mcls.BlnExcludeRetail = chkExcRetail.Checked

            'Print the labels to PDF 8.5x11 format
            'Either from the online folder or from the server.
            'This will not use the spreadsheet
            If mcls.ExportToPDF = False Then
                ' Combines the accumulated mstrMessage with the class's StrError before raising it
                ' to the catch.
                mstrMessage += "Could not export.  " & mcls.StrError
                Throw New Exception(mstrMessage)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    '###############################################################################################################################
    'Reload sheets versions from the database.  If they are not in the db,
    '   re-read from file and save them to the db.
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        Try
            ' The drop result is discarded, so reinitialising runs even if the drop failed.
            mcls.ObjLabelVersions.DropLabelSheetsAndVersions()


            If mcls.ObjLabelVersions.InitLabelSheetsAndVersions = False Then
                AddToLog("Couldn't load sheets and versions: " & mcls.ObjLabelVersions.strError)
            Else
                If mcls.FillLabelVersionsCBO(Me.cboVersions) = False Then
                    Throw New Exception(mcls.StrError)
                End If

                AddToLog("Versions: " & mcls.ObjLabelVersions.IntLabelVersionsCount)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("Couldn't reset: " & mstrError)
        End Try
    End Sub

    '###############################################################################################################################
    Private Sub dg_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellContentClick
        Try
            ' Header clicks give index -1; the column is checked before its Name is read so the
            ' lookup cannot go out of range.
            If e.ColumnIndex < 0 Then Exit Sub
            Dim col As String = dg.Columns(e.ColumnIndex).Name

            If e.RowIndex < 0 Then Exit Sub

            Dim imageName As String = "NoImage"
            Dim image As String = "NoImage.png"
            Dim defaultImageLocation As String = "https://item-images.example/NoImage.png"
            Dim imageUrl As String = ""

            Try

                ' Only the UPC1 to UPC4 columns take the cell value; any other column keeps the
                ' NoImage placeholder, which Val turns into 0 and so clears the picture.
                Select Case col
                    Case "UPC1"
                        ' A cell Value of Nothing throws here and is reported by the inner catch
                        ' as "Could not open detail".
                        imageName = dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                        image = imageName & ".jpg"
                    Case "UPC2"
                        imageName = dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                        image = imageName & ".jpg"
                    Case "UPC3"
                        imageName = dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                        image = imageName & ".jpg"
                    Case "UPC4"
                        imageName = dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                        image = imageName & ".jpg"
                    Case Else
                        imageName = "NoImage"
                        image = imageName & ".png"
                End Select


                ' A cell "123" gives Val 123 > 0 and the image name "123.jpg". Text with a leading
                ' letter or only zeros gives 0 and clears the details instead.
                If Val(imageName) > 0 Then
                    grpItemDetails.Text = "Item Details: " & imageName
                    ' Swaps the placeholder file name in the default URL, so item images are
                    ' looked up in the same folder as the placeholder.
                    imageUrl = defaultImageLocation.Replace("NoImage.png", image)

                    ' Cleared first so that a failed download does not leave the previous item's
                    ' picture showing.
                    picItemImage.Image = Nothing
                    Try
                        ' Downloads synchronously on the UI thread and decodes the bytes as a
                        ' Bitmap; any failure falls back to the placeholder image.
                        picItemImage.Image = New Bitmap(New MemoryStream(New WebClient().DownloadData(imageUrl)))
                    Catch ex As Exception
                        mstrError = ex.Message
                        ' If the placeholder download also fails, that exception reaches the
                        ' middle catch and is shown as "Could not open detail".
                        picItemImage.Image = New Bitmap(New MemoryStream(New WebClient().DownloadData(defaultImageLocation)))

                    End Try

                Else
                    grpItemDetails.Text = "Item Details: "
                    imageUrl = ""
                    picItemImage.Image = Nothing

                End If
            Catch ex As Exception
                strMessage("Could not open detail: " & ex.Message)
            End Try
        Catch ex As Exception
            strMessage(ex.Message)
        End Try

    End Sub
End Class
