''' <summary>
''' Loads the downloaded DO hot list file (objSettings.strDOHotListPathFile) into HOTLISTS through
''' objDatabase, as clsDEPVoids does for Voids.
''' </summary>
Public Class clsDEPHotList

    Private mstrError As String = ""              'to store the latest error message
    Private mstrLog As String = ""                'to store the log message

    Private Sub AddToLog(ByVal pstrMessage As String)
        mstrLog &= pstrMessage & vbNewLine
    End Sub

    Public Sub New()
        AddToLog("clsDEPHotList : New.")
        objSettings.intHotListInstance += 1
    End Sub
    Public Sub Cleanup()
        AddToLog("clsDEPHotList : Cleanup")
    End Sub
    Public Function ClearHotListTable() As Boolean
        Try
            'Clear the hot list tables of all records
            If Not objSettings.objDatabase.ClearHotList Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function LoadHotListFromFile() As Boolean
        Try
            'Load the hot list table from the hot list file
            If Not objSettings.objDatabase.LoadHotListFromFile(objSettings.strDOHotListPathFile) Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
