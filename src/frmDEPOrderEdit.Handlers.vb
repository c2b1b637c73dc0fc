' Handles the order-edit screen's events: the history filters, child screens, report links,
' customer, item and quantity entry, the lines grid, the header fields, the order buttons and the
' scanner load. Header and line edits go straight to the shared order object
' objSettings.objSelOrder through its Change… and line methods, and any visible change is then
' redrawn with RefreshGridNew followed by UpdatePrices. The mblnLoading flag separates values set
' while the screen fills from a user's edits; while it is True, several handlers only sync their
' control or return early instead of writing to the order. Child screens are opened modally, then
' closed and released, and the product history filter passes its choice through mintFilterBy and
' mstrFilterBy. Scanner loads read barcodes by scan type and hand them to ProcessScanCodes, with
' mblnAlreadyLoaded guarding against loading the same scans twice.
Imports System.IO
Imports System.ComponentModel

Partial Public Class frmDEPOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Updates objSettings.strDefaultWarehouse only for a user's change, and only while the order
    ''' has no lines. When lines exist, the text is put back to the stored default. That assignment
    ''' raises this handler again, but the text now equals the default, so the guard skips it and
    ''' there is no loop. Errors are kept in mstrError and not shown.
    ''' </summary>
    Private Sub CboWarehouse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWarehouse.SelectedIndexChanged
        Try

            If mblnLoading = False AndAlso cboWarehouse.Text <> objSettings.strDefaultWarehouse Then

                If dgLines.Rows.Count > 0 Then
                    MsgBox("Warehouse cannot be changed once lines are added to the order.  Create a new order or delete the existing lines.", MsgBoxStyle.Information, "Warehouse Change Not Allowed")
                    cboWarehouse.Text = objSettings.strDefaultWarehouse
                    Exit Sub
                End If

                objSettings.strDefaultWarehouse = cboWarehouse.Text
            End If

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' While loading, selects the entry whose first character equals the order's stored reason
    ''' code. After loading, a pick whose first character differs is written with ChangeReason. The
    ''' code is only the first character of an entry, so entries need distinct leading characters.
    ''' Empty text makes Substring throw, and the catch shows the message.
    ''' </summary>
    Private Sub CboDefReason_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefReason.SelectedIndexChanged
        Dim intOrderID As Integer
        Dim intIdx As Integer

        Try

            If mblnLoading = True Then
                For intIdx = 0 To cboDefReason.Items.Count - 1
                    If objSettings.objSelOrder.StrDefaultCR = cboDefReason.Items(intIdx).ToString.Substring(0, 1) Then
                        cboDefReason.SelectedIndex = intIdx
                        Exit For
                    End If
                Next
            Else
                'change the default reason at the DB level
                If objSettings.objSelOrder.StrDefaultCR <> cboDefReason.Text.Trim.Substring(0, 1) Then
                    ' On success the order is not patched but read again from the database: the ID
                    ' is kept, the old object is cleaned up and replaced, LoadOrder reloads it,
                    ' and then the grid and prices are redrawn, in that order.
                    If objSettings.objSelOrder.ChangeReason(cboDefReason.Text.Trim.Substring(0, 1)) = False Then
                        PlayBeep()
                    Else
                        'save off the order ID
                        intOrderID = objSettings.objSelOrder.IntOrderID

                        'cleanup the current selected order object
                        objSettings.objSelOrder.Cleanup()

                        ' objSelOrder lives on objSettings, so replacing it here changes the order
                        ' that every other method of this form works on from now on.
                        objSettings.objSelOrder = Nothing
                        objSettings.objSelOrder = New ClsSQLOrder

                        'reload the selected order
                        objSettings.objSelOrder.LoadOrder(intOrderID)

                        'refetch the lines
                        RefreshGridNew()

                        UpdatePrices()
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Applies only to orders whose IntType is 2; for any other type the picker is left alone. The
    ''' stored ship date is six-digit text in month, day, two-digit-year form. It is parsed with the
    ''' invariant culture, so the machine's regional settings don't change the result.
    ''' </summary>
    Private Sub DtpShipDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpShipDate.ValueChanged
        Dim intOrderID As Integer
        Dim strDate As String

        Try
            If objSettings.objSelOrder.IntType <> 2 Then
                Exit Sub
            End If

            If mblnLoading = True Then
                ' Setting the picker raises ValueChanged again, but mblnLoading is still True, so
                ' that call only parses the same value again. A stored string that doesn't fit the
                ' six-digit form makes ParseExact throw, and the catch reports it.
                dtpShipDate.Value = Date.ParseExact(objSettings.objSelOrder.StrShipDate.Trim, "MMddyy", Globalization.CultureInfo.InvariantCulture)
            Else
                ' The picker's value is turned back into the same six-digit text so it can be
                ' compared with the stored string; only a real change reaches ChangeShipDate.
                strDate = dtpShipDate.Value.ToString("MMddyy")
                'change the ship date at the DB level
                If objSettings.objSelOrder.StrShipDate <> strDate Then
                    ' On success the order object is replaced and reloaded by ID, as in the reason
                    ' handler. The grid and prices are not redrawn in this handler.
                    If objSettings.objSelOrder.ChangeShipDate(strDate) = False Then
                        PlayBeep()
                    Else
                        'save off the order ID
                        intOrderID = objSettings.objSelOrder.IntOrderID

                        'cleanup the current selected order object
                        objSettings.objSelOrder.Cleanup()

                        objSettings.objSelOrder = Nothing
                        objSettings.objSelOrder = New ClsSQLOrder

                        'reload the selected order
                        objSettings.objSelOrder.LoadOrder(intOrderID)
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the first column of the selected row into mstrFilterBy. The items are DataRowView
    ''' whether the source is a DataTable or the DataView that the colour buttons bind. With no
    ''' source, SelectedItem is Nothing and the lookup throws; mstrFilterBy keeps its old value and
    ''' the error goes only to mstrError.
    ''' </summary>
    Private Sub CboCategories_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCategories.SelectedIndexChanged

        Try
            mstrFilterBy = CStr(CType(cboCategories.SelectedItem, DataRowView).Item(0))

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Binds the sales classes to the filter list when LoadSalesClasses succeeds; otherwise it
    ''' gives the list an empty table and disables it. It returns True in both cases, and only an
    ''' exception gives False. Its caller ignores the result and checks intSalesClassCount itself.
    ''' </summary>
    Private Function LoadAllSalesClasses() As Boolean
        Try

            cboCategories.Text = ""

            If objSettings.objClasses.LoadSalesClasses = True Then
                cboCategories.DataSource = objSettings.objClasses.dtSalesClasses
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True
            Else
                cboCategories.Text = ""
                cboCategories.DataSource = New DataTable
                cboCategories.Enabled = False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the product history filter: mintFilterBy 0 means no filter, and the list and the
    ''' search button are turned off. Exceptions here are discarded.
    ''' </summary>
    Private Sub BtnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAll.Click

        Try

                EnablePHColors(False)


                lblHistoryFilter.Text = "No filter selected"
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                btnProductSearch.Enabled = False
                mintFilterBy = 0

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' mintFilterBy follows the button: 1 for category, 2 for sales class, 3 for product class and
    ''' 4 for product heading, and it falls back to 0 whenever the chosen source has no rows. Every
    ''' filter button except the heading one hides the colour buttons first.
    ''' </summary>
    Private Sub BtnShowCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowCat.Click
        Try
            EnablePHColors(False)


            If objSettings.objClasses.intCategoryCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Category"
                mintFilterBy = 1
                cboCategories.DataSource = objSettings.objClasses.dtCategories
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True

                cboClass.Enabled = True
                ' Only the category filter enables cboClass. The first category becomes the
                ' starting choice, and the list's change handler keeps mstrFilterBy in step with
                ' the selection.
                cboCategories.SelectedIndex = 0
                btnProductSearch.Enabled = True
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                cboClass.Enabled = False
                btnProductSearch.Enabled = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other filters, the sales classes are loaded again on each click before the count
    ''' is checked. The class list gets an empty table and is disabled, because only the category
    ''' filter uses it.
    ''' </summary>
    Private Sub BtnShowSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowSC.Click
        Try
            EnablePHColors(False)
            Call LoadAllSalesClasses()

            If objSettings.objClasses.intSalesClassCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Sales Class"
                mintFilterBy = 2
                cboCategories.DataSource = objSettings.objClasses.dtSalesClasses
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True

                cboClass.DataSource = New DataTable
                cboClass.Enabled = False


               btnProductSearch.Enabled = True
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False

                cboClass.DataSource = New DataTable
                cboClass.Enabled = False

                btnProductSearch.Enabled = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Product classes come from the data already held by objSettings.objClasses, and nothing is
    ''' reloaded. The class list gets an empty DataTable rather than Nothing, as in the other
    ''' filters that are not by category.
    ''' </summary>
    Private Sub BtnShowPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPC.Click
        Try

                EnablePHColors(False)

                If objSettings.objClasses.intProductClassCount > 0 Then
                    lblHistoryFilter.Text = "Filter by Selected Product Class"
                    mintFilterBy = 3

                    cboCategories.DataSource = objSettings.objClasses.dtProductClasses
                    cboCategories.DisplayMember = "Display"
                    cboCategories.Enabled = True

                    cboClass.DataSource = New DataTable
                    cboClass.Enabled = False


                    btnProductSearch.Enabled = True

                Else
                    lblHistoryFilter.Text = "No filter selected"
                    mintFilterBy = 0
                    cboCategories.DataSource = Nothing
                    cboCategories.Enabled = False

                    cboClass.DataSource = New DataTable
                    cboClass.Enabled = False

                   
                    btnProductSearch.Enabled = False
                End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The heading filter is the only one that shows the colour buttons, and only when headings
    ''' exist. A colour click then narrows this same list.
    ''' </summary>
    Private Sub BtnShowPH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPH.Click
        Try

            If objSettings.objClasses.intProductHeadingCount > 0 Then
                lblHistoryFilter.Text = "Filter by Selected Product Heading"
                mintFilterBy = 4

                cboCategories.DataSource = objSettings.objClasses.dtProductHeadings
                cboCategories.DisplayMember = "Display"
                cboCategories.Enabled = True

                cboClass.DataSource = New DataTable
                cboClass.Enabled = False

                btnProductSearch.Enabled = True
                EnablePHColors(True)
            Else
                lblHistoryFilter.Text = "No filter selected"
                mintFilterBy = 0
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                cboClass.DataSource = New DataTable
                cboClass.Enabled = False
                btnProductSearch.Enabled = False
                EnablePHColors(False)
            End If


        Catch ex As Exception

        End Try
    End Sub

  
    ''' <summary>
    ''' Shows or hides all nine colour buttons together; each of them is handled by
    ''' btnPHColor_Click.
    ''' </summary>
    Private Sub EnablePHColors(ByVal pblnEnable As Boolean)


        Try
            btnPHWhite.Visible = pblnEnable
            btnPHPink.Visible = pblnEnable
            btnPHYellow.Visible = pblnEnable
            btnPHGreen.Visible = pblnEnable
            btnPHTan.Visible = pblnEnable
            btnPHBlue.Visible = pblnEnable
            btnPHGray.Visible = pblnEnable
            btnPHOrange.Visible = pblnEnable
            btnPHPurple.Visible = pblnEnable

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The history button is enabled only when the selected customer's LoadDeviceHistory returns
    ''' True. With no selected customer, the method returns and the button keeps its state.
    ''' </summary>
    Private Sub CheckForDeviceHistory()
        Try

            If objSettings.objCustomers.objSelCustomer Is Nothing Then Exit Sub

            If objSettings.objCustomers.objSelCustomer.LoadDeviceHistory = True Then
                btnHistory.Enabled = True
            Else
                btnHistory.Enabled = False
            End If

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    Private Sub btnHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistory.Click
        Try
            Call LoadDeviceHistory()
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the device history screen modally. The field is created if it is empty, and frmParent
    ''' is set only if it is unset. After ShowDialog returns, the form is closed and the field
    ''' cleared, so each call builds a new screen. The customer history, product search, hot list
    ''' and voids screens follow the same steps.
    ''' </summary>
    Private Sub LoadDeviceHistory()
        Try
            If frmDeviceHistory Is Nothing Then
                frmDeviceHistory = New frmDEPDeviceHistory
            End If

            If frmDeviceHistory.frmParent Is Nothing Then
                frmDeviceHistory.frmParent = Me
            End If

            frmDeviceHistory.ShowDialog()

            frmDeviceHistory.Close()

            frmDeviceHistory = Nothing

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try

    End Sub

    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try
            Call LoadProductSearch()
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Used by both the product search button and the catalog button, with the same create, show,
    ''' close and release steps as LoadDeviceHistory.
    ''' </summary>
    Private Sub LoadProductSearch()
        Try
            If frmProductSearch Is Nothing Then
                frmProductSearch = New frmDEPProductSearch
            End If

            If frmProductSearch.frmParent Is Nothing Then
                frmProductSearch.frmParent = Me
            End If

            frmProductSearch.ShowDialog()

            frmProductSearch.Close()

            frmProductSearch = Nothing

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Same test as for device history, here driving the voids button from LoadVoidsReport.
    ''' </summary>
    Private Sub CheckForVoidsReport()
        Try

            If objSettings.objCustomers.objSelCustomer Is Nothing Then Exit Sub

            If objSettings.objCustomers.objSelCustomer.LoadVoidsReport = True Then
                btnVoids.Enabled = True
            Else
                btnVoids.Enabled = False
            End If

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Both branches set the same caption, so only Enabled depends on the result of
    ''' LoadCustomerHistory.
    ''' </summary>
    Private Sub CheckForCustomerHistory()
        Try

            If objSettings.objCustomers.objSelCustomer Is Nothing Then Exit Sub

            If objSettings.objCustomers.objSelCustomer.LoadCustomerHistory = True Then
                btnCustHistory.Enabled = True
                btnCustHistory.Text = "Customer History"
            Else
                btnCustHistory.Enabled = False
                btnCustHistory.Text = "Customer History"
            End If

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try

    End Sub

    ''' <summary>
    ''' chkUseNewCustHist chooses between the two customer history screens; both open through the
    ''' same modal pattern.
    ''' </summary>
    Private Sub btnCustHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustHistory.Click
        Try
            If chkUseNewCustHist.Checked = True Then
                Call LoadCustomerHistoryNew()
            Else
                Call LoadCustomerHistory()
            End If
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    Private Sub LoadCustomerHistory()
        Try
            If frmCustHistory Is Nothing Then
                frmCustHistory = New frmDEPCustHistory
            End If

            If frmCustHistory.frmParent Is Nothing Then
                frmCustHistory.frmParent = Me
            End If

            frmCustHistory.ShowDialog()

            frmCustHistory.Close()

            frmCustHistory = Nothing

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    Private Sub LoadCustomerHistoryNew()
        Try
            If frmCustHistory2 Is Nothing Then
                frmCustHistory2 = New frmDEPCustHistory2
            End If

            If frmCustHistory2.frmParent Is Nothing Then
                frmCustHistory2.frmParent = Me
            End If

            frmCustHistory2.ShowDialog()

            frmCustHistory2.Close()

            frmCustHistory2 = Nothing

        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub


    ''' <summary>
    ''' Process.Start given a plain link string hands it to the shell's default handler. A
    ''' Win32Exception from that is shown in a message box in both catch branches. Any other
    ''' exception is dropped by the outer Try.
    ''' </summary>
    Private Sub btnDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDC.Click
        Try
            Dim strWebsite As String = strDCSite

            Try
                Process.Start(strWebsite)
            Catch ex As Win32Exception When ex.ErrorCode = &H80004005
                MessageBox.Show(ex.Message)
            Catch ex As Win32Exception
                MessageBox.Show(ex.Message)
            End Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same shell launch as the button above, using strCompanySite.
    ''' </summary>
    Private Sub btnPortal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPortal.Click
        Try
            Dim strWebsite As String = strCompanySite

            Try
                Process.Start(strWebsite)
            Catch ex As Win32Exception When ex.ErrorCode = &H80004005
                MessageBox.Show(ex.Message)
            Catch ex As Win32Exception
                MessageBox.Show(ex.Message)
            End Try
        Catch ex As Exception

        End Try
        
    End Sub

    ''' <summary>
    ''' strCompanyEmail goes through the same shell launch, so the handler the shell picks depends
    ''' on the form of that string.
    ''' </summary>
    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        Try

            Dim strWebsite As String = strCompanyEmail

            Try
                Process.Start(strWebsite)
            Catch ex As Win32Exception When ex.ErrorCode = &H80004005
                MessageBox.Show(ex.Message)
            Catch ex As Win32Exception
                MessageBox.Show(ex.Message)
            End Try

        
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same shell launch and error handling for the last configured link.
    ''' </summary>
    Private Sub btnInfobate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfobate.Click
        Try
          
            Dim strWebsite As String = strInfobateLink

            Try
                Process.Start(strWebsite)
            Catch ex As Win32Exception When ex.ErrorCode = &H80004005
                MessageBox.Show(ex.Message)
            Catch ex As Win32Exception
                MessageBox.Show(ex.Message)
            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Column 0 holds the file name written by InternalLoadDOGrid. The file named by
    ''' strDOHotListFilename opens the hot list screen, and any other file is opened by the shell
    ''' from strDACOfficePath. A header click gives RowIndex -1; Rows(-1) then throws, and the outer
    ''' catch shows the error.
    ''' </summary>
    Private Sub dgDO_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDO.CellClick
        Dim strFilename As String

        Try
            strFilename = CStr(dgDO.Rows(e.RowIndex).Cells(0).Value)

            Try

                If strFilename = objSettings.strDOHotListFilename Then
                    If LoadHotListScreen() = False Then Throw New Exception("Hot list could not be loaded")
                Else

                    Process.Start(objSettings.strDACOfficePath & "\" & strFilename)
                End If
           

            Catch ex As Win32Exception
                MessageBox.Show(ex.Message)
            End Try

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps InternalLoadDOGrid and adds a fixed message when it returns False. That only happens
    ''' in its catch, which has already shown its own error.
    ''' </summary>
    Private Function LoadDOGrid() As Boolean
        Try

            If InternalLoadDOGrid() = False Then Throw New Exception("Couldn't load the offline DAC Office reports.")

            Return True
        Catch ex As Exception
            strMessage(ex.Message, 0)
            LoadDOGrid = False
        End Try

    End Function

    ''' <summary>
    ''' Fills the reports grid from the folder at strDACOfficePath. When blnDACOffice is off, the
    ''' grid and the hot list button are disabled and True is returned. Otherwise the folder is
    ''' created if missing, and each PDF in it becomes a row holding its name and time.
    ''' </summary>
    Private Function InternalLoadDOGrid() As Boolean
        Dim di As DirectoryInfo
        Dim intIdx As Integer
        Dim dtFiles As DataTable
        Dim drNew As DataRow
        Dim fiFile As FileInfo
        Dim intFileCount As Integer

        Try
            If objSettings.blnDACOffice = False Then
                btnHotList.Enabled = False
                dgDO.Enabled = False
                dgDO.DataSource = Nothing
                Return True
            End If

            If Directory.Exists(objSettings.strDACOfficePath) = False Then
                ' The note about creating the folder is added to mstrMessage rather than shown
                ' here.
                mstrMessage &= "Creating Directory: " & objSettings.strDACOfficePath
                Directory.CreateDirectory(objSettings.strDACOfficePath)
            End If

            btnHotList.Enabled = True
            dgDO.Enabled = True

            di = New DirectoryInfo(objSettings.strDACOfficePath)
            ' Get all files
            Dim fiArr As FileInfo() = di.GetFiles("*.*")

            intFileCount = 0

            'Make a Datatable to hold the values
            dtFiles = New DataTable

            ' A new DataTable has no columns, so this always adds Name and Created before any row
            ' is built.
            If dtFiles.Columns.Count = 0 Then
                dtFiles.Columns.Add("Name")
                dtFiles.Columns.Add("Created")
            End If

            ' The all-files list only decides whether to search at all; rows come from the
            ' separate PDF search. An empty folder, or one with no PDFs, leaves the grid bound to
            ' an empty two-column table.
            If fiArr.Length > 0 Then
                'iterate through the arr and add to datatable
                Try

                    Dim files = di.GetFiles("*.PDF")        ' allow us to filter our file types
                    For Each fiFile In files
                        drNew = dtFiles.NewRow()
                        drNew("Name") = fiFile.Name
                        ' The Created column holds LastWriteTime, the time the file was last
                        ' written.
                        drNew("Created") = fiFile.LastWriteTime
                        dtFiles.Rows.Add(drNew)
                        intFileCount = intFileCount + 1
                    Next
                Catch ex As Exception
                    ' If listing fails partway, the rows already added are still bound to the
                    ' grid, and the error goes only to mstrError.
                    mstrError = ex.Message
                End Try
            End If

            dgDO.DataSource = dtFiles

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A False from LoadHotListScreen is turned into an exception, so the shared catch shows a
    ''' message.
    ''' </summary>
    Private Sub btnHotList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHotList.Click
        Try
            If LoadHotListScreen() = False Then Throw New Exception("Hot list could not be loaded")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the hot list modally with the wait cursor on the reports grid. An error inside the
    ''' dialog is shown but still returns True. False comes only from the outer catch, and Finally
    ''' puts the arrow cursor back in every case.
    ''' </summary>
    Private Function LoadHotListScreen() As Boolean

        Try

            strMessage("", 0)

            dgDO.Cursor = Cursors.WaitCursor

            Try
                If frmHotList Is Nothing Then
                    frmHotList = New frmDEPHotList
                End If

                If frmHotList.frmParent Is Nothing Then
                    frmHotList.frmParent = Me
                End If

                frmHotList.ShowDialog()

                frmHotList.Close()

                frmHotList = Nothing

            Catch ex As Exception
                strMessage(ex.Message, 0)
            End Try

            Return True

        Catch ex As Exception
            LoadHotListScreen = False
            mstrError = ex.Message
            strMessage(mstrError, 1)
        Finally
            dgDO.Cursor = Cursors.Arrow
        End Try

    End Function

    Private Sub btnVoids_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVoids.Click
        Try
            If LoadVoidsReport() = False Then Throw New Exception("Voids Report could not be loaded")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the hot list screen, applied to the voids report, including the wait cursor on
    ''' dgDO.
    ''' </summary>
    Private Function LoadVoidsReport() As Boolean

        Try

            strMessage("", 0)

            dgDO.Cursor = Cursors.WaitCursor

            Try
                If frmVoidsReport Is Nothing Then
                    frmVoidsReport = New frmDEPVoidsReport
                End If

                If frmVoidsReport.frmParent Is Nothing Then
                    frmVoidsReport.frmParent = Me
                End If

                frmVoidsReport.ShowDialog()

                frmVoidsReport.Close()

                frmVoidsReport = Nothing

            Catch ex As Exception
                strMessage(ex.Message, 0)
            End Try

            Return True

        Catch ex As Exception
            LoadVoidsReport = False
            mstrError = ex.Message
            strMessage(mstrError, 1)
        Finally
            dgDO.Cursor = Cursors.Arrow
        End Try

    End Function

#Region " Order screen handlers "
    ''' <summary>
    ''' Double-clicking the status line shows the connection log held in objSettings.strDBCnnLog.
    ''' </summary>
    Private Sub lblMessage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMessage.DoubleClick
        MsgBox(objSettings.strDBCnnLog)
    End Sub

    ''' <summary>
    ''' Double-clicking the autosave picture shows strBatteryMessage.
    ''' </summary>
    Private Sub picAutoSave_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAutoSave.DoubleClick
        MsgBox(strBatteryMessage)
    End Sub

    Private Sub CboAudioMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboAudioMode.SelectedIndexChanged
        ' The play mode chosen is kept for the next order screen.
        Try
            ' SelectedIndex is -1 when the list is cleared, and that value is not saved. The index
            ' is stored rather than the text, so the order of the entries decides which mode is
            ' restored.
            If CboAudioMode.SelectedIndex < 0 Then Exit Sub
            My.Settings.AudioMode = CboAudioMode.SelectedIndex
            My.Settings.Save()
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub BtnCatalog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCatalog.Click
        ' The catalog is the product search, with whatever history filter is chosen.
        Call LoadProductSearch()
    End Sub

    ''' <summary>
    ''' Rebuilds the reports grid from the folder, so files written since the last load appear.
    ''' </summary>
    Private Sub btnDORefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDORefresh.Click
        LoadDOGrid()
    End Sub

    ''' <summary>
    ''' Narrows the product heading list to the headings whose text holds the button's colour, for
    ''' example "Pink". The history filter then takes the heading chosen in that list.
    ''' </summary>
    Private Sub btnPHColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPHBlue.Click, btnPHGray.Click, btnPHGreen.Click, btnPHOrange.Click, btnPHPink.Click, btnPHPurple.Click, btnPHTan.Click, btnPHWhite.Click, btnPHYellow.Click
        ' The caption is the colour word. For example, a caption of Pink gives the row filter
        ' Display LIKE '%Pink%', which keeps each heading whose Display text contains it. The new
        ' DataView leaves dtProductHeadings itself unfiltered.
        Dim strColor As String = CType(sender, Button).Text

        Try
            mintFilterBy = 4
            cboCategories.DataSource = New DataView(objSettings.objClasses.dtProductHeadings, "Display LIKE '%" & strColor & "%'", "", DataViewRowState.CurrentRows)
            cboCategories.DisplayMember = "Display"
            lblHistoryFilter.Text = "Filter by " & strColor & " Product Heading"
            ' When no heading matches, the list is empty and the search button is turned off.
            btnProductSearch.Enabled = (cboCategories.Items.Count > 0)
        Catch ex As Exception
            strMessage(ex.Message, 0)
        End Try
    End Sub

    Private Sub chkSortByNum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSortByNum.CheckedChanged
        ' Lists the customers by number or by name. The chosen customer stays chosen, and the list's
        ' handler stays quiet while the list reorders.
        Dim strCust As String = cboCustomer.Text

        Try
            mblnLoading = True
            ' FindStringExact returns -1 when the text is not in the reordered list, and that
            ' leaves no customer selected. mblnLoading is cleared after the Try, so an error
            ' cannot leave it set.
            objSettings.objCustomers.dt.DefaultView.Sort = If(chkSortByNum.Checked, "Num", "Customer")
            If strCust.Length > 0 Then cboCustomer.SelectedIndex = cboCustomer.FindStringExact(strCust)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        mblnLoading = False
    End Sub

    ''' <summary>
    ''' Opens the customer search with Dialog_Load, passing the show-all choice. A customer is taken
    ''' only when strCustomer differs from strNull; the number then goes to the order and
    ''' LoadCustomers refills the list. The cursor is reset after the Try, so it returns to the
    ''' arrow even after an error.
    ''' </summary>
    Private Sub btnCustSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustSearch.Click
        Try
            strMessage("", 0)
            btnCustSearch.Cursor = Cursors.WaitCursor
            frmCustSearch = New frmDEPCustSearch
            frmCustSearch.frmParent = Me
            ' Returns after the search closes. The chosen customer comes back through
            ' objSelCustomer.
            frmCustSearch.Dialog_Load(chkShowAll.Checked)
            frmCustSearch.Close()
            frmCustSearch = Nothing
            If objSettings.objCustomers.objSelCustomer.strCustomer <> strNull Then
                strMessage("Customer selected " & objSettings.objCustomers.objSelCustomer.strCustomer, 0)
                objSettings.objSelOrder.StrCustNum = objSettings.objCustomers.objSelCustomer.strNum
                LoadCustomers()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        btnCustSearch.Cursor = Cursors.Arrow
    End Sub

    Private Sub txtCustNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.GotFocus
        ' With all the text selected, the next digits typed replace the number instead of adding
        ' to it.
        txtCustNo.SelectAll()
    End Sub

    Private Sub txtCustNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.DoubleClick
        ' Load10Key is passed "Cust" here, "Item" from the item box and the 10-key button, and
        ' "Qty" from the quantity box.
        Load10Key("Cust")
    End Sub

    Private Sub txtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        ' Enter loads the customer typed and moves on to item entry.
        Try
            ' Only Enter acts. An empty box beeps and prompts, and a True from UpdateCustBox moves
            ' focus on to the item box.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            If txtCustNo.Text.Trim.Length = 0 Then
                PlayBeep()
                strMessage("Enter a customer to initiate the order.")
            ElseIf UpdateCustBox(txtCustNo.Text.Trim) Then
                txtItemNo.Select()
            Else
                PlayBeep()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        ' Only digits, up to six, and backspace are taken. Enter is handled in KeyDown.
        Select Case e.KeyChar
            Case Chr(13)
                e.Handled = True
            Case "0"c To "9"c
                ' The limit counts the current text. With six digits and nothing selected, a
                ' seventh digit is refused, but a digit typed over a selection replaces it and is
                ' let through. Backspace falls through unhandled, so it works as usual; every
                ' other key beeps and is refused.
                If txtCustNo.Text.Trim.Length >= 6 And txtCustNo.SelectionLength = 0 Then
                    PlayBeep()
                    e.Handled = True
                    strMessage("Customer Number cannot be greater than 6 numbers.")
                End If
            Case Chr(8)
            Case Else
                PlayBeep()
                e.Handled = True
                strMessage("Not a valid number (" & e.KeyChar & ")")
        End Select
    End Sub

    Private Sub txtCustNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.Validated
        ' Item entry is open only while the customer number is valid.
        Try
            ' Item entry is switched both on and off by this result, and an exception is kept only
            ' in mstrError.
            EnableOrder(ValidateCustomer())
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
#End Region

