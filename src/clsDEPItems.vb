' Provides item lookup for the DEP items collection, together with a text log, and reports errors
' through strError instead of throwing them. Most methods wrap their work in Try/Catch, store the
' exception message in mstrError, and return False, 0 or a new clsDEPItem. The constructor resets
' the log and increments an instance counter kept in objSettings. Cleanup logs and drops the
' cached filtered-row array, so the next objFilteredRows read calls Filter again.
' checkForValidUPCE tests an eight-character barcode by passing its middle digits through
' expansion and check-digit helpers.
Imports Newtonsoft.Json

Public Class clsDEPItems
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' Read from objSettings once, when the instance is created; later changes to
    ''' objSettings.strItemPathFile do not reach this field.
    ''' </summary>
    Private mstrItemPathFile As String = objSettings.strItemPathFile
    Private mdrFilteredRows() As DataRow
    Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property
    Public Function ClearLog() As Boolean
        Try
            mstrLog = ""
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            ' Each entry ends with a line break, so strLog reads as one message per line.
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Public Sub New()
        Try
            ' The log is reset before the first entry, so a new instance starts with only its own
            ' "New" line.
            ClearLog()
            AddToLog("clsDEPItems: New")
            ' Counter shared through objSettings; nothing in this class decrements it, Cleanup
            ' included.
            objSettings.intItemInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Sub Cleanup()
        Try
            AddToLog("clsDEPItems: Cleanup")
            'Cleanup filtered rows
            If Not mdrFilteredRows Is Nothing Then
                ' The number of cached rows is logged before the reference is released.
                AddToLog("...mdrFilteredRows: " & mdrFilteredRows.Count())
                mdrFilteredRows = Nothing
            End If
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                ' The count comes from the database object, not from any rows held here; if
                ' reading it fails, the message is stored and 0 is returned.
                Return objSettings.objDatabase.intItemCount
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property
    Public Function Filter(pstrSelect As String) As Boolean
        Try
            Dim strSort As String = strIDTColumn(2) & " " & "DESC"
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public ReadOnly Property objFilteredRows() As DataRow()
        Get
            ' Filter runs only while no array is cached; after Cleanup sets the cache to Nothing,
            ' the next read calls Filter again.
            If mdrFilteredRows Is Nothing Then Filter("")
            Return mdrFilteredRows
        End Get
    End Property
    Public Function LoadItems() As Boolean
        Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function Item(pintIndex As Integer) As clsDEPItem
        Try
            Dim objItem As New clsDEPItem()
            Return objItem
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEPItem()
        End Try
    End Function
    Public Function FindItem(pstrItemNum As String) As clsDEPItem
        Try
            Dim objItem As New clsDEPItem()
            Return objItem
        Catch ex As Exception
            Return New clsDEPItem()
        End Try
    End Function
    Public Function FindWhseItem(pstrWhseCd As String, pstrItemNum As String) As clsDEPItem
        Try
            Dim objItem As New clsDEPItem()
            Return objItem
        Catch ex As Exception
            Return New clsDEPItem()
        End Try
    End Function
    Private Function checkForValidUPCE(pstr8DigitBC As String) As Boolean
        Dim str6digit As String
        Dim stCheck8Digit As String
        Try

            ' Characters two to seven, the six after the leading one, are expanded, given a check
            ' digit and zero-suppressed back to short form; input shorter than eight characters
            ' makes Substring throw, and the Catch returns False with the message in mstrError.
            str6digit = ZeroSuppressUPC(CalculateCheckDigit((ExpandUPC(pstr8DigitBC.Substring(1, 6)))))
            ' The original first character is placed back in front and a check digit is computed
            ' over the result, giving the value that the input must match.
            stCheck8Digit = CalculateCheckDigit(pstr8DigitBC.Substring(0, 1) & str6digit)
            ' Only the first eight characters are compared, trimmed on both sides, so any
            ' characters after the eighth do not affect the result.
            If pstr8DigitBC.Substring(0, 8).Trim() = stCheck8Digit.Trim() Then
                Return True
            End If
            Return False

        Catch ex As Exception
            mstrError = ex.Message()
            Return False
        End Try
    End Function
    Private Function FindScan(pstrBarcode As String) As clsDEPItem
        Try
            Dim _objUPC As New clsDEPUpc()
            Return New clsDEPItem()
        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEPItem()
        End Try
    End Function
    Private Function InternalLoadItems() As Boolean

        Try

            Return True
        Catch ex As Exception
            mstrError = "Error: InternalLoadItems  " & ex.Message
            Return False
        End Try

    End Function
    Private Function InternalLoadItemsNoClasses() As Boolean

        Return True

    End Function


End Class
