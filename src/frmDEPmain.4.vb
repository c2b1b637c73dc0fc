Imports Chilkat

Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the objects the main window works through, runs its Init steps and shows the file
    ''' counts and the orders grid.
    ''' </summary>
    Private Sub frmDEPmain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            mobjSQLOrders = New clsSQLOrders
            mobjHost = objSettings.objHostServer
            ftp = New Ftp2
            mblnAutoLoadFiles = objSettings.blnAutoUpdateFiles
            lblVersion.Text = "Version " & gstrVersion

            InitLog()
            InitTabletEvents()
            InitTickerSettings()
            InitTelxonSettings()

            RefreshUI()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the current orders into the grid; the Send box follows each order's Selected flag.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        Try
            If Not mobjSQLOrders.LoadCurrentOrders Then Throw New Exception(mobjSQLOrders.strError)

            dgOrders.DataSource = mobjSQLOrders.dt
            For Each objRow As DataGridViewRow In dgOrders.Rows
                objRow.Cells("Send").Value = If(objRow.Cells("Selected").Value.ToString = "1", "true", "false")
            Next

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Redraws the file dates and counts, the price and DO labels, and the orders grid.
    ''' </summary>
    Private Function RefreshUI() As Boolean
        Try
            If Not objSettings.objDatabase.LoadFilesFromDB Then
                strMessage(objSettings.objDatabase.strLog, 1)
                objSettings.objDatabase.ClearLog()
            End If

            RefreshFileUI(objSettings.strCustFile, lblCustDate, lblCustCnt)
            RefreshFileUI(objSettings.strItemFile, lblItemDate, lblItemCnt)
            RefreshFileUI(objSettings.strScanFile, lblScanDate, lblScanCnt)
            RefreshAltPriceUI()
            RefreshDOUI()

            If Not LoadGrid() Then Throw New Exception(mstrError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows one file's date and line count: green when current, red otherwise, "Never" when the
    ''' file has no record.
    ''' </summary>
    Private Sub RefreshFileUI(pstrFilename As String, plblDate As Label, plblCnt As Label)
        Dim blnCurrent As Boolean = False
        Try
            plblDate.Text = objSettings.objDatabase.Item(pstrFilename).strModified
            plblCnt.Text = objSettings.objDatabase.Item(pstrFilename).intLines
            blnCurrent = objSettings.objDatabase.Item(pstrFilename).blnIsCurrent
        Catch ex As Exception
            plblDate.Text = "Never"
            plblCnt.Text = ""
        End Try
        plblDate.ForeColor = If(blnCurrent, Color.Green, Color.Red)
        plblCnt.ForeColor = plblDate.ForeColor
    End Sub

    ''' <summary>
    ''' Checks that the host answers, shows the result and returns it.
    ''' </summary>
    Private Function RefreshCnn() As Boolean
        Dim blnOnline As Boolean = objSettings.objHostServer.TestFTPConnection()
        If Not blnOnline Then strMessage(objSettings.objHostServer.strError, 1)
        DisplayCnnStatus(blnOnline)
        Return blnOnline
    End Function

    Private Sub DisplayCnnStatus(pblnOnline As Boolean)
        picCnnOnline.Visible = pblnOnline
        picCnnOffline.Visible = Not pblnOnline
    End Sub

    ''' <summary>
    ''' Imports the price file through the host, then fetches the alt price file, when one is named,
    ''' with this window's FTP object so that its progress shows, and loads it.
    ''' </summary>
    Private Sub InternalLoadPrice()
        Try
            If Not RefreshCnn() Then Throw New Exception("Connection could not be established.")
            strMessage("Downloading Price Files...")

            If Not objSettings.objHostServer.ImportPriceFile Then Throw New Exception(objSettings.objHostServer.strError)
            If objSettings.strAltPriceFilename.Trim.Length > 0 Then
                If Not DownloadAltPriceFile() Then Throw New Exception(mstrError)
                If Not objSettings.objHostServer.ImportAltPriceFileNoDL Then Throw New Exception(objSettings.objHostServer.strError)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            objEvents.WriteToLog(500, "Summary - Price Updates : " & mstrError)
            strMessageBox(mstrError, 1)
        End Try
    End Sub

End Class