#Region " Item entry handlers "
    Private Sub txtItemNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNo.DoubleClick
        Load10Key("Item")
    End Sub

    Private Sub btn10Key_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn10Key.Click
        Load10Key("Item")
    End Sub

    Private Sub txtQty_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.DoubleClick
        Load10Key("Qty")
    End Sub

    ''' <summary>
    ''' Enter looks the item up. With quantity entry on, the quantity box comes next; otherwise one
    ''' of the item is added at once.
    ''' </summary>
    Private Sub txtItemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        Try
            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' A failed lookup only beeps, and focus stays in the item box. When the quantity box
            ' is disabled, its text is set to 1 and ValidateQty runs at once.
            If Not ValidateItem2() Then
                PlayBeep()
            ElseIf txtQty.Enabled Then
                txtQty.Focus()
                txtQty.SelectAll()
            Else
                txtQty.Text = "1"
                ValidateQty()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtItemNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        ' Only digits, up to the 15 of a UPC, and backspace are taken. Enter is handled in KeyDown.
        Select Case e.KeyChar
            Case Chr(13)
                e.Handled = True
            Case "0"c To "9"c
                ' Same rule as the customer box with a 15-digit limit: with 15 digits and nothing
                ' selected, a sixteenth digit is refused.
                If txtItemNo.Text.Trim.Length >= 15 And txtItemNo.SelectionLength = 0 Then
                    PlayBeep()
                    e.Handled = True
                    strMessage("Item/UPC Number cannot be greater than 15 numbers.", 0)
                End If
            Case Chr(8)
            Case Else
                PlayBeep()
                e.Handled = True
                strMessage("Not a valid number (" & e.KeyChar & ")", 0)
        End Select
    End Sub

    Private Sub txtItemNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNo.Validated
        ' Leaving the box runs the same lookup as Enter, but an empty box is not looked up.
        If txtItemNo.Text.Trim.Length > 0 Then ValidateItem2()
    End Sub

    Private Sub cboItemUnit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItemUnit.KeyDown
        ' Enter on the unit goes on to the quantity, or adds one when quantity entry is off.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If txtQty.Enabled Then
            txtQty.Focus()
            txtQty.SelectAll()
        Else
            txtQty.Text = "1"
            ValidateQty()
        End If
    End Sub

    Private Sub cboItemUnit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboItemUnit.KeyPress
        'Don't let the enter beep
        If e.KeyChar = Chr(13) Then e.Handled = True
    End Sub

    Private Sub txtQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown
        ' Enter adds the line; a refused quantity stays selected for retyping.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' When ValidateQty returns False, focus stays here with the text selected, so the next
        ' digits replace the refused value.
        If Not ValidateQty() Then txtQty.SelectAll()
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        ' Only digits, up to five, and backspace are taken. Enter is handled in KeyDown.
        Select Case e.KeyChar
            Case Chr(13)
                e.Handled = True
            Case "0"c To "9"c
                ' With five digits and nothing selected, a sixth digit is refused, so the highest
                ' quantity that can be typed is 99999.
                If txtQty.Text.Trim.Length >= 5 And txtQty.SelectionLength = 0 Then
                    PlayBeep()
                    e.Handled = True
                    strMessage("Quantity cannot be greater than 5 numbers.", 0)
                End If
            Case Chr(8)
            Case Else
                PlayBeep()
                e.Handled = True
                strMessage("Not a valid number (" & e.KeyChar & ")", 0)
        End Select
    End Sub

    Private Sub txtQty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged
        ' The label follows the box on every change, including when code sets the text to 1.
        LblQty.Text = "QTY: " & txtQty.Text.Trim
    End Sub

    Private Sub chkQtyEntry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQtyEntry.CheckedChanged
        ' Without quantity entry every item is added with a quantity of one.
        txtQty.Enabled = chkQtyEntry.Checked
    End Sub

    ''' <summary>
    ''' A new item search form is built on each click and released after it closes. Focus then
    ''' returns to the item box with its text selected.
    ''' </summary>
    Private Sub btnItemSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemSearch.Click
        Try
            strMessage("", 0)
            btnItemSearch.Cursor = Cursors.WaitCursor
            frmItemSearch2 = New frmDEPItemSearch2
            frmItemSearch2.frmParent = Me
            frmItemSearch2.ShowDialog()
            frmItemSearch2.Close()
            frmItemSearch2 = Nothing
            txtItemNo.Focus()
            txtItemNo.SelectAll()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        btnItemSearch.Cursor = Cursors.Arrow
    End Sub
