''' <summary>
''' Imports the orders on the Telxon handheld (main screen → Load From Telxon). Each "H" record
''' becomes a new order in ORDERS, and the "I" records after it its lines in ORDERLINES; records
''' before the first header are skipped.
''' </summary>
Public Class frmDEPTelxonImport
    ''' <summary>
    ''' Holds the message of the last failed import; it is set only in the Catch below.
    ''' </summary>
    Private mstrError As String = ""

    Private Sub frmDEPTelxonImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCommPort.Text = objSettings.strColDevPort
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim objTelxon As New clsTelxon
        Dim strData As String = ""
        Dim strError As String = ""
        Dim intOrders As Integer = 0
        Try
            Me.Cursor = Cursors.WaitCursor
            lblMessage.Text = ""
            lbxMessages.Items.Clear()
            ' When OpenCom returns False, the text it left in strData becomes the error message;
            ' otherwise strData holds the records read from the handheld.
            If Not objTelxon.OpenCom(Val(txtCommPort.Text), strData) Then Throw New Exception(strData)
            objTelxon.CloseCom(strError)
            ' Records are separated by "^", and a record's comma-separated fields sit between "#"
            ' and "!"; for example, "#H,1001,PO5!" gives the fields H, 1001 and PO5.
            For Each strPart As String In strData.Split("^")
                lbxMessages.Items.Add(strPart)
                Dim intStart As Integer = strPart.IndexOf("#")
                Dim intEnd As Integer = strPart.IndexOf("!")
                ' This skips a record with no "#", or with no "!" after the "#", since a missing
                ' "!" gives -1.
                If intStart < 0 OrElse intEnd < intStart Then Continue For
                Dim strFields() As String = strPart.Substring(intStart + 1, intEnd - intStart - 1).Split(",")
                Select Case strFields(0).Trim.ToUpper
                    Case "H"
                        ' Each header replaces the selected order, so later "I" records go to the
                        ' latest header's order, which is already saved.
                        objSettings.objSelOrder = New clsSQLOrder
                        objSettings.objSelOrder.StrCustNum = strFields(1).Trim
                        If strFields.Length > 2 Then objSettings.objSelOrder.StrPONum = strFields(2).Trim
                        If Not objSettings.objSelOrder.SaveOrder() Then Throw New Exception(objSettings.objSelOrder.StrError)
                        intOrders += 1
                    Case "I"
                        If intOrders = 0 Then Continue For
                        ' Val turns a non-numeric quantity into 0.
                        If Not objSettings.objSelOrder.ObjLines.AddItem(strFields(1).Trim, CInt(Val(strFields(2))), strFields(3).Trim) Then Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                End Select
            Next
            lblMessage.Text = intOrders & " orders imported."
        Catch ex As Exception
            ' The first failure ends the whole import, but orders saved before it stay in ORDERS.
            mstrError = ex.Message
            lblMessage.Text = "Error : " & mstrError
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
