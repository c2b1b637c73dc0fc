' Wraps the Chilkat Zip component in two functions. One packs the files that match a pattern in
' one folder into a new zip, and the other extracts every file entry of a zip into a folder. Both
' unlock the component first and turn any failed Chilkat call into an exception carrying its
' LastErrorText. They keep that message in mstrError and return False.
Imports Chilkat

Module modZipping
    Private mstrCDRLicense As String = "YOUR_CHILKAT_UNLOCK_CODE"
    Private mstrError As String = ""

    ''' <summary>
    ''' Used only by unzipFile, because zipFile declares a local Zip of the same name that hides
    ''' this one.
    ''' </summary>
    Dim zip As New Chilkat.Zip()

    Public Function zipFile(ByVal pstrZipPathFileName As String, ByVal pstrZipDir As String, ByVal pstrZipPattern As String) As Boolean
        Try
            Dim zip As New Chilkat.Zip
            Dim success As Boolean = True
            If zip.UnlockComponent(mstrCDRLicense) <> True Then
                Throw New Exception(zip.LastErrorText)
            End If

            If zip.NewZip(pstrZipPathFileName) <> True Then
                Throw New Exception(zip.LastErrorText)
            End If

            zip.AppendFromDir = pstrZipDir
            ' The pattern is matched under AppendFromDir, and the second argument is the recurse
            ' flag, True here, so matching files in subfolders are added too.
            If zip.AppendFiles(pstrZipPattern, success) <> True Then
                Throw New Exception(zip.LastErrorText)
            End If

            If zip.WriteZipAndClose() <> True Then
                Throw New Exception(zip.LastErrorText)
            End If
            Console.WriteLine("Zip Created!")

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function unzipFile(ByVal pstrPathFile As String, ByVal pstrUnzipFolder As String) As Boolean
        Try

            Dim success As Boolean
            success = zip.UnlockComponent(mstrCDRLicense)
            If Not (success) Then
                Throw New Exception(zip.LastErrorText)
            End If
            success = zip.OpenZip(pstrPathFile)
            If (success <> True) Then
                MsgBox(zip.LastErrorText)
                Throw New Exception(zip.LastErrorText)
            End If

            Dim unzipDir As String = pstrUnzipFolder
            Dim i As Integer
            Dim count_i As Integer
            Dim e As ZipEntry
            count_i = zip.NumEntries
            Console.WriteLine(count_i)
            i = 0
            Do While i < count_i
                e = zip.GetEntryByIndex(i)
                ' Directory entries are skipped, and the first file that fails to extract stops
                ' the loop through the exception.
                If (e.IsDirectory <> True) Then
                    Console.WriteLine(e.FileName)
                    success = e.Extract(unzipDir)
                    If (success <> True) Then
                        Throw New Exception(e.LastErrorText)
                    End If
                End If
                i = i + 1

            Loop
            ' Holds the last Extract result, or the OpenZip result when the zip has no file
            ' entries.
            Return success
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
End Module
