' Lists the XML label sheet files in the retail labels folder from the settings object and tracks
' which sheet is selected. PopulateCBO fills a combo box with the file names and creates the
' folder first if it is missing. Setting IntSelectedLabel loads the sheet named by StrFilename
' from that folder and raises SelectedLabel, so StrFilename must be set before the index. Failures
' are caught and their text kept in StrError rather than thrown.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic
Public Class ClsCDRLabelSheets

    Private ReadOnly mstrDialog As String = "CDRLabelSheets"
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    Dim mstrLog As String = ""
    Private mstrDefaultPath As String = objSettings.strRetailLabelsPath
    Private mstrPattern As String = "*.xml"
    ''' <summary>
    ''' Default is "x" plus the dialog name, giving xCDRLabelSheets.xml, until a caller assigns
    ''' StrFilename.
    ''' </summary>
    Private mstrFilename As String = "x" & mstrDialog & ".xml"
    Private mintSelectedLabel As Integer = 0
    Private mobjSelectedLabel As ClsCDRLabelSheet

    Public ReadOnly Property StrError() As String
        Get
            StrError = mstrError
        End Get
    End Property

    Public ReadOnly Property StrMessage() As String
        Get
            StrMessage = mstrMessage
        End Get
    End Property
    Public ReadOnly Property StrLog As String
        Get
            StrLog = mstrLog
        End Get
    End Property
    Private Sub AddToLog(ByVal pstrMessage As String, Optional pblnClear As Boolean = False)
        Try
            If pblnClear Then mstrLog = ""
            ' Blank or whitespace-only messages are skipped, and the log keeps growing until a
            ' call passes pblnClear.
            If pstrMessage.Trim.Length > 0 Then mstrLog &= pstrMessage & vbNewLine
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= mstrError & vbNewLine
        End Try
    End Sub

    Public Property StrFilename() As String
        Get
            StrFilename = mstrFilename
        End Get
        Set(ByVal value As String)
            mstrFilename = value
        End Set
    End Property
    Public Function PopulateCBO(ByRef pcbx As System.Windows.Forms.ComboBox) As Boolean
        Dim lblnOK As Boolean

        Try
            ' Cleared first so repeated calls never add duplicate entries.
            pcbx.Items.Clear()

            ' A failure here only sets mstrError; GetFiles below then throws and the catch returns
            ' False.
            CheckSettingsFolder()
            Dim ldi As New DirectoryInfo(mstrDefaultPath)

            For Each lfi As FileInfo In ldi.GetFiles(mstrPattern)
                If lfi.Name.Length > 0 Then pcbx.Items.Add(lfi.Name)
            Next lfi
            lblnOK = True
        Catch ex As Exception
            mstrError = ex.Message
            lblnOK = False
        End Try
        Return lblnOK
    End Function
    Private Sub CheckSettingsFolder()
        Try
            If Not Directory.Exists(mstrDefaultPath) Then Directory.CreateDirectory(mstrDefaultPath)
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Public Event SelectedLabel()
    Public Property IntSelectedLabel() As Integer
        Get
            IntSelectedLabel = mintSelectedLabel
        End Get
        Set(ByVal value As Integer)
            mintSelectedLabel = value
            If mobjSelectedLabel Is Nothing Then mobjSelectedLabel = New ClsCDRLabelSheet
            ' The path is always the folder plus the current StrFilename; the index value is only
            ' stored.
            mobjSelectedLabel.Load(mstrDefaultPath & "\" & mstrFilename)
            RaiseEvent SelectedLabel()
        End Set
    End Property
    Public Property ObjSelectedLabel As ClsCDRLabelSheet
        Get
            ' Creates an empty sheet on first read, so callers never get Nothing.
            If mobjSelectedLabel Is Nothing Then mobjSelectedLabel = New ClsCDRLabelSheet
            ObjSelectedLabel = mobjSelectedLabel
        End Get
        Set(value As ClsCDRLabelSheet)
            mobjSelectedLabel = value
        End Set
    End Property
End Class
