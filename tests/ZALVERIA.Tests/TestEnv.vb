Imports System.Data.SQLite

''' <summary>
''' Sets the program up as its start does, once for all tests, in the fresh working folder that
''' tests/run.sh gives them: its settings point at folders here and at the local FTP server.
''' Also the shared helpers: SQL on the program's database and answers to modal dialogs.
''' </summary>
<SetUpFixture>
Public Class TestEnv

    Public Shared ReadOnly Property Folder As String = Environment.CurrentDirectory
    Public Shared ReadOnly Property FtpRoot As String = Environment.GetEnvironmentVariable("ZALVERIA_FTP_ROOT")

    <OneTimeSetUp>
    Public Sub Start()
        clsPDFFontResolver.Install()
        For Each strName As String In {"import", "export", "save", "ftp"}
            Directory.CreateDirectory(Path.Combine(Folder, strName))
        Next
        objSettings.strLocalImportPath = Path.Combine(Folder, "import")
        objSettings.strLocalExportPath = Path.Combine(Folder, "export")
        objSettings.strLocalSavePath = Path.Combine(Folder, "save")
        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.strHostFTPSiteI = "127.0.0.1"
        objSettings.strHostFTPPort = If(Environment.GetEnvironmentVariable("ZALVERIA_FTP_PORT"), "2121")
        objSettings.strHostUsername = "zalveria"
        objSettings.strHostPassword = "zalveria"
        objSettings.blnHostUsePassive = True
        objSettings.blnHostEnableSSL = False
    End Sub

    ''' <summary>Runs one statement with @p0, @p1 … as its parameters.</summary>
    Public Shared Function Sql(pstrSQL As String, ParamArray pobjValues() As Object) As Integer
        Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
            cn.Open()
            Using cmd As SQLiteCommand = cn.CreateCommand
                cmd.CommandText = pstrSQL
                For i As Integer = 0 To pobjValues.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, pobjValues(i))
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>Reads a query's rows into a table.</summary>
    Public Shared Function Query(pstrSQL As String, ParamArray pobjValues() As Object) As DataTable
        Dim dt As New DataTable
        Using cn As New SQLiteConnection(objSettings.objDatabase.strConn)
            cn.Open()
            Using cmd As SQLiteCommand = cn.CreateCommand
                cmd.CommandText = pstrSQL
                For i As Integer = 0 To pobjValues.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, pobjValues(i))
                Next
                dt.Load(cmd.ExecuteReader())
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Runs pAction on the first visible form whose class is named pstrFormType, once it shows:
    ''' for dialogs that the code under test opens modally. "MessageBoxForm" is MsgBox's form.
    ''' </summary>
    Public Shared Sub WhenShown(pstrFormType As String, pAction As Action(Of Form))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If frm.GetType().Name = pstrFormType AndAlso frm.Visible Then
                        tmr.Stop()
                        tmr.Dispose()
                        pAction(frm)
                        Exit For
                    End If
                Next
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>The text of a MsgBox's form (Mono's MessageBoxForm keeps it in msgbox_text).</summary>
    Public Shared Function MsgBoxText(frm As Form) As String
        Return CStr(frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm))
    End Function

    ''' <summary>Answers the next MsgBox with presult (OK, Cancel, Yes, No …).</summary>
    Public Shared Sub AnswerMsgBox(presult As DialogResult)
        WhenShown("MessageBoxForm", Sub(frm) frm.DialogResult = presult)
    End Sub

End Class