#End Region

#Region " Lines grid handlers "
    ''' <summary>
    ''' Each display option rebuilds the grid first and then recomputes prices; every refresh in
    ''' this class uses that order.
    ''' </summary>
    Private Sub chkShowAllCol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAllCol.CheckedChanged
        RefreshGridNew()
        UpdatePrices()
    End Sub

    ''' <summary>
    ''' A header click sorts through this handler as well, because dgLines_CellClick sets
    ''' SelectedItem and this handler then redraws the grid.
    ''' </summary>
    Private Sub cboSortLinesBy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSortLinesBy.SelectedIndexChanged
        RefreshGridNew()
        UpdatePrices()
    End Sub

    ''' <summary>
    ''' Also raised when a second header click flips the box, and that is how such a click redraws
    ''' the grid.
    ''' </summary>
    Private Sub chkSortDesc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSortDesc.CheckedChanged
        RefreshGridNew()
        UpdatePrices()
    End Sub

    Private Sub dgLines_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgLines.DataError
        ' Cells that can't be shown stay blank instead of raising the grid's error dialog.
    End Sub

    Private Sub dgLines_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgLines.RowsAdded
        ' Prices are recomputed whenever rows are added to the grid, not only after a full
        ' refresh.
        UpdatePrices()
    End Sub

    Private Sub dgLines_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLines.MouseHover
        strMessage("Click on item line in grid to Change or Delete.", 0)
    End Sub

    Private Sub dgLines_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLines.MouseDown
        ' Either button chooses the line that Delete Line and the reason screen work on.
        Try
            ' MouseDown runs before CellClick, so the item noted here is the one that CellClick
            ' and the delete button use. A click outside any row clears the selection: unit "0",
            ' and row and column -1.
            If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Left Then
                Dim hti As DataGridView.HitTestInfo = dgLines.HitTest(e.X, e.Y)
                If hti.RowIndex < 0 Then
                    mstrSelItemNo = strNull
                    mstrSelUnit = "0"
                    mintSelItemRow = -1
                    mintSelItemCol = -1
                Else
                    ' The item and unit are read by the column names Item and Unit, so those
                    ' columns must exist under these names whichever columns are shown.
                    mstrSelItemNo = CStr(dgLines.Rows(hti.RowIndex).Cells("Item").Value)
                    mstrSelUnit = CStr(dgLines.Rows(hti.RowIndex).Cells("Unit").Value)
                    mintSelItemRow = hti.RowIndex
                    mintSelItemCol = hti.ColumnIndex
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub dgLines_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLines.CellClick
        Dim frmReason As frmDEPLineReason

        Try
            ' A click on the row header area gives a column index below 0 and is ignored.
            If e.ColumnIndex < 0 Then Exit Sub
            Dim strColName As String = dgLines.Columns(e.ColumnIndex).Name
            If e.RowIndex < 0 Then
                ' A header click sorts by that column, and a second click on it reverses the order.
                If strColName = mstrPrevColName Then
                    ' Changing chkSortDesc or cboSortLinesBy raises its own handler, which redraws
                    ' the grid, so nothing is refreshed here. Only columns listed in the sort box
                    ' can be sorted.
                    chkSortDesc.Checked = Not chkSortDesc.Checked
                ElseIf cboSortLinesBy.Items.Contains(strColName) Then
                    mstrPrevColName = strColName
                    cboSortLinesBy.SelectedItem = strColName
                Else
                    strMessage("Can't sort by that column.", 0)
                End If
            ElseIf strColName = "CR" Then
                ' The reason screen edits the line that LoadLine makes current.
                If Not objSettings.objSelOrder.ObjLines.LoadLine(e.RowIndex) Then Throw New Exception("can't load line")
                ' A new reason screen is made for this click. After it closes, the grid and prices
                ' are redrawn, and the message names mstrSelItemNo as set by MouseDown.
                frmReason = New frmDEPLineReason
                frmReason.frmParent = Me
                frmReason.ShowDialog()
                RefreshGridNew()
                UpdatePrices()
                strMessage("Edited item " & mstrSelItemNo, 0)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnLineDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineDel.Click
        Try
            strMessage("", 0)
            ' mstrSelItemNo holds the item from the last MouseDown on the grid and is cleared
            ' after a delete, so a second click asks for a new selection.
            If mstrSelItemNo = "" Then
                MsgBox("Select an item in the grid first, then click the 'Delete Line' button to delete it.", vbInformation + vbOKOnly, "Select Line to Delete")
                Exit Sub
            End If
            ' A line is deleted by item and unit, so the same item in another unit stays.
            If Not objSettings.objSelOrder.ObjLines.DeleteItem(mstrSelItemNo, mstrSelUnit) Then
                PlayBeep()
                Throw New Exception("Unable to delete line")
            End If
            PlaySound("Deleted")
            RefreshGridNew()
            UpdatePrices()
            strMessage("Deleted item " & mstrSelItemNo, 0)
            mstrSelItemNo = ""
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub
#End Region

