''' <summary>
''' The startup form: shows and saves the first-run settings that clsDEPSettings holds (its local
''' folders and the host connection), then opens the main window. Start → Initial Settings opens it
''' again from the main window.
''' </summary>
Public Class frmDEPInitialSettings

    Private mstrError As String = ""

    Private Sub frmDEPInitialSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtImportPath.Text = objSettings.strLocalImportPath
        txtExportPath.Text = objSettings.strLocalExportPath
        txtSavePath.Text = objSettings.strLocalSavePath
        txtHostSite.Text = objSettings.strHostFTPSite
        txtHostPort.Text = objSettings.strHostFTPPort
        txtHostFolder.Text = objSettings.strHostDACFolder
        txtHostUser.Text = objSettings.strHostUsername
        txtHostPassword.Text = objSettings.strHostPassword
        chkPassive.Checked = objSettings.blnHostUsePassive
        chkSSL.Checked = objSettings.blnHostEnableSSL
    End Sub

    ''' <summary>
    ''' Sets and saves the settings, makes sure each folder exists, then opens the main window
    ''' unless it is already open.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Try
            objSettings.strLocalImportPath = txtImportPath.Text.Trim
            objSettings.strLocalExportPath = txtExportPath.Text.Trim
            objSettings.strLocalSavePath = txtSavePath.Text.Trim
            For Each strPath As String In New String() {objSettings.strLocalImportPath, objSettings.strLocalExportPath, objSettings.strLocalSavePath}
                If Not objSettings.PerformPathFileValidation(strPath, strPath, mstrError) Then Throw New Exception(mstrError)
            Next
            objSettings.strHostFTPSite = txtHostSite.Text.Trim
            objSettings.strHostFTPPort = txtHostPort.Text.Trim
            objSettings.strHostDACFolder = txtHostFolder.Text.Trim
            objSettings.strHostUsername = txtHostUser.Text.Trim
            objSettings.strHostPassword = txtHostPassword.Text
            objSettings.blnHostUsePassive = chkPassive.Checked
            objSettings.blnHostEnableSSL = chkSSL.Checked
            If Not objSettings.SaveHostSettings Then Throw New Exception(objSettings.strError)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SaveSettings() Then OpenMain()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        OpenMain()
    End Sub

    ''' <summary>
    ''' Hides this form and shows the main window; closing the main window ends the program.
    ''' Opened as a dialog from the main window, it closes instead.
    ''' </summary>
    Private Sub OpenMain()
        If Me.Modal Then
            Me.Close()
            Exit Sub
        End If
        Me.Hide()
        If Application.OpenForms.OfType(Of frmDEPmain).Any Then Exit Sub
        Dim frm As New frmDEPmain
        AddHandler frm.FormClosed, Sub() Me.Close()
        frm.Show()
    End Sub

End Class
