''' <summary>
''' Holds one customer record as public string fields, each with a companion integer length, plus a
''' new-customer flag and the last error text. The two Fill overloads copy values by column
''' position. The SQLite reader form expects customer number through salesman number at positions 0
''' to 6 and leaves the topic field untouched. The DataRow form reads the topic at position 0 and
''' shifts every other field up by one. Both Fill forms clear the new flag. FillNew takes only the
''' number and name, from positions 1 and 2, and sets the new flag, so the remaining fields keep
''' whatever they held before. Each method returns False on any exception and puts the message in
''' strError; fields assigned before the failing column keep their new values.
''' </summary>
Public Class clsDEPCustomer

    Public mstrTopic As String = strNull                'Recordid etc
    Public mintTopicLength As Integer = 2

    Public mstrCustNumber As String = strNull           'CustNum
    Public mintCustNumberLength As Integer = 6

    Public mstrCustomer As String = strNull             'Customer
    Public mintCustomerLength As Integer = 35

    Public mstrAddress1 As String = strNull             'Address1
    Public mintAddress1Length As Integer = 30

    Public mstrCity As String = strNull                 'City
    Public mintCityLength As Integer = 30

    Public mstrState As String = strNull                ' State e.g "OH"
    Public mintStateLength As Integer = 2

    Public mstrBranchCode As String = strNull           'BranchCode
    Public mintBranchCodeLength As Integer = 6

    Public mstrSlsmnNo As String = strNull              'SlsmnNo
    Public mintSlsmnNoLength As Integer = 6

    Public mblnNewCust As Boolean = False

    Private mstrError As String = ""
    Private mstrPathFile As String = ""

    ReadOnly Property strError As String
        Get
            Return mstrError
        End Get
    End Property


#Region "Customer.dat"

    Public Function Fill(pdr As SQLite.SQLiteDataReader) As Boolean
        Fill = False

        Try
            mstrCustNumber = pdr.Item(0)
            mstrCustomer = pdr.Item(1)
            mstrAddress1 = pdr.Item(2)
            mstrCity = pdr.Item(3)
            mstrState = pdr.Item(4)
            mstrBranchCode = pdr.Item(5)
            mstrSlsmnNo = pdr.Item(6)
            mblnNewCust = False

            Fill = True

        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try

    End Function

    Public Function Fill(pdr As DataRow) As Boolean
        Fill = False

        Try
            mstrTopic = pdr.Item(0)
            mstrCustNumber = pdr.Item(1)
            mstrCustomer = pdr.Item(2)
            mstrAddress1 = pdr.Item(3)
            mstrCity = pdr.Item(4)
            mstrState = pdr.Item(5)
            mstrBranchCode = pdr.Item(6)
            mstrSlsmnNo = pdr.Item(7)
            mblnNewCust = False

            Fill = True

        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function

    Public Function FillNew(pdr As DataRow) As Boolean
        FillNew = False

        Try
            mstrCustNumber = pdr.Item(1)
            mstrCustomer = pdr.Item(2)
            mblnNewCust = True

            FillNew = True

        Catch ex As Exception
            mstrError = ex.Message
            FillNew = False
        End Try

    End Function

#End Region

End Class
