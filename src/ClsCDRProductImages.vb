' Loads every item in the selected order's warehouse into DTItems, with that order's line quantity
' and unit and the order customer's prices. The order, customer and warehouse all come from
' objSettings.objSelOrder, so it must be set before LoadItemImages runs. Each call replaces
' DTItems with a new table.
Imports System.Data.SQLite

Public Class ClsCDRProductImages
    Inherits ClsJSON

    'This class will connect to the local CDR database and fetch the risl

    Private mDTItems As DataTable
    Public ReadOnly Property DTItems As DataTable
        Get
            If mDTItems Is Nothing Then
                mDTItems = New DataTable
            End If
            Return mDTItems
        End Get
    End Property

    Public Function LoadItemImages() As Boolean
        Dim blnRetVal As Boolean = False
        Dim strSQL As String = ""

        Try
            If mDTItems IsNot Nothing Then
                mDTItems = Nothing
            End If
            mDTItems = New DataTable


            Dim odr As SQLiteDataReader
            Using _TmpCn As New SQLiteConnection(objSettings.objDatabase.strConn)
                _TmpCn.Open()
                Dim _TmpCmd As SQLiteCommand = _TmpCn.CreateCommand()
                ' Items not on the order get NULL from the line join, giving Qty 0 and Unit equal
                ' to StdSell; a line Unit of 0 also falls back to StdSell. SSPrice takes the price
                ' column numbered by StdSell, so StdSell 3 gives P.U3Price, and a missing Price
                ' row or a StdSell outside 1 to 4 gives 0.
                strSQL = "Select ifNull(L.Qty,0) as Qty,ifNull(case L.Unit when 0 then I.StdSell else L.Unit end,I.StdSell) as Unit"
                strSQL &= ", ifNull((case I.StdSell when 1 then P.U1Price when 2 then P.U2Price when 3 then P.U3Price when 4 then P.U4Price else 0 end),0) as SSPrice"
                strSQL &= ", ifNull(P.U1Retail,0) as Retail"
                strSQL &= ",I.Whse,I.ItemNum,I.Item,I.UM1,I.U1SS,I.QM1,I.UPC1,I.UM2,I.U2SS,I.QM2,I.UPC2,I.UM3,I.U3SS,I.QM3,I.UPC3,I.UM4"
                strSQL &= ",I.U4SS,I.QM4,I.UPC4,I.RtlPak,I.GuReturn,I.SubItem,I.Status,I.StdSell,I.SSUQOH,I.CatNum,I.SCNum,I.PCNum,I.brand"
                strSQL &= ",I.PHNum"
                strSQL &= " from Items I"
                strSQL &= " left Join orderlines L on (L.OrderID = " & objSettings.objSelOrder.IntOrderID.ToString & "  and L.ItemNum =I.ItemNum)"
                strSQL &= " left join price P on (P.CustNum = @CustNum and P.ItemNum = I.ItemNum)"
                strSQL &= " Where I.Whse = @Whse "
                _TmpCmd.CommandText = strSQL
                _TmpCmd.Parameters.AddWithValue("@CustNum", objSettings.objSelOrder.StrCustNum)
                _TmpCmd.Parameters.AddWithValue("@Whse", objSettings.objSelOrder.StrWhse)
                odr = _TmpCmd.ExecuteReader()

                mDTItems.Load(odr)
                AddToLog(" Loaded: " & mDTItems.Rows.Count, False)


                _TmpCmd.Dispose()
            End Using
            blnRetVal = True
        Catch ex As Exception
            ' Failures return False without setting an error message or writing to the log.
            blnRetVal = False
        End Try
        Return blnRetVal
    End Function

End Class
