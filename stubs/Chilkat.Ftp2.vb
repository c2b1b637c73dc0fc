' Stands in for the commercial Chilkat FTP component (Chilkat.Ftp2 and its progress event
' arguments), which cannot be had here. Only the members the program calls are written; the
' FTP work is handed on to .NET's System.Net.FtpWebRequest.
'   - Plain FTP, and explicit TLS (AUTH TLS) when Ssl or AuthTls is set, on the Port given.
'   - NOT spoken: implicit FTPS (TLS from the first byte, usually port 990). FtpWebRequest
'     cannot do it, so a host set to SSL must offer explicit TLS on its port instead.
'   - Each call is its own short FTP session (FtpWebRequest logs in per request); the
'     "current remote dir" is kept here, client-side, starting at "/" (the login folder).
'   - PassiveUseHostAddr and KeepSessionLog are kept but change nothing: .NET picks the data
'     address itself and keeps no session log.
'   - UnlockComponent is the vendor library's unlock of itself, which this replacement does not
'     have: it answers True for the unlock string the program passes. No key is made.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Namespace Global.Chilkat

    Public Class PercentDoneEventArgs
        Private mintPercentDone As Integer

        Public Sub New(ByVal pintPercentDone As Integer)
            mintPercentDone = pintPercentDone
        End Sub

        Public ReadOnly Property PercentDone() As Integer
            Get
                Return mintPercentDone
            End Get
        End Property
    End Class

    Public Class ProgressInfoEventArgs
        Private mstrName As String
        Private mstrValue As String

        Public Sub New(ByVal pstrName As String, ByVal pstrValue As String)
            mstrName = pstrName
            mstrValue = pstrValue
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mstrName
            End Get
        End Property

        Public ReadOnly Property Value() As String
            Get
                Return mstrValue
            End Get
        End Property
    End Class

    Public Class Ftp2
        Public Event OnPercentDone(sender As Object, args As PercentDoneEventArgs)
        Public Event OnProgressInfo(sender As Object, args As ProgressInfoEventArgs)

        Public Property Hostname As String = ""
        Public Property Port As Integer = 21
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Passive As Boolean = True
        Public Property PassiveUseHostAddr As Boolean = False
        Public Property Ssl As Boolean = False
        Public Property AuthTls As Boolean = False
        ''' <summary>Seconds; 0 leaves .NET's own timeout.</summary>
        Public Property ConnectTimeout As Integer = 30
        Public Property KeepSessionLog As Boolean = False
        ''' <summary>Asks the server for a file's size before GetFile so OnPercentDone can be raised.</summary>
        Public Property AutoGetSizeForProgress As Boolean = False

        Private mblnBinary As Boolean = True
        Private mstrRemoteDir As String = "/"
        Private mstrLastErrorText As String = ""
        Private mstrLastReply As String = ""

        Public ReadOnly Property LastErrorText() As String
            Get
                Return mstrLastErrorText
            End Get
        End Property

        Public ReadOnly Property LastReply() As String
            Get
                Return mstrLastReply
            End Get
        End Property

        Public Function UnlockComponent(ByVal pstrUnlockCode As String) As Boolean
            Return True
        End Function

        Public Sub SetTypeAscii()
            mblnBinary = False
        End Sub

        Public Sub SetTypeBinary()
            mblnBinary = True
        End Sub

        ''' <summary>Opens the control connection and reads the server's greeting; no login.</summary>
        Public Function ConnectOnly() As Boolean
            Try
                mstrLastErrorText = ""
                Using objClient As New TcpClient()
                    If Not objClient.ConnectAsync(Hostname, Port).Wait(Math.Max(ConnectTimeout, 1) * 1000) Then
                        Throw New Exception("Timed out connecting to " & Hostname & ":" & Port)
                    End If
                    objClient.ReceiveTimeout = Math.Max(ConnectTimeout, 1) * 1000
                    mstrLastReply = New StreamReader(objClient.GetStream()).ReadLine()
                End Using
                If mstrLastReply Is Nothing OrElse Not mstrLastReply.StartsWith("220") Then
                    Throw New Exception("No FTP greeting from " & Hostname & ":" & Port & ": " & mstrLastReply)
                End If
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function LoginAfterConnectOnly() As Boolean
            Return Connect()
        End Function

        ''' <summary>Logs in and lists the login folder, which becomes the current remote dir.</summary>
        Public Function Connect() As Boolean
            Try
                mstrLastErrorText = ""
                mstrRemoteDir = "/"
                ListNames(mstrRemoteDir)
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function Disconnect() As Boolean
            mstrRemoteDir = "/"
            Return True
        End Function

        Public Function GetCurrentRemoteDir() As String
            Return mstrRemoteDir
        End Function

        ''' <summary>Changes the client-side folder after checking the server can list it.</summary>
        Public Function ChangeRemoteDir(ByVal pstrDir As String) As Boolean
            Try
                mstrLastErrorText = ""
                Dim strDir As String = RemotePath(pstrDir)
                ListNames(strDir)
                mstrRemoteDir = strDir
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function GetFile(ByVal pstrRemoteFile As String, ByVal pstrLocalFile As String) As Boolean
            Try
                mstrLastErrorText = ""
                Dim lngSize As Long = -1
                If AutoGetSizeForProgress Then
                    ' Without the size the file still comes, with no OnPercentDone (some servers
                    ' refuse SIZE in the ASCII type Mono leaves the session in).
                    Try
                        Using objResponse As FtpWebResponse = Send(RemotePath(pstrRemoteFile), WebRequestMethods.Ftp.GetFileSize)
                            lngSize = objResponse.ContentLength
                        End Using
                    Catch ex As WebException
                    End Try
                End If
                Using objResponse As FtpWebResponse = Send(RemotePath(pstrRemoteFile), WebRequestMethods.Ftp.DownloadFile)
                    Using objFile As FileStream = File.Create(pstrLocalFile)
                        CopyStream(objResponse.GetResponseStream(), objFile, lngSize)
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function PutFile(ByVal pstrLocalFile As String, ByVal pstrRemoteFile As String) As Boolean
            Try
                mstrLastErrorText = ""
                Dim objRequest As FtpWebRequest = NewRequest(RemotePath(pstrRemoteFile), WebRequestMethods.Ftp.UploadFile)
                Using objFile As FileStream = File.OpenRead(pstrLocalFile)
                    Using objStream As Stream = objRequest.GetRequestStream()
                        CopyStream(objFile, objStream, objFile.Length)
                    End Using
                End Using
                Using objResponse As FtpWebResponse = Answer(objRequest)
                End Using
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        ''' <summary>Downloads every file of the current remote dir whose name fits pstrPattern
        ''' (* and ?, any case) into pstrLocalDir. Returns the count, -1 on failure.</summary>
        Public Function MGetFiles(ByVal pstrPattern As String, ByVal pstrLocalDir As String) As Integer
            Dim intCount As Integer = 0
            Try
                mstrLastErrorText = ""
                For Each strName As String In ListNames(mstrRemoteDir)
                    If strName.ToUpper Like pstrPattern.ToUpper Then
                        If Not GetFile(strName, Path.Combine(pstrLocalDir, strName)) Then Return -1
                        intCount += 1
                    End If
                Next
                Return intCount
            Catch ex As Exception
                Fail(ex)
                Return -1
            End Try
        End Function

        Public Function DeleteRemoteFile(ByVal pstrRemoteFile As String) As Boolean
            Try
                mstrLastErrorText = ""
                Using objResponse As FtpWebResponse = Send(RemotePath(pstrRemoteFile), WebRequestMethods.Ftp.DeleteFile)
                End Using
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        ' A name taken from the current remote dir ("/" or ".." steps resolved) as an absolute path.
        Private Function RemotePath(ByVal pstrName As String) As String
            Dim strPath As String = pstrName.Replace("\", "/")
            If Not strPath.StartsWith("/") Then strPath = mstrRemoteDir & "/" & strPath
            Dim lstParts As New List(Of String)
            For Each strPart As String In strPath.Split("/"c)
                If strPart = ".." Then
                    If lstParts.Count > 0 Then lstParts.RemoveAt(lstParts.Count - 1)
                ElseIf strPart <> "" AndAlso strPart <> "." Then
                    lstParts.Add(strPart)
                End If
            Next
            Return "/" & String.Join("/", lstParts)
        End Function

        Private Function NewRequest(ByVal pstrPath As String, ByVal pstrMethod As String) As FtpWebRequest
            Dim objRequest As FtpWebRequest = CType(WebRequest.Create("ftp://" & Hostname & ":" & Port & pstrPath), FtpWebRequest)
            objRequest.Method = pstrMethod
            objRequest.Credentials = New NetworkCredential(Username, Password)
            objRequest.UsePassive = Passive
            objRequest.UseBinary = mblnBinary
            objRequest.EnableSsl = Ssl Or AuthTls
            objRequest.KeepAlive = False
            If ConnectTimeout > 0 Then objRequest.Timeout = ConnectTimeout * 1000
            Return objRequest
        End Function

        Private Function Send(ByVal pstrPath As String, ByVal pstrMethod As String) As FtpWebResponse
            Return Answer(NewRequest(pstrPath, pstrMethod))
        End Function

        Private Function Answer(ByVal pobjRequest As FtpWebRequest) As FtpWebResponse
            Dim objResponse As FtpWebResponse = CType(pobjRequest.GetResponse(), FtpWebResponse)
            mstrLastReply = objResponse.StatusDescription
            RaiseEvent OnProgressInfo(Me, New ProgressInfoEventArgs(pobjRequest.Method, mstrLastReply))
            Return objResponse
        End Function

        Private Function ListNames(ByVal pstrDir As String) As List(Of String)
            Dim lstNames As New List(Of String)
            Using objResponse As FtpWebResponse = Send(pstrDir.TrimEnd("/"c) & "/", WebRequestMethods.Ftp.ListDirectory)
                Using objReader As New StreamReader(objResponse.GetResponseStream())
                    Dim strLine As String = objReader.ReadLine()
                    Do While strLine IsNot Nothing
                        If strLine.Trim <> "" Then lstNames.Add(Path.GetFileName(strLine.Trim))
                        strLine = objReader.ReadLine()
                    Loop
                End Using
            End Using
            Return lstNames
        End Function

        Private Sub CopyStream(ByVal pobjFrom As Stream, ByVal pobjTo As Stream, ByVal plngSize As Long)
            Dim bytBuffer(8191) As Byte
            Dim intRead As Integer = pobjFrom.Read(bytBuffer, 0, bytBuffer.Length)
            Dim lngDone As Long = 0
            Dim intPercent As Integer = 0
            Do While intRead > 0
                pobjTo.Write(bytBuffer, 0, intRead)
                lngDone += intRead
                If plngSize > 0 AndAlso CInt(lngDone * 100 \ plngSize) <> intPercent Then
                    intPercent = CInt(lngDone * 100 \ plngSize)
                    RaiseEvent OnPercentDone(Me, New PercentDoneEventArgs(intPercent))
                End If
                intRead = pobjFrom.Read(bytBuffer, 0, bytBuffer.Length)
            Loop
        End Sub

        Private Function Fail(ByVal ex As Exception) As Boolean
            mstrLastErrorText = ex.GetBaseException().Message
            If TypeOf ex Is WebException AndAlso TypeOf CType(ex, WebException).Response Is FtpWebResponse Then
                mstrLastReply = CType(CType(ex, WebException).Response, FtpWebResponse).StatusDescription
            End If
            Return False
        End Function
    End Class

End Namespace
