' Wraps a Windows EventLog behind an on/off switch, and keeps its own error text and an in-memory
' trace. The constructor clears the trace, records its own creation there and bumps a shared
' instance counter on objSettings. Every write goes through objEventLog, which creates the log
' object if needed and assigns the default source before returning it. Both WriteToLog overloads
' return False and store the exception message in strError when a write fails. While blnWriteToLog
' is False they write nothing and just return True.
Imports System.Diagnostics.EventLog
Public Class clsCDREvents
    Private mstrError As String = ""
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Private mstrMessage As String = ""
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Private mstrLog As String = ""
    Public Property strLog() As String
        Get
            Return mstrLog
        End Get
        Set(ByVal value As String)
            mstrLog = value
        End Set
    End Property

    Private mstrMessageDetail As String = ""
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal value As String)
            mstrMessageDetail = value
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
    ''' Appends one line to the trace that strLog exposes; the parameter has no declared type, so
    ''' whatever is passed is concatenated as text.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage)
        Try
            mstrLog += pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    Private mstrEventLog As String = "DACExpress"
    ''' <summary>
    ''' Field initialisers run before the constructor body, so the Nothing check in New does not
    ''' fire on a fresh instance.
    ''' </summary>
    Private mobjEventLog As New System.Diagnostics.EventLog
    Private mblnWriteToLog As Boolean = True

    Public Sub New()
        Try
            Call Me.ClearLog()
            Call Me.AddToLog("clsCDREvents : New.")

            ' Each construction bumps this shared counter once; an exception here is caught and
            ' only recorded in the trace, so the object is still created.
            objSettings.intEventLogInstance += 1

            If mobjEventLog Is Nothing Then
                Call Me.AddToLog("...create new mobjEventLog.")
                mobjEventLog = New EventLog
            End If

        Catch ex As Exception
            Call Me.AddToLog("***" + ex.Message)
        End Try
    End Sub
    Public ReadOnly Property strEventLog() As String
        Get
            Return mstrEventLog
        End Get
    End Property

    Public ReadOnly Property objEventLog() As System.Diagnostics.EventLog
        Get
            If mobjEventLog Is Nothing Then
                mobjEventLog = New EventLog()
            End If

            ' The source is assigned only while it is empty, so a source a caller sets through
            ' this property is kept; WriteEntry needs a source to write.
            If mobjEventLog.Source.Length = 0 Then
                mobjEventLog.Source = mstrEventLog
            End If

            Return mobjEventLog

        End Get
    End Property

    Public Property blnWriteToLog() As Boolean
        Get
            Return mblnWriteToLog
        End Get
        Set(ByVal value As Boolean)
            mblnWriteToLog = value
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller pick the entry type directly, unlike the overload below, which derives the
    ''' type from the event ID.
    ''' </summary>
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String, ByVal pintType As EventLogEntryType) As Boolean
        Try
            If mblnWriteToLog Then
                objEventLog.WriteEntry(pstrMessage, pintType, pintEventID)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String) As Boolean
        Try
            If mblnWriteToLog Then
                ' The event ID also decides the severity: the two genuEventLog values become
                ' Warning and Error, and any other ID is written as Information.
                If pintEventID = genuEventLog.inteDEWarning Then
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Warning, pintEventID)
                ElseIf pintEventID = genuEventLog.inteDEError Then
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Error, pintEventID)
                Else
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Information, pintEventID)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


End Class
