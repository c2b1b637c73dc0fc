''' <summary>
''' Holds one file's name, created and modified text, and line count, which Fill loads from the
''' first four columns of a DataRow. Fill returns False and keeps the message in strError when a
''' column is missing or a value fails to convert. Fields set before the failure keep their new
''' values.
''' </summary>
Public Class clsCDRFile
    Private mstrFilename As String = modDEPGlobals.strNull
    Private mstrCreated As String = modDEPGlobals.strNull
    Private mstrModified As String = modDEPGlobals.strNull
    Private mintLines As Integer = 0
    Private mstrError As String = ""

    Public ReadOnly Property strError() As String
        Get
            Return mstrError
        End Get
    End Property

    Public ReadOnly Property strFilename() As String
        Get
            Return mstrFilename
        End Get
    End Property
    Public ReadOnly Property strCreated() As String
        Get
            Return mstrCreated
        End Get
    End Property
    Public ReadOnly Property strModified() As String
        Get
            Return mstrModified
        End Get
    End Property

    Private mstrPathFile As String = ""

    Public ReadOnly Property intLines() As String
        Get
            Return mintLines
        End Get
    End Property

    ''' <summary>
    ''' Current only when the modified text converts to exactly today's date at midnight; a value
    ''' carrying a time of day compares unequal.
    ''' </summary>
    Public ReadOnly Property blnIsCurrent() As Boolean
        Get
            If CDate(strModified) = Today.Date Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            ' Columns are read by position: 0 is the filename, 1 created, 2 modified, 3 the line
            ' count.
            mstrFilename = pdr(0)
            mstrCreated = pdr(1)
            mstrModified = pdr(2)
            mintLines = pdr(3)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