#Region " Header handlers "
    Private Sub cboOrderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOrderType.SelectedIndexChanged
        ' The list is filled while loading; only a user's pick changes the order's type. Each entry
        ' starts with its type number, e.g. "1-Credit".
        Dim intType As Integer = Val(cboOrderType.Text)

        Try
            ' Val reads the leading number of the entry. SelectedIndex -1, and a pick equal to the
            ' current type, are both ignored, so the database is written only on a real change.
            If mblnLoading Or cboOrderType.SelectedIndex < 0 Or intType = objSettings.objSelOrder.IntType Then Exit Sub
            If Not objSettings.objSelOrder.ChangeOrderType(intType) Then
                PlayBeep()
                Throw New Exception(objSettings.objSelOrder.StrError)
            End If
            ' The in-memory type is set only after ChangeOrderType succeeds, so after a failure
            ' the order keeps its old type.
            objSettings.objSelOrder.IntType = intType

            ' The header's fields and the grid's columns follow the type.
            mblnLoading = True
            ' mblnLoading is raised around LoadHeaderTab so that the controls it refills don't
            ' write back through their own handlers. The catch also clears it, so an error never
            ' leaves it set.
            LoadHeaderTab()
            mblnLoading = False
            RefreshGridNew()
            UpdatePrices()
        Catch ex As Exception
            mblnLoading = False
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtPO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPO.Enter
        txtPO.SelectAll()
        ' The hint shows the field's caption and limit from mstrPOHeader and mintPOLength.
        strMessage(mstrPOHeader & ": up to " & mintPOLength & " characters.", 0)
    End Sub

    Private Sub txtPO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPO.KeyPress
        ' Enter moves on, and leaving the box saves the PO number.
        If e.KeyChar <> Chr(13) Then Exit Sub
        e.Handled = True
        ' SelectNextControl moves forward among tab stops, including nested controls, and wraps at
        ' the end. The focus change raises Validated, and that handler does the save.
        Me.SelectNextControl(txtPO, True, True, True, True)
    End Sub

    Private Sub txtPO_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPO.Validated
        Try
            ' ChangePONum writes first, and the in-memory StrPONum is updated only when that
            ' succeeds.
            If Not objSettings.objSelOrder.ChangePONum(txtPO.Text.Trim) Then Throw New Exception(objSettings.objSelOrder.StrError)
            objSettings.objSelOrder.StrPONum = txtPO.Text.Trim
        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtMessage_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMessage.Enter
        txtMessage.SelectAll()
        ' Same hint as the PO box, using the message field's caption and limit.
        strMessage(mstrMsgHeader & ": up to " & mintMsgLength & " characters.", 0)
    End Sub

    Private Sub txtMessage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        ' Enter moves on, and leaving the box saves the message.
        If e.KeyChar <> Chr(13) Then Exit Sub
        e.Handled = True
        ' Enter moves focus on exactly as in the PO box, so the message is saved by
        ' txtMessage_Validated.
        Me.SelectNextControl(txtMessage, True, True, True, True)
    End Sub

    Private Sub txtMessage_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMessage.Validated
        Try
            ' ChangeMessage writes first, and StrMessage is updated only when it succeeds.
            If Not objSettings.objSelOrder.ChangeMessage(txtMessage.Text.Trim) Then Throw New Exception(objSettings.objSelOrder.StrError)
            objSettings.objSelOrder.StrMessage = txtMessage.Text.Trim
        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtRoute_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRoute.Enter
        txtRoute.SelectAll()
        ' Same hint, using the route field's caption and limit.
        strMessage(mstrRouteHeader & ": up to " & mintRouteLength & " characters.", 0)
    End Sub

    Private Sub txtRoute_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRoute.KeyPress
        ' Enter saves the route.
        Try
            If e.KeyChar <> Chr(13) Then Exit Sub
            e.Handled = True
            ' Unlike the PO and message boxes, Enter saves here directly and focus stays in the
            ' box; the in-memory route changes only after ChangeRoute succeeds.
            If Not objSettings.objSelOrder.ChangeRoute(txtRoute.Text.Trim) Then Throw New Exception(objSettings.objSelOrder.StrError)
            objSettings.objSelOrder.StrRoute = txtRoute.Text.Trim
            strMessage(mstrRouteHeader & " saved.", 0)
        Catch ex As Exception
            PlayBeep()
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the PO number, message, route and type shown to the order.
    ''' </summary>
    Private Function SaveHeader() As Boolean
        ' Unlike the per-field handlers, this sets the in-memory fields before writing them. The
        ' writes stop at the first failure, so later fields stay unwritten while the order object
        ' already holds all three new values. The type is written only when an entry is selected.
        Try
            With objSettings.objSelOrder
                .StrPONum = txtPO.Text.Trim
                .StrMessage = txtMessage.Text.Trim
                .StrRoute = txtRoute.Text.Trim
                If Not .ChangePONum(.StrPONum) Then Throw New Exception(.StrError)
                If Not .ChangeMessage(.StrMessage) Then Throw New Exception(.StrError)
                If Not .ChangeRoute(.StrRoute) Then Throw New Exception(.StrError)
                If cboOrderType.SelectedIndex >= 0 Then
                    .IntType = Val(cboOrderType.Text)
                    If Not .ChangeOrderType(.IntType) Then Throw New Exception(.StrError)
                End If
            End With
            strMessage("Order saved.", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function
#End Region

#Region " Order buttons "
    Private Sub PerformClose()
        ' Drops the customer and the order's lines, then closes the screen.
        Try
            ' The customer is dropped before the order's Cleanup, and Cleanup is skipped when no
            ' order is set. Errors show through strMessageBox.
            objSettings.objCustomers.objSelCustomer = Nothing
            If objSettings.objSelOrder IsNot Nothing Then objSettings.objSelOrder.Cleanup()
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' The screen closes even when the save fails; SaveHeader reports the failure.
        SaveHeader()
        PerformClose()
    End Sub

    Private Sub btnSaveAsTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAsTemplate.Click
        Try
            ' The template is saved only after the header has saved. A template error, taken from
            ' StrError, is shown in a message box.
            If SaveHeader() Then
                If Not objSettings.objSelOrder.SaveOrderAsTemplate Then Throw New Exception(objSettings.objSelOrder.StrError)
                strMessage("Order Template saved.", 0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' An order with a customer is deleted only after three confirmations.
            If txtCustNo.Text.Trim <> "" Then
                ' The test is on the customer box, not on the lines. An order whose customer
                ' number is blank is deleted at once, with no question asked.
                PlayBeep()
                If MsgBox("Are you sure you want to delete this order?  Click OK to delete the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then Exit Sub
                PlayBeep()
                If MsgBox("DELETE IS PERMANENT!  ARE YOU SURE YOU WANT TO DELETE THIS ORDER?", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then Exit Sub
                PlayBeep()
                If MsgBox("LAST CHANCE! CLICK OK TO PERMANENTLY DELETE THIS ORDER FROM THE DEVICE.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") <> MsgBoxResult.Ok Then Exit Sub
            End If
            objSettings.objSelOrder.DeleteOrder()
            PerformClose()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Try
            ' An order whose header was not saved is not sent; SaveHeader reports the failure.
            If Not SaveHeader() Then Exit Sub
            ' A version 60 days past its date must be updated before it can send; one just past its
            ' date is only warned.
            If DateAdd(DateInterval.Day, 60, dateToExpire) < Today Then
                ' When TestDeviceCnnForSend returns True, the send goes ahead in either case. For
                ' example, with dateToExpire 61 days before today, adding 60 days still falls
                ' before today, so the hard stop applies and the send button is disabled. At 30
                ' days past, only the warning is shown.
                If Not objSettings.objHostServer.TestDeviceCnnForSend() Then
                    strMessage("An update is required. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                    btnSend.Enabled = False
                    Exit Sub
                End If
            ElseIf dateToExpire < Today Then
                If Not objSettings.objHostServer.TestDeviceCnnForSend() Then
                    strMessage("It's recommended that you update your version. Update your version from the Host Connection screen or contact your host for more details on updating. ", 1)
                End If
            End If

            ' ActivateAccount is tried, then tried once more after Retry; Cancel, or a second
            ' failure, stops the send.
            If Not objSettings.objHostServer.ActivateAccount(False) Then
                If MsgBox("There is a problem with this connection. Verify you have an active internet connection and click Retry to try again. ", MsgBoxStyle.RetryCancel, "Verify Internet Connection") <> MsgBoxResult.Retry Then Exit Sub
                If Not objSettings.objHostServer.ActivateAccount(False) Then
                    MsgBox("Verify you have an active account and contact your host for activation support. ", MsgBoxStyle.Information, "Verify Active Account")
                    Exit Sub
                End If
            End If

            ' The empty-order check and the final confirmation come after the connection checks,
            ' so those checks run even for an empty order.
            If objSettings.objSelOrder.ObjLines.intCount = 0 Then Throw New Exception("You can't send an empty order.")
            If MsgBox("Are you sure you want to send this order?  No changes can be made after sending. Click OK to send the order, cancel to return to the order.", MsgBoxStyle.OkCancel, gstrAppName & " - Send Order?") <> MsgBoxResult.Ok Then Exit Sub
            If Not objSettings.objSelOrder.SendCurrentOrder Then Throw New Exception("Could not send order.")

            'Increment receiving number.
            objSettings.strRCVCode += 1
            ' The increment is stored with SaveModeSettings only after SendCurrentOrder has
            ' succeeded, and before the screen closes.
            objSettings.SaveModeSettings()
            PerformClose()
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError)
        End Try
    End Sub

    Private Sub btnLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabels.Click
        Try
            ' A new labels form is built on each click, and Dialog_Load runs it.
            Dim frmLabels As New FrmDEPPrintLabels
            frmLabels.Dialog_Load()
        Catch ex As Exception
            strMessage(ex.Message, 1)
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim clsReceipt As ClsPDFSOReceipt
        Dim blnOK As Boolean

        Try
            strMessage("", 0)
            Me.Cursor = Cursors.WaitCursor
            clsReceipt = New ClsPDFSOReceipt
            ' The receipt is made from the lines grid in the chosen format: letter, 4, 3 or 2 inch.
            Select Case cboPrintFormat.SelectedIndex
                Case 1 : blnOK = clsReceipt.Create4InchPDF(objSettings.strPDFOrder, dgLines)
                Case 2 : blnOK = clsReceipt.Create3InchPDF(objSettings.strPDFOrder, dgLines)
                Case 3 : blnOK = clsReceipt.Create2InchPDF(objSettings.strPDFOrder, dgLines)
                ' SelectedIndex 0, or -1 when nothing is chosen, falls to Case Else and gives the
                ' letter format.
                Case Else : blnOK = clsReceipt.CreateLetterPDF(objSettings.strPDFOrder, dgLines)
            End Select
            ' The creator's StrError becomes the message. The cursor is reset after the Try
            ' whether or not the receipt was made.
            If Not blnOK Then Throw New Exception(clsReceipt.StrError)
            strMessage("Receipt saved to " & objSettings.strPDFOrder, 0)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region

#Region " Scanner "
    Private Sub btnScannerClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerClear.Click
        ' Asks first unless the scans were already loaded into this order.
        Me.Cursor = Cursors.WaitCursor
        ' OrElse skips the question when the scans were already loaded. Only Yes clears the
        ' scanner, and a successful clear resets mblnAlreadyLoaded.
        If mblnAlreadyLoaded OrElse MsgBox("Items have not been loaded, if items exist on the scanner they will be deleted. Are you sure you would like to clear the scanner?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Clear Scanner Data?") = MsgBoxResult.Yes Then
            If ClearScanner() Then mblnAlreadyLoaded = False
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Function ClearScanner() As Boolean
        Try
            ' Each scan type clears its own source. The device is cleared by port, where Val turns
            ' port text such as "3" into 3. The two file types delete their load file, and
            ' File.Delete raises no error when that file is already gone.
            Select Case objSettings.intScanType
                Case ScanType.DEPFlash
                    ' 0 is cleared, 1 could not open the port, anything else could not clear it.
                    If clearDevice(CLng(Val(objSettings.strColDevPort))) <> 0 Then Throw New Exception("Could not clear the data on the device at comm port " & objSettings.strColDevPort)
                Case ScanType.TextFile
                    File.Delete(objSettings.strPathFileLoadText)
                Case ScanType.CSVFile
                    File.Delete(objSettings.strPathFileLoadCSV)
                Case ScanType.Motorola3070
                    If Not modMotorola.clearScanner() Then Throw New Exception("Could not clear scanner.")
                Case ScanType.Opticon9728
                    ' This scan type is refused with a message and returns False, without the
                    ' cleared note.
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                    Return False
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select
            strMessage("Scanner cleared.", 0)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub btnScannerDump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerDump.Click
        ' lngError starts at -1, so a reader that never sets it ends in the catch-all error case.
        Dim lngError As Long = -1

        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("", 0)
            ' Exit Try jumps past the catch straight to resetting the cursor, so declining a
            ' reload, or picking the refused scan type, ends without an error message.
            If mblnAlreadyLoaded AndAlso MsgBox("Items have already been loaded, would you like to load these items again?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") <> MsgBoxResult.Yes Then Exit Try

            Select Case objSettings.intScanType
                Case ScanType.DEPFlash
                    ' For DEPFlash, SetTime is called with the current time before the barcodes
                    ' are read from the port in strColDevPort.
                    Opticon.csp2.SetTime(Now)
                    mclsBarCodes = modOpticon.getBarcodes(CInt(Val(objSettings.strColDevPort)), lngError)
                Case ScanType.TextFile
                    ' The file readers are given the folder and the file name, split from the
                    ' configured path.
                    mclsBarCodes = getBarcodesViaText(Path.GetDirectoryName(objSettings.strPathFileLoadText), Path.GetFileName(objSettings.strPathFileLoadText), lngError)
                Case ScanType.CSVFile
                    mclsBarCodes = getBarcodesViaCSV(Path.GetDirectoryName(objSettings.strPathFileLoadCSV), Path.GetFileName(objSettings.strPathFileLoadCSV), lngError)
                Case ScanType.Motorola3070
                    mclsBarCodes = modMotorola.getBarcodes()
                    ' This reader returns no code of its own, so an empty result is mapped to 2
                    ' (no data) and any other result to 0.
                    lngError = If(mclsBarCodes.barCodes.Count = 0, 2, 0)
                Case ScanType.Opticon9728
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                    Exit Try
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            ' 0 is success, 1 means the scanner or file was not found and 2 that it holds no data.
            Select Case lngError
                Case 0
                Case 1 : Throw New Exception("The scanner or scan file could not be found.")
                Case 2 : Throw New Exception("There is no data on the scanner.")
                Case Else : Throw New Exception("Problem with scanner, restart " & gstrAppName & " and try again.")
            End Select
            ' ProcessScanCodes leaves its error in mstrError, and that text is appended to the
            ' message.
            If Not ProcessScanCodes() Then Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)

            ' Scans left on a scanner would come in twice, so the next load asks first.
            If objSettings.intScanType = ScanType.DEPFlash Or objSettings.intScanType = ScanType.Motorola3070 Then
                ' With blnClearScanner off, the flag becomes True and the next load asks first.
                ' With it on and ClearScanner succeeding, the flag becomes False. If the clear
                ' fails, the flag stays True. The file scan types leave the flag unchanged.
                mblnAlreadyLoaded = Not (objSettings.blnClearScanner AndAlso ClearScanner())
            End If
            RefreshGridNew()
            UpdatePrices()
            strMessage("Receive complete.", 0)
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Adds the scans in mclsBarCodes to the order. An item scan adds one of the item in its sales
    ''' unit, the first "Q" scan after it sets that line's quantity and later ones add to it, and a
    ''' "U" scan is only reported. Scans that could not be added are listed in one message.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        ' objItem starts as a new clsSQLItem, and strUnit starts as "0"; a Q or U scan that comes
        ' before any item works on those.
        Dim objItem As New clsSQLItem
        Dim objSQLScanner As New clsSQLScanner
        Dim strScanCode As String
        Dim strSymbology As String
        Dim strInvalidItems As String = ""
        Dim strUnit As String = "0"
        Dim blnAdd As Boolean = True
        Dim blnFound As Boolean

        Try
            ' DeleteScansForOrder runs once with the order ID, before any scan is recorded through
            ' AddScanWithItem.
            objSQLScanner.DeleteScansForOrder(objSettings.objSelOrder.IntOrderID)
            ' Codes are read by index from 1 through Count, and the first character chooses the
            ' case. An empty code makes Substring throw; the function then returns False, and
            ' lines already added are kept.
            For i As Integer = 1 To mclsBarCodes.barCodes.Count
                strScanCode = mclsBarCodes.barCodes(i).barCode
                strSymbology = mclsBarCodes.barCodes(i).readableSymbology
                Select Case strScanCode.Substring(0, 1)
                    Case "Q"
                        If blnAdd Then
                            ' For example, the scans A, Q5, Q2 add one of A in its sales unit,
                            ' then call ReplaceQty with 5, then UpdateQty with 2. Val reads the
                            ' digits after Q, so Q12 gives 12 and a Q with no digits gives 0.
                            If Not objSettings.objSelOrder.ObjLines.ReplaceQty(objItem.strItemNum, CInt(Val(strScanCode.Substring(1))), strUnit) Then strInvalidItems &= "Didn't replace Qty: " & strScanCode & vbCrLf
                            blnAdd = False
                        ElseIf Not objSettings.objSelOrder.ObjLines.UpdateQty(objItem.strItemNum, CInt(Val(strScanCode.Substring(1))), strUnit) Then
                            strInvalidItems &= "Didn't update Qty: " & strScanCode & vbCrLf
                        End If
                    Case "U"
                        ' Reported with the number and name of the last item scanned; no unit is
                        ' changed.
                        strInvalidItems &= strScanCode & "  " & strSymbology & "  Unit Changed for " & objItem.strItemNum & "  " & objItem.strItem & vbCrLf
                    Case Else
                        ' A new item each scan: a code not found is reported and not added, unless
                        ' the setting loads it as an item not in file.
                        objItem = New clsSQLItem
                        objItem.FindViaDACLogic(strScanCode, strSymbology)
                        ' Because of OrElse, a code that is not found, with blnAddItemsNotInFile
                        ' off, skips both AddScanWithItem and AddItem and is listed twice, as
                        ' Invalid UPC and as Didn't Add. DetermineSalesOrderUnit(0) still runs for
                        ' it and sets strUnit.
                        blnFound = objItem.intCount > 0 OrElse objSettings.blnAddItemsNotInFile
                        If Not blnFound OrElse Not objSQLScanner.AddScanWithItem(i, strScanCode, strSymbology, objItem.strItemNum) Then strInvalidItems &= "Invalid UPC: " & strScanCode & vbCrLf
                        strUnit = CStr(objItem.DetermineSalesOrderUnit(0))
                        If Not blnFound OrElse Not objSettings.objSelOrder.ObjLines.AddItem(objItem, 1, strUnit) Then strInvalidItems &= "Didn't Add: " & strScanCode & vbCrLf
                        ' blnAdd is set after every item, so the first Q scan for that item
                        ' replaces the quantity rather than adding to it.
                        blnAdd = True
                End Select
            Next
            ' Scans that could not be added are only reported; the function still returns True, so
            ' the caller redraws and reports the receive as complete.
            If strInvalidItems.Trim.Length > 0 Then MsgBox(strInvalidItems, MsgBoxStyle.Exclamation, "Some Items NOT Added")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
End Class
