' Wraps the scan data held by objSettings.objDatabase: LoadScansFromDB and intCount delegate to
' that object and turn its failures into False or 0, with the message in strError. Each instance
' keeps its own text log, restarted by the constructor.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SQLite

Public Class clsDEPUpcs

    Private mstrError As String = ""              'to store the latest error message
    Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Private mstrMessage As String = ""            'to store the latest message
    Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    Private mstrLog As String = ""                'to store the log message

    Property strLog() As String
        Get
            strLog = mstrLog
        End Get
        Set(ByVal Value As String)
            mstrLog = Value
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
    ''' The untyped parameter is joined with &amp; to a line break, so Nothing adds an empty line.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Read from objSettings when the instance is created, so objSettings must already exist; this
    ''' initializer runs outside the constructor's Try.
    ''' </summary>
    Private mstrScansPathFile As String = objSettings.strScanPathFile
    Private mdrFilteredRows As DataRow()
    Public Sub New()
        Try
            ClearLog()
            AddToLog("clsDEPUpcs : New.")
            ' The counter is shared through objSettings and rises once per construction; Cleanup
            ' does not lower it.
            objSettings.intUPCInstance += 1
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Sub Cleanup()
        Try
            AddToLog("clsDEPUpcs : Cleanup")
        Catch ex As Exception
            AddToLog("***" & ex.Message)
        End Try
    End Sub
    Public Function LoadScansFromDB() As Boolean
        Try
            If Not objSettings.objDatabase.LoadScansFromDB Then
                Throw New Exception(objSettings.objDatabase.strError)
            End If

            LoadScansFromDB = True
        Catch ex As Exception
            mstrError = ex.Message
            LoadScansFromDB = False
        End Try
    End Function
    ''' <summary>
    ''' Reads intScanCount on every call. Any exception gives 0 with the message in strError, so 0
    ''' can mean either no scans or a failure.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            'Purpose : Return the Scans table number lines in the counter file

            Try
                'Return the number of Scans in the Scans Table
                intCount = objSettings.objDatabase.intScanCount

            Catch ex As Exception
                mstrError = ex.Message
                intCount = 0
            End Try
        End Get
    End Property
End Class
