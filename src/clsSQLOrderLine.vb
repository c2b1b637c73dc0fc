''' <summary>
''' One order line as clsSQLOrderLines.LoadLines reads it from SOLinesGrid. Order types 2 and 4
''' load no CR column, and type 4 no Price column; those stay "".
''' </summary>
Public Class clsSQLOrderLine
    ''' <summary>
    ''' Holds the message of the exception that made Fill return False; a later successful Fill does
    ''' not clear it.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrLineNum As String = ""
    Private mstrItem As String = ""
    Private mstrItemDesc As String = ""
    Private mstrUnit As String = ""
    Private mstrQty As String = ""
    ''' <summary>
    ''' Price and CR stay "" when the source table has no such column, because Fill then assigns ""
    ''' instead of reading the row.
    ''' </summary>
    Private mstrPrice As String = ""
    Private mstrCR As String = ""

    Public ReadOnly Property strLineNum() As String
        Get
            Return mstrLineNum
        End Get
    End Property
    Public ReadOnly Property strItem() As String
        Get
            Return mstrItem
        End Get
    End Property
    Public ReadOnly Property strItemDesc() As String
        Get
            Return mstrItemDesc
        End Get
    End Property
    Public ReadOnly Property strUnit() As String
        Get
            Return mstrUnit
        End Get
    End Property
    Public ReadOnly Property strQty() As String
        Get
            Return mstrQty
        End Get
    End Property
    Public ReadOnly Property strPrice() As String
        Get
            Return mstrPrice
        End Get
    End Property
    Public ReadOnly Property strCR() As String
        Get
            Return mstrCR
        End Get
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            ' A null field reads as "" because DBNull.ToString gives an empty string. A missing
            ' required column throws, and any fields assigned before it keep their new values.
            mstrLineNum = pdr("LineNum").ToString
            mstrItem = pdr("Item").ToString
            mstrItemDesc = pdr("ItemDesc").ToString
            mstrUnit = pdr("Unit").ToString
            mstrQty = pdr("Qty").ToString
            ' Checking the row's table for the column lets one Fill serve grids with or without
            ' Price and CR, instead of throwing on the missing column.
            mstrPrice = If(pdr.Table.Columns.Contains("Price"), pdr("Price").ToString, "")
            mstrCR = If(pdr.Table.Columns.Contains("CR"), pdr("CR").ToString, "")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
