''' <summary>
''' Holds one UPC row as six strings, each beside a public width field (15, 6, 1, 8, 3 and 1, 34 in
''' all) that Fill never checks. Fill copies columns 0 to 5 of the DataRow by position. A DBNull or
''' missing column throws, leaving earlier fields already set, and Fill returns False with the
''' message in strError.
''' </summary>
Public Class clsDEPUpc
    Public mstrUPCcode As String = strNull
    Public mintUPCcodeLength As Integer = 15
    Public mstrItemNo As String = strNull
    Public mintItemNoLength As Integer = 6
    Public mstrUnit As String = strNull
    Public mintUnitLength As Integer = 1
    Public mstrEffDate As String = strNull
    Public mintEffDateLength As Integer = 8
    Public mstrSeqNo As String = strNull
    Public mintSeqNoLength As Integer = 3
    Public mstrStatus As String = strNull
    Public mintStatusLength As Integer = 1

    Private mstrError As String = ""              'to store the latest error message
    Public ReadOnly Property strError() As String
        Get
            strError = mstrError
        End Get
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try

            'Fill the values from the input parameter dr
            mstrUPCcode = pdr(0)
            mstrItemNo = pdr(1)
            mstrUnit = pdr(2)
            mstrEffDate = pdr(3)
            mstrSeqNo = pdr(4)
            mstrStatus = pdr(5)

            Fill = True
        Catch ex As Exception
            mstrError = ex.Message
            Fill = False
        End Try
    End Function
End Class
