Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Exception text from ToString includes the type, message and stack trace, unlike the
        ''' Message alone shown in the fallback below.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                ' Reports the unhandled exception and keeps the application running instead of
                ' letting the framework shut it down.
                MsgBox(e.Exception.ToString(), MsgBoxStyle.Critical)
                e.ExitApplication = False
            Catch ex As Exception
                ' If showing the report throws, ExitApplication is never set to False, so the
                ' framework still shuts the application down.
                MsgBox(ex.Message)
            End Try
        End Sub

        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Startup fires before the startup form is created, so clsPDFFontResolver.Install runs
            ' ahead of any form code.
            clsPDFFontResolver.Install()
        End Sub

        Private Sub MyApplication_NetworkAvailabilityChanged(sender As Object, e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged
        End Sub

    End Class
End Namespace
