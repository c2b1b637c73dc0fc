' Stands in for the commercial Chilkat zip component (Chilkat.Zip and Chilkat.ZipEntry), which
' cannot be had here. Only the members the program calls are written; the work is handed on to
' .NET's System.IO.Compression (ZipArchive / ZipFile).
'   - OpenZip reads the whole archive into memory, so the file is not held open afterwards.
'   - UnlockComponent is the vendor library's unlock of itself, which this replacement does not
'     have: it answers True for the unlock string the program passes. No key is made.
Imports System.IO
Imports System.IO.Compression

Namespace Global.Chilkat

    Public Class Zip
        ''' <summary>Folder the names given to AppendFiles are taken from.</summary>
        Public Property AppendFromDir As String = ""

        Private mstrZipPath As String = ""
        Private mlstFiles As New List(Of String)
        Private mobjArchive As ZipArchive
        Private mstrLastErrorText As String = ""

        Public ReadOnly Property LastErrorText() As String
            Get
                Return mstrLastErrorText
            End Get
        End Property

        Public Function UnlockComponent(ByVal pstrUnlockCode As String) As Boolean
            Return True
        End Function

        ''' <summary>Starts a new, empty archive to be written to pstrZipPath by WriteZipAndClose.</summary>
        Public Function NewZip(ByVal pstrZipPath As String) As Boolean
            mstrZipPath = pstrZipPath
            mlstFiles.Clear()
            mstrLastErrorText = ""
            Return True
        End Function

        ''' <summary>Adds the files of AppendFromDir that fit pstrPattern (and of its sub folders when pblnRecurse).</summary>
        Public Function AppendFiles(ByVal pstrPattern As String, ByVal pblnRecurse As Boolean) As Boolean
            Try
                mlstFiles.AddRange(Directory.GetFiles(AppendFromDir, pstrPattern, If(pblnRecurse, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)))
                Return True
            Catch ex As Exception
                mstrLastErrorText = ex.Message
                Return False
            End Try
        End Function

        Public Function WriteZipAndClose() As Boolean
            Try
                If File.Exists(mstrZipPath) Then File.Delete(mstrZipPath)
                Using objArchive As ZipArchive = ZipFile.Open(mstrZipPath, ZipArchiveMode.Create)
                    For Each strFile As String In mlstFiles
                        objArchive.CreateEntryFromFile(strFile, strFile.Substring(AppendFromDir.TrimEnd("\"c, "/"c).Length + 1).Replace("\", "/"))
                    Next
                End Using
                mlstFiles.Clear()
                Return True
            Catch ex As Exception
                mstrLastErrorText = ex.Message
                Return False
            End Try
        End Function

        Public Function OpenZip(ByVal pstrZipPath As String) As Boolean
            Try
                mstrLastErrorText = ""
                mobjArchive = New ZipArchive(New MemoryStream(File.ReadAllBytes(pstrZipPath)), ZipArchiveMode.Read)
                Return True
            Catch ex As Exception
                mobjArchive = Nothing
                mstrLastErrorText = ex.Message
                Return False
            End Try
        End Function

        Public ReadOnly Property NumEntries() As Integer
            Get
                If mobjArchive Is Nothing Then Return 0
                Return mobjArchive.Entries.Count
            End Get
        End Property

        Public Function GetEntryByIndex(ByVal pintIndex As Integer) As ZipEntry
            Return New ZipEntry(mobjArchive.Entries(pintIndex))
        End Function
    End Class

    Public Class ZipEntry
        Private mobjEntry As ZipArchiveEntry
        Private mstrLastErrorText As String = ""

        Public Sub New(ByVal pobjEntry As ZipArchiveEntry)
            mobjEntry = pobjEntry
        End Sub

        Public ReadOnly Property LastErrorText() As String
            Get
                Return mstrLastErrorText
            End Get
        End Property

        Public ReadOnly Property FileName() As String
            Get
                Return mobjEntry.FullName
            End Get
        End Property

        Public ReadOnly Property IsDirectory() As Boolean
            Get
                Return mobjEntry.FullName.EndsWith("/") OrElse mobjEntry.FullName.EndsWith("\")
            End Get
        End Property

        ''' <summary>Writes the entry under pstrDir, keeping its folders, over any file already there.</summary>
        Public Function Extract(ByVal pstrDir As String) As Boolean
            Try
                mstrLastErrorText = ""
                Dim strTarget As String = Path.Combine(pstrDir, mobjEntry.FullName.Replace("\", "/"))
                Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
                mobjEntry.ExtractToFile(strTarget, True)
                Return True
            Catch ex As Exception
                mstrLastErrorText = ex.Message
                Return False
            End Try
        End Function
    End Class

End Namespace
