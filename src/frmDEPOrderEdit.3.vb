Imports System.IO
Imports System.ComponentModel

Partial Public Class frmDEPOrderEdit
    Inherits System.Windows.Forms.Form

    Private Sub CboWarehouse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWarehouse.SelectedIndexChanged
        Try

            ' A warehouse pick becomes the stored default only after load and only when it
            ' differs, and the order must have no lines yet.
            If mblnLoading = False AndAlso cboWarehouse.Text <> objSettings.strDefaultWarehouse Then

                If dgLines.Rows.Count > 0 Then
                    MsgBox("Warehouse cannot be changed once lines are added to the order.  Create a new order or delete the existing lines.", MsgBoxStyle.Information, "Warehouse Change Not Allowed")
                    ' Setting Text raises this event again, but the text then equals the default,
                    ' so the outer test fails and no loop or second message follows.
                    cboWarehouse.Text = objSettings.strDefaultWarehouse
                    Exit Sub
                End If

                objSettings.strDefaultWarehouse = cboWarehouse.Text
            End If

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub CboDefReason_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefReason.SelectedIndexChanged
        Dim intOrderID As Integer
        Dim intIdx As Integer

        Try

            If mblnLoading = True Then
                For intIdx = 0 To cboDefReason.Items.Count - 1
                    ' The reason code is the first character of the item text. An empty item makes
                    ' Substring throw, which the Catch below reports.
                    If objSettings.objSelOrder.StrDefaultCR = cboDefReason.Items(intIdx).ToString.Substring(0, 1) Then
                        cboDefReason.SelectedIndex = intIdx
                        Exit For
                    End If
                Next
            Else
                'change the default reason at the DB level
                If objSettings.objSelOrder.StrDefaultCR <> cboDefReason.Text.Trim.Substring(0, 1) Then
                    If objSettings.objSelOrder.ChangeReason(cboDefReason.Text.Trim.Substring(0, 1)) = False Then
                        PlayBeep()
                    Else
                        'save off the order ID
                        intOrderID = objSettings.objSelOrder.IntOrderID

                        'cleanup the current selected order object
                        objSettings.objSelOrder.Cleanup()

                        ' The order object is discarded and rebuilt rather than refreshed, so the
                        ' ID must be saved before Cleanup.
                        objSettings.objSelOrder = Nothing
                        objSettings.objSelOrder = New ClsSQLOrder

                        'reload the selected order
                        objSettings.objSelOrder.LoadOrder(intOrderID)

                        'refetch the lines
                        RefreshGridNew()

                        ' Runs after RefreshGridNew so it works on the lines just refetched from
                        ' the reloaded order.
                        UpdatePrices()
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub DtpShipDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpShipDate.ValueChanged
        Dim intOrderID As Integer
        Dim strDate As String

        Try
            ' Only orders with IntType 2 respond to ship date changes. For other types the picker
            ' is not even set from the order during load.
            If objSettings.objSelOrder.IntType <> 2 Then
                Exit Sub
            End If

            If mblnLoading = True Then
                dtpShipDate.Value = CDate(objSettings.objSelOrder.StrShipDate)
            Else
                ' Six digits with no separators: two-digit month, two-digit day, two-digit year.
                ' This must match the stored StrShipDate for the comparison below to detect "no
                ' change".
                strDate = dtpShipDate.Value.ToString("MMddyy")
                'change the ship date at the DB level
                If objSettings.objSelOrder.StrShipDate <> strDate Then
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

    Private Sub CboCategories_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCategories.SelectedIndexChanged

        Try
            ' With a DataTable as DataSource each item is a DataRowView, and column 0 is the
            ' filter value. When DataSource is Nothing, SelectedItem is Nothing and this throws,
            ' leaving mstrFilterBy unchanged.
            mstrFilterBy = CStr(CType(cboCategories.SelectedItem, DataRowView).Item(0))

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Function LoadAllSalesClasses() As Boolean
        Try

            cboCategories.Text = ""

            ' Returns False only on an exception. A failed load shows up as an empty, disabled
            ' list and still returns True.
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

    Private Sub BtnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAll.Click

        Try

                EnablePHColors(False)


                lblHistoryFilter.Text = "No filter selected"
                cboCategories.DataSource = Nothing
                cboCategories.Enabled = False
                btnProductSearch.Enabled = False
                ' mstrFilterBy keeps its last value. mintFilterBy 0 is what marks "no filter".
                mintFilterBy = 0

        Catch ex As Exception

        End Try

    End Sub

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
                ' The count check above guarantees that index 0 exists.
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

    Private Sub BtnShowSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowSC.Click
        Try
            EnablePHColors(False)
            ' Sales classes are reloaded before intSalesClassCount is checked below.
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
                ' The heading color buttons appear only in heading mode. Every other filter button
                ' hides them first.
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

    Private Sub CheckForDeviceHistory()
        Try

            ' With no selected customer the button keeps whatever enabled state it had.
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

    Private Sub LoadDeviceHistory()
        Try
            ' Each open builds a new dialog. The field is set back to Nothing after closing, so
            ' frmParent is always assigned on the new instance.
            If frmDeviceHistory Is Nothing Then
                frmDeviceHistory = New frmDEPDeviceHistory
            End If

            If frmDeviceHistory.frmParent Is Nothing Then
                frmDeviceHistory.frmParent = Me
            End If

            ' Modal, so this form waits here until the dialog is dismissed.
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

    Private Sub btnCustHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustHistory.Click
        Try
            ' The check box chooses which of the two customer history screens opens.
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


    Private Sub btnDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDC.Click
        Try
            ' Process.Start hands the string to the shell, which opens it with the default handler
            ' for that link type.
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

    Private Sub dgDO_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDO.CellClick
        Dim strFilename As String

        Try
            ' Column 0 holds the file name. A header click gives RowIndex -1, which throws here
            ' and is reported by the outer Catch.
            strFilename = CStr(dgDO.Rows(e.RowIndex).Cells(0).Value)

            Try

                ' The file named strDOHotListFilename opens the hot list screen instead of going
                ' to the shell.
                If strFilename = objSettings.strDOHotListFilename Then
                    ' This exception is not a Win32Exception, so it passes the inner Catch and
                    ' reaches the outer one.
                    If LoadHotListScreen() = False Then Throw New Exception("Hot list could not be loaded")
                Else

                    ' Other files open with the shell's default handler from the DAC Office
                    ' folder.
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

    Private Function LoadDOGrid() As Boolean
        Try

            ' Turns a False result into a message for the user.
            If InternalLoadDOGrid() = False Then Throw New Exception("Couldn't load the offline DAC Office reports.")

            Return True
        Catch ex As Exception
            strMessage(ex.Message, 0)
            LoadDOGrid = False
        End Try

    End Function

    Private Function InternalLoadDOGrid() As Boolean
        Dim di As DirectoryInfo
        Dim intIdx As Integer
        Dim dtFiles As DataTable
        Dim drNew As DataRow
        Dim fiFile As FileInfo
        Dim intFileCount As Integer

        Try
            ' With DAC Office off, the grid is left empty and disabled. This still counts as
            ' success.
            If objSettings.blnDACOffice = False Then
                btnHotList.Enabled = False
                dgDO.Enabled = False
                dgDO.DataSource = Nothing
                Return True
            End If

            If Directory.Exists(objSettings.strDACOfficePath) = False Then
                mstrMessage &= "Creating Directory: " & objSettings.strDACOfficePath
                ' Creating the folder lets the first run list an empty folder instead of failing
                ' in GetFiles.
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

            ' Always true for a new table. Columns added by name alone are String columns.
            If dtFiles.Columns.Count = 0 Then
                dtFiles.Columns.Add("Name")
                dtFiles.Columns.Add("Created")
            End If

            ' fiArr counts every file, but only PDFs are listed. A folder of only non-PDF files
            ' gives an empty grid with both columns.
            If fiArr.Length > 0 Then
                'iterate through the arr and add to datatable
                Try

                    Dim files = di.GetFiles("*.PDF")        ' allow us to filter our file types
                    For Each fiFile In files
                        drNew = dtFiles.NewRow()
                        drNew("Name") = fiFile.Name
                        ' The "Created" column actually shows the last write time, stored as text,
                        ' so sorting on it is textual.
                        drNew("Created") = fiFile.LastWriteTime
                        dtFiles.Rows.Add(drNew)
                        intFileCount = intFileCount + 1
                    Next
                Catch ex As Exception
                    ' A failure here keeps the rows already added. The grid is still bound and the
                    ' function returns True.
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

    Private Sub btnHotList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHotList.Click
        Try
            If LoadHotListScreen() = False Then Throw New Exception("Hot list could not be loaded")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Function LoadHotListScreen() As Boolean

        Try

            ' Clears any earlier message before the screen opens.
            strMessage("", 0)

            ' The Finally block below restores the arrow cursor on every path.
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
                ' Errors while opening the screen are reported here and still return True. False
                ' comes only from a failure outside this block.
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

    Private Function LoadVoidsReport() As Boolean

        Try

            strMessage("", 0)

            ' The voids screen also uses the report grid's cursor as its busy indicator. The
            ' Finally block below resets it.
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
                ' Errors while opening the voids screen are reported here and still return True.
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

End Class
