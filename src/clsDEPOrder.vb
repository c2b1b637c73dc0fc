''' <summary>
''' A pass-through order header. SaveOrder stores it as a new selected order in ORDERS through
''' ClsSQLOrder and its lines in ORDERLINES through clsSQLOrderLines.
''' </summary>
Public Class clsDEPOrder
    Public mstrCustNumber As String = strNull
    Public mstrOrderNumber As String = strNull
    Public mstrOrderType As String = strNull
    Public mstrRoute As String = strNull
    Public mstrMessage As String = strNull
    Public mstrExportStatus As String = strNull
    Public mstrOrderItemCnt As String = strNull
    Public mstrOrderPieceCnt As String = strNull

    ''' <summary>
    ''' The order is saved with the default type 0 ("Order") and status 0. A failure returns False
    ''' with the message in objSettings.strError.
    ''' </summary>
    Public Function SaveOrder(ByVal pobjSelItems As clsDEPSelItems) As Boolean
        Try
            objSettings.objSelOrder = New ClsSQLOrder
            objSettings.objSelOrder.StrCustNum = mstrCustNumber
            objSettings.objSelOrder.StrMessage = mstrMessage
            objSettings.objSelOrder.StrRoute = mstrRoute
            If Not objSettings.objSelOrder.SaveOrder() Then
                Throw New Exception(objSettings.objSelOrder.StrError)
            End If

            For x As Integer = 1 To pobjSelItems.intCount
                With pobjSelItems.Item(x)
                    If Not objSettings.objSelOrder.ObjLines.AddItem(.strItemNum, CInt(Val(.strQty)), .strUnit) Then
                        Throw New Exception(objSettings.objSelOrder.ObjLines.strError)
                    End If
                End With
            Next

            'The saved order stays selected with its lines, ready to send
            objSettings.objSelOrder.LoadLines()
            Return True
        Catch ex As Exception
            objSettings.strError = ex.Message
            Return False
        End Try
    End Function
End Class
