Imports System.Data
Imports System.Data.SQLite


Public Class clsDEPPrice

    ''' <summary>
    ''' Holds the message from the last caught exception or the last database-layer failure. Methods
    ''' set it but never clear it, so check a method's Boolean result before reading it.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Collects newline-terminated entries from AddToLog until ClearLog empties it.
    ''' </summary>
    Private mstrLog As String = ""

    ''' <summary>
    ''' Both source paths are read from objSettings when the instance is constructed, so reassigning
    ''' the settings later does not change an existing instance's paths.
    ''' </summary>
    Private mstrPricePathFile As String = objSettings.strPricePathFile
    Private mstrAltPricePathFile As String = objSettings.strAltPricePathFile

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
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

    ''' <summary>
    ''' The parameter has no type, so any value is concatenated as text, followed by a carriage
    ''' return and line feed.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbCrLf
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Starts with an empty log and increments the shared instance counter in objSettings once per
    ''' construction.
    ''' </summary>
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsDEPPrice : New.")
            objSettings.intPriceInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    Public Sub Cleanup()
        Try
            AddToLog("clsDEPPrice : Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This method and the wrappers below share one pattern: call the matching objDatabase method,
    ''' turn a False result into an exception carrying objDatabase.strError, then report False with
    ''' that message in strError.
    ''' </summary>
    Public Function ClearPrices() As Boolean
        Try
            'Clear current prices
            If Not objSettings.objDatabase.ClearPrices Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the primary price path captured at construction.
    ''' </summary>
    Public Function LoadPricesFromFile() As Boolean
        Try
            'Load the DB prices table if multiple folders present
            'this must be called separately for each import path
            If Not objSettings.objDatabase.LoadPricesFromFile(mstrPricePathFile) Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as LoadPricesFromFile, but uses the alternate path captured at construction.
    ''' </summary>
    Public Function LoadPricesFromAltFile() As Boolean
        Try
            'Load the DB prices table if multiple folders present
            'this must be called separately for each import path
            If Not objSettings.objDatabase.LoadPricesFromFile(mstrAltPricePathFile) Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the database layer's price line count, which intCount reads.
    ''' </summary>
    Public Function LoadPriceCountFromDB() As Boolean
        Try
            'Load this property
            If Not objSettings.objDatabase.LoadPriceCountFromDB() Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The count is not cached here; each read goes to objDatabase.intPriceLines, and it returns 0
    ''' if that read throws.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return objSettings.objDatabase.intPriceLines
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The result starts as False, so a missing file or any exception yields False.
    ''' </summary>
    Public Function FileIsCurrent() As Boolean
        'file must exist and created today to be current
        FileIsCurrent = False
        AddToLog("FileIsCurrent")

        Try
            Dim strPrice As String = objSettings.strPriceFilename
            Dim strPathFile As String = ""
            Dim dte As Date = dteNull

            ' The file is looked for in the local import folder under the configured price
            ' filename, not at mstrPricePathFile.
            strPathFile = objSettings.strLocalImportPath & "\" & strPrice

            Dim objFI As New IO.FileInfo(strPathFile)
            If objFI.Exists Then
                ' Only the date part of the last write time is compared with the local current
                ' date. For example, a file written at 23:59 yesterday is not current, but one
                ' written at 00:01 today is.
                If objFI.LastWriteTime.Date = Today.Date Then FileIsCurrent = True
            End If
        Catch ex As Exception
            mstrError = "***: " & ex.Message
            AddToLog(mstrError)
        End Try

    End Function

    ''' <summary>
    ''' Returns a newly constructed clsDEPPriceLine whose fields hold their default values, on both
    ''' the normal and the exception path, so callers never receive Nothing.
    ''' </summary>
    Public Function FindItem(ByVal pstrCustCommaItem As String) As clsDEPPriceLine
        Try
            Return New clsDEPPriceLine
        Catch ex As Exception
            mstrError = "***Find-" & ex.Message
            AddToLog(mstrError)
            Return New clsDEPPriceLine
        End Try
    End Function

End Class

''' <summary>
''' Holds one price row; Fill copies its public fields from a DataRow by column position.
''' </summary>
Public Class clsDEPPriceLine
    Public strCustNum As String
    Public strItemNum As String
    Public intSSUnit As Integer
    Public sngU1Price As Single
    Public sngU2Price As Single
    Public sngU3Price As Single
    Public sngU4Price As Single
    Public sngU1Retail As Single
    Private mstrError As String = ""
    Public ReadOnly Property strError() As String
        Get
            Return mstrError
        End Get
    End Property

    ''' <summary>
    ''' Columns are read by ordinal 0 to 7 in this order: customer, item, unit, four prices, retail.
    ''' Values are converted implicitly, so a DBNull or non-numeric value throws. Fields assigned
    ''' before the failure keep their new values, and the method returns False with the message in
    ''' strError.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            strCustNum = pdr.Item(0)
            strItemNum = pdr.Item(1)
            intSSUnit = pdr.Item(2)
            sngU1Price = pdr.Item(3)
            sngU2Price = pdr.Item(4)
            sngU3Price = pdr.Item(5)
            sngU4Price = pdr.Item(6)
            sngU1Retail = pdr.Item(7)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Class
