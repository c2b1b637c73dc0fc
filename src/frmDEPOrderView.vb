' Displays one order's customer, header, line items and totals on a modal form. Dialog_Load
' prepares the controls, subscribes to display changes when rotation is enabled, loads the order
' through objSettings.objSelOrder, and then runs LoadUI. LoadUI fills the customer, header, line
' item and total tabs in that order. Each loader catches its own exceptions, stores the message in
' mstrError, shows it in lblMessage and returns False, so LoadUI can stop and rethrow.
' LoadTotalTab counts from the bound grid, so it only gives real totals after RefreshGrid has set
' the grid's data source.
Option Explicit On

Imports Microsoft.Win32

Public Class frmDEPOrderView

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the last caught exception message. A loader that fails writes it here before returning
    ''' False, and LoadUI or Dialog_Load rethrows it.
    ''' </summary>
    Private mstrError As String = ""


#Region "Class Setup Routines"
    ''' <summary>
    ''' A pintColor above zero prefixes "Error : ". A blank or whitespace message leaves lblMessage
    ''' as it was, so strMessage("") does not clear the label.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrBlack As System.Drawing.Color = Drawing.Color.Black
        Dim clrRed As System.Drawing.Color = Drawing.Color.Red
        '0 = No Color, 1 = Error, 
        Select Case pintColor
            Case Is > 0
                If pstrMessage.Trim.Length > 0 Then
                    lblMessage.Text = "Error : " & pstrMessage
                End If
            Case Else
                If pstrMessage.Trim.Length > 0 Then
                    lblMessage.Text = pstrMessage
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Does the same as strMessage, but also pops up a message box. Both branches use the
    ''' Information icon and differ only in the title suffix. Blank messages are ignored before
    ''' anything changes.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrBlack As System.Drawing.Color = Drawing.Color.Black
        Dim clrRed As System.Drawing.Color = Drawing.Color.Red

        If pstrMessage.Trim.Length = 0 Then Exit Sub

        '0 = No Color, 1 = Error, 
        Select Case pintColor
            Case Is > 0
                lblMessage.Text = "Error : " & pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            Case Else
                lblMessage.Text = pstrMessage
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End Select
    End Sub

    ''' <summary>
    ''' Entry point for showing the form. The caller passes the order ID as text, and this routine
    ''' blocks until the modal dialog closes.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pstrOrderID As String)
        Dim blnLoaded As Boolean

        ' Failures in control or tablet setup are only reported. Loading carries on, so the order
        ' can still be shown without them.
        Try
            Dim cntrlMgr As New clsCDRControls(Me)
            InitTabletEvents()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

        Try

            lblMessage.Text = ""
            ' A non-numeric ID makes CInt throw, which skips straight to the outer Catch, and the
            ' dialog is never shown. A False return from LoadOrder is only reported, and the UI
            ' still loads.
            blnLoaded = objSettings.objSelOrder.LoadOrder(CInt(pstrOrderID))
            If blnLoaded = True Then
                strMessage("Order Loaded:" & pstrOrderID)
            Else
                strMessage("*** Order Not Loaded:" & pstrOrderID)
            End If

            blnLoaded = LoadUI()
            ' If any tab fails, the message saved in mstrError is thrown again so the Catch below
            ' displays it instead of opening an incomplete dialog.
            If blnLoaded = False Then Throw New System.Exception(mstrError)
            Me.ShowDialog()

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
        ' Runs after ShowDialog returns, and also after a failure. This detaches the form from the
        ' static SystemEvents event, which would otherwise keep calling into it.
        RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
    End Sub

    ''' <summary>
    ''' Stops at the first tab that returns False. Later tabs are not filled, and that tab's message
    ''' is passed on.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try

            'Customer Tab
            lblMessage.Text = ""
            If Not LoadCustomerTab() Then Throw New Exception(mstrError)
            If Not LoadHeaderTab() Then Throw New Exception(mstrError)
            If Not LoadLineItemTab() Then Throw New Exception(mstrError)
            If Not LoadTotalTab() Then Throw New Exception(mstrError)
            LoadUI = True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            LoadUI = False
        End Try
    End Function

    Private Function LoadCustomerTab() As Boolean
        Try


            lblMessage.Text = "Loading customer..."
            ' Reloads the customer only when the cached customer number differs from the order's.
            ' Viewing several orders for the same customer therefore reuses the loaded data.
            If objSettings.objSelOrder.objCustomer.strNum <> objSettings.objSelOrder.strCustNum Then
                objSettings.objSelOrder.objCustomer.LoadCustomer(CInt(objSettings.objSelOrder.strCustNum))
            End If
            lblCustomer.Text = objSettings.objSelOrder.strCustNum & ":" & objSettings.objSelOrder.objCustomer.strCustomer
            lblAddr1.Text = objSettings.objSelOrder.objCustomer.strAddress
            lblCitySt.Text = objSettings.objSelOrder.objCustomer.strCity
            lblCitySt.Text &= ", " & objSettings.objSelOrder.objCustomer.strState
            lblWhse.Text = "Default Warehouse: " & objSettings.objSelOrder.objCustomer.strBranch
            lblSlsmn.Text = "Default Salesman: " & objSettings.objSelOrder.objCustomer.strSlsrep
            LoadCustomerTab = True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            LoadCustomerTab = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the header fields differently for each order type abbreviation. The shared txtRoute
    ''' box shows the default reason for "C", is hidden for "R" and "L", shows a date cut from the
    ''' message for "P", and shows the route for any other type.
    ''' </summary>
    Private Function LoadHeaderTab() As Boolean
        Try


            txtRemoteOrderNo.Text = CStr(objSettings.objSelOrder.intOrderID)
            Select Case objSettings.objSelOrder.strTypeAbbr
                Case "C"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    lblRouteHeader.Text = "Reason"
                    txtRoute.Text = objSettings.objSelOrder.strDefaultCR
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True
                    txtMessage.Text = objSettings.objSelOrder.strMessage
                Case "R"
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    txtRoute.Visible = False
                    lblRouteHeader.Visible = False
                    txtMessage.Text = objSettings.objSelOrder.strMessage
                Case "P"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    lblRouteHeader.Text = "Ship Date"
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True
                    If objSettings.objSelOrder.strMessage = strNull Then
                        txtRoute.Text = ""
                        txtMessage.Text = ""
                    ElseIf objSettings.objSelOrder.strMessage.Length > 11 Then
                        txtRoute.Text = objSettings.objSelOrder.strMessage.Substring(5, 6)
                        txtMessage.Text = objSettings.objSelOrder.strMessage.Substring(11, objSettings.objSelOrder.strMessage.Length - 11)
                    Else
                        txtRoute.Text = ""
                        txtMessage.Text = ""
                    End If
                Case "L"
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    txtRoute.Visible = False
                    lblRouteHeader.Visible = False
                    txtMessage.Text = objSettings.objSelOrder.strMessage
                Case Else
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = objSettings.objSelOrder.strType
                    If objSettings.objSelOrder.strRoute = strNull Then
                        txtRoute.Text = ""
                    Else
                        txtRoute.Text = objSettings.objSelOrder.strRoute
                    End If
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True
                    txtMessage.Text = objSettings.objSelOrder.strMessage
            End Select

            ' Compares against strNull so the placeholder value is never shown in the PO box.
            If objSettings.objSelOrder.strPONum <> strNull Then
                txtPO.Text = objSettings.objSelOrder.strPONum
            Else
                txtPO.Text = ""
            End If
            LoadHeaderTab = True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            LoadHeaderTab = False
        End Try
    End Function

    Private Function LoadLineItemTab() As Boolean
        Try


            ' Reloads the order's lines, then binds them through RefreshGrid. RefreshGrid also
            ' recomputes the totals.
            objSettings.objSelOrder.objLines.LoadLines("")
            lblMessage.Text = "Items Loaded (" & CStr(objSettings.objSelOrder.objLines.intCount) & ")"
            Call RefreshGrid()
            LoadLineItemTab = True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            LoadLineItemTab = False
        End Try
    End Function

    Private Sub RefreshGrid()
        Try

            dgLines.DataSource = objSettings.objSelOrder.objLines.dt
            dgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            ' Columns are formatted in sequence, and any missing column name throws here. Every
            ' setting after it is then skipped without a message, but the totals below still run.
            Try
                dgLines.Columns("OrderID").Visible = False
                dgLines.Columns("LineNum").Width = 60 : dgLines.Columns("LineNum").Visible = False
                ' The warehouse column is shown only when multiple warehouses are enabled.
                If objSettings.blnMultipleWarehouse = True Then
                    dgLines.Columns("Whse").Width = 60 : dgLines.Columns("Whse").Visible = True
                Else
                    dgLines.Columns("Whse").Visible = False
                End If
                dgLines.Columns("Item").Width = 100
                dgLines.Columns("ItemDesc").Width = 350
                dgLines.Columns("Unit").Width = 40 : dgLines.Columns("Unit").Visible = False
                dgLines.Columns("UM").Width = 60
                dgLines.Columns("Qty").Width = 40
                dgLines.Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgLines.Columns("Override").Visible = False
                dgLines.Columns("Price").Width = 0 : dgLines.Columns("Price").Visible = False
                dgLines.Columns("Extended").Width = 100 : dgLines.Columns("Extended").Visible = True
                dgLines.Columns("Extended").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgLines.Columns("CR").Visible = False
                dgLines.Columns("RtlPak").Width = 60
                dgLines.Columns("Retail").Width = 60
                dgLines.Columns("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Catch ex As Exception
                'do nothing, maybe better not to display a detail message
            End Try

            Call LoadTotalTab()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Item count is the grid's row count. The piece count adds up each row's Qty, read with Val,
    ''' so non-numeric text counts as 0.
    ''' </summary>
    Private Function LoadTotalTab() As Boolean
        Try

            strMessage("")
            lblItemCnt.Text = CStr(dgLines.RowCount)
            lblPieceCnt.Text = "0"
            Dim intPieceCount As Integer = 0

            For x As Integer = 0 To dgLines.RowCount - 1
                If dgLines.Rows(x).Cells("Qty").Value.ToString <> strNull Then
                    ' The running total is rounded by CInt after each row. For quantities 1.5 and
                    ' 1.5, the total becomes 2 and then 4.
                    intPieceCount = CInt(intPieceCount + Val(dgLines.Rows(x).Cells("Qty").Value))
                End If
            Next
            lblPieceCnt.Text = intPieceCount.ToString

            LoadTotalTab = True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            LoadTotalTab = False
        End Try
    End Function

    ''' <summary>
    ''' Closing ends ShowDialog, so control returns to Dialog_Load, which then removes the rotation
    ''' handler.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    '--------------------------------------------------------
    'Default Tablet Events
    '--------------------------------------------------------
    Private Sub InitTabletEvents()
        Try
            'Detect for Screen Rotation
            strMessage("Initializing Tablet Functions...")
            ' The display change handler is attached only when screen rotation is enabled in
            ' settings. Otherwise the RemoveHandler in Dialog_Load has nothing to detach.
            If objSettings.blnScreenRotate = False Then Exit Sub
            AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by SystemEvents whenever the display settings change. It reports the orientation from
    ''' gobjSettings, not objSettings, and any error is shown in a message box.
    ''' </summary>
    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation())

            Dim screenRect As System.Drawing.Rectangle = System.Windows.Forms.Screen.GetBounds( _
                System.Windows.Forms.Screen.PrimaryScreen.Bounds)

        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

#End Region

End Class
