Imports ZALVERIA.Printer

Public Class diaZALVERIAZebra

    Private mstrError As String = ""
    Private selectedPrinter As String = String.Empty
    Private cancelled As Boolean = False
    Private LabelTemplate As ZPLTemplate
    ''' <summary>
    ''' Stays True until both lists are filled, so template selection events raised while loading
    ''' are ignored. If loading throws, it stays True and template picks never load a file.
    ''' </summary>
    Private isLoading As Boolean = True

    Private Sub diaZALVERIAZebra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Me.cboPrinterList.Items.Count = 0 Then
                LoadPrinters()
            End If
            LoadTemplates()
            Me.isLoading = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub LoadPrinters()
        'there is a possibility this dialog is opened and closed more than once.
        'this ensures that printers are cleared before being loaded
        Me.cboPrinterList.Items.Clear()

        For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Me.cboPrinterList.Items.Add(printerName)
        Next

    End Sub

    Public Function GetPrinter(ByVal currentPrinter As String, ByRef userCancelled As Boolean) As String
        'any printer reload call has the potential to reset the selected printer.
        'so this must be re-selected after a reload.
        LoadPrinters()

        SelectPrinter(currentPrinter)

        'showing the dialog will be a modal dialog and will block until closed
        Me.ShowDialog()
        Me.selectedPrinter = Me.cboPrinterList.Text
        Me.cancelled = (Me.selectedPrinter.Trim.Length = 0)

        'set the user's cancelled action.
        userCancelled = Me.cancelled

        Return selectedPrinter
    End Function

    Private Sub SelectPrinter(ByVal printerName As String)
        'attempts to select a printer the user requested
        'obviously if it doesn't exist, then ignore the request
        Dim selected As Boolean = False
        ' Only an exact name match selects an item.
        For Each item As String In cboPrinterList.Items
            If item = printerName Then
                cboPrinterList.SelectedItem = item
                selected = True
                Exit For
            End If
        Next

        'if the printer wasn't selected, then no printer was currently set
        'get default from Windows
        If selected = False Then
            ' A new PrinterSettings carries the Windows default printer name; if that is not in
            ' the list, no printer ends up selected.
            Dim printerSettings As New Drawing.Printing.PrinterSettings
            cboPrinterList.SelectedItem = printerSettings.PrinterName
        End If
    End Sub

    Private Function LoadTemplates() As Boolean
        Try
            Me.cboTemplate.Items.AddRange(GetTemplateList(IO.Path.Combine(Application.StartupPath, "Templates")).ToArray)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Errors reading the folder are shown here and an empty or partial list is returned, so
    ''' LoadTemplates still returns True.
    ''' </summary>
    Private Function GetTemplateList(ByVal baseDirectory As String) As List(Of String)
        Dim results As New List(Of String)

        Try
            'this will only scan for .prn files
            For Each filePath In IO.Directory.GetFiles(baseDirectory, "*.prn")
                results.Add(filePath)
            Next

        Catch ex As Exception
            MessageBox.Show(String.Format("Error reading the template file list: {0}", ex.Message), "Error Getting Template List", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return results

    End Function

    Private Sub cboTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTemplate.SelectedIndexChanged
        If isLoading = True Then
            Exit Sub
        End If

        ' Template items are full file paths from Directory.GetFiles, so the combo text can be
        ' opened directly.
        SelectFile(cboTemplate.Text)
        'attempt to move focus to the print button for our sakes.
        btnPrint.Focus()

    End Sub

    Private Sub SelectFile(ByVal filePath As String)

        Using sr As New IO.StreamReader(filePath)
            LabelTemplate = New ZPLTemplate(sr.ReadToEnd)
        End Using

        'the current definition of ZALVERIA.Printer.ZPLTemplate allows for Replacement fields.
        'at this time no utiltiy for this is included, so the rather ugly output template will be displayed in this copy.
        rtbZPL.Text = LabelTemplate.Output
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' Sends the text box as it stands, including any user edits, to whatever name the printer
        ' combo shows.
        RawHelper.SendStringToPrinter(Me.cboPrinterList.Text, Me.rtbZPL.Text)

    End Sub

End Class
