''' <summary>
''' Tracks customer-list state around a shared settings object: the customer file path is read from
''' objSettings when an instance is built, and the count comes from the shared database object. The
''' constructor clears the text log, records its own creation and raises the settings' customer
''' instance counter by one. Cleanup logs how many filtered rows are held and drops the array.
''' AddToLog appends each message with a CRLF, so strLog reads as one line per entry until ClearLog
''' empties it. intCount returns 0 and records the message in strError when reading the database
''' count fails; an exception inside logging itself goes to strError rather than the log.
''' </summary>
Public Class clsDEPCustomers

    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""

#Region "Log"

    Public Property strMessage As String
        Get
            strMessage = mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property strError As String
        Get
            strError = mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property

    Public Property strLog As String
        Get
            strLog = mstrLog
        End Get
        Set(value As String)
            mstrLog = value
        End Set
    End Property


    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub AddToLog(pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

#End Region

#Region "Vars"

    Dim mstrCustsPathFile As String = objSettings.strCustomerPathFile
    Dim mdrFilteredRows As DataRow()

#End Region

#Region "Startup/Shutdown"

    Public Sub New()
        Try

            ClearLog()
            AddToLog("clsDEPCustomers : New.")

            objSettings.intCustInstance += 1

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Sub Cleanup()
        Try

            AddToLog("clsDEPCustomers : Cleanup")

            If Not mdrFilteredRows Is Nothing Then
                AddToLog("...mdrFilteredRows: " & mdrFilteredRows.Count)
                mdrFilteredRows = Nothing
            End If

        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

#End Region

#Region "Getters"

    ReadOnly Property intCount As Integer
        Get
            Try

                intCount = objSettings.objDatabase.intCustCount

            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try

        End Get
    End Property


#End Region

End Class
