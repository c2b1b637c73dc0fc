Public Class frmDEPLog

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Shows pstrMessage in the log box; if assigning it throws, the exception message appears
    ''' instead.
    ''' </summary>
    Public Sub dialog_load(ByVal pstrMessage As String)
        Dim frm As System.Windows.Forms.Form = Me
        Dim obj As New clsCDRControls(frm)
        Try
            rtbMessage.Text = pstrMessage
        Catch ex As Exception
            rtbMessage.Text = ex.Message
        End Try
    End Sub
End Class
