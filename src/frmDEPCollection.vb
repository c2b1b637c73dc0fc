' Lets the user view, edit and save the collection-device settings held in objSettings, and read
' or clear barcodes on the attached scanner from a test panel. On load the form fills the
' scan-type list, copies the stored settings into the controls through LoadUI and locks them.
' Edit, or choosing a scan type, unlocks the controls through SetButtons(True); Save writes them
' back through SaveUI(True) and relocks them. Test and Clear dispatch on the scan-type index to
' one device routine per type, and each routine lists its progress in lbxCommMessages and shows
' its outcome through strMessage. Every handler catches its own errors, keeps the text in
' mstrError and shows it with an "Error : " prefix instead of raising it.
#Region "Imports"

Imports System.Runtime
Imports System.Configuration.ConfigurationSettings
Imports System.IO
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports System.Security.AccessControl
Imports System.Diagnostics
Imports Microsoft.Win32       'Registry Loading

#End Region

Public Class frmDEPCollection

    
#Region "Variables"

        ''' <summary>
        ''' Last error text. LoadUI and SaveUI leave their failure message here so that callers such
        ''' as Form_Load and PerformSave can rethrow it with Throw New Exception(mstrError).
        ''' </summary>
        Private mstrError As String = ""

    'Barcodes collected from the scanner
    Private mclsBarCodes As clsCDRBarcodes
    ''' <summary>
    ''' Port number taken from Val(txtCommPort.Text), refreshed at the start of each port-based
    ''' device routine; it stays -1 until one of them runs.
    ''' </summary>
    Private mlngCommPort As Long = -1
    ''' <summary>
    ''' Set only by SetButtons; it is True while the controls are unlocked for editing.
    ''' </summary>
    Private mblnChanged As Boolean = False
    Private mintVersion As Integer = 0
    ''' <summary>
    ''' Kept between calls so that the port opened by ReceiveDataTelxon is the one ClearDataTelxon
    ''' closes.
    ''' </summary>
    Private WithEvents mclsTelxon As New clsTelxon
    Private mstrTelxonData As String = ""
    ''' <summary>
    ''' Last item found by ValidateItem. ReceiveData labels "Q" and "U" barcodes with this item, so
    ''' it refers to the most recent ordinary barcode before them.
    ''' </summary>
    Private mobjItem As clsSQLItem
    ''' <summary>
    ''' Each failed ValidateItem appends its message and a CR LF here; nothing in this form clears
    ''' it.
    ''' </summary>
    Private mstrValidationMessage As String = ""
#End Region

#Region "Form Events and Functions"

    Private Sub frmDEPCollection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The first block sets fonts and tablet events. If it fails, the error is shown, but the
        ' settings load in the second block still runs.
        Try

            'Set form fonts
            Dim clsFonts As New clsCDRControls(Me)

            'Initialize tablet functions
            InitTabletEvents()

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

        Try

            'Init message area
            strMessage("")

            'Load scan types
            If Not LoadScanTypesCBO(cboScanTypes) Then

                ' Only recorded here; loading goes on, and this text is overwritten if LoadUI then
                ' fails.
                mstrError = "Could not load scan types."

            End If

            'Load the settings for collection device
            If Not LoadUI() Then Throw New Exception(mstrError)

            strMessage("Collection Device settings loaded.")

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Reloads objSettings from its stored collection-device settings, copies them into the
    ''' controls and ends in read-only mode. On any failure it returns False with the message in
    ''' mstrError.
    ''' </summary>
    Private Function LoadUI() As Boolean

        Try

            'Init message area
            strMessage("")

            'Load settings collection device settings
            If Not objSettings.LoadCollectionDeviceSettings Then Throw New Exception(objSettings.strError)

            'Display settings
            txtCommPort.Text = objSettings.strColDevPort
            ' A blank port with scan type 0 is shown as type 8. For example, port "" with type 0
            ' gives SelectedIndex 8, while port "3" with type 0 stays 0. The change is made on
            ' objSettings itself, so a later SaveUI keeps it.
            If txtCommPort.Text.Trim = "" AndAlso objSettings.intScanType = 0 Then objSettings.intScanType = 8


            'Scan type
            cboScanTypes.SelectedIndex = objSettings.intScanType


            'File name
            txtFilename.Text = objSettings.strPathFileLoadCS3070

            'CDREAN 8 Scanning
            Me.chkCDREAN8.Checked = objSettings.blnCDREAN8enabled

            'Add items not in file
            chkAddItemsNotInFile.Checked = objSettings.blnAddItemsNotInFile

            'Create barcode class
            If mclsBarCodes Is Nothing Then

                mclsBarCodes = New clsCDRBarcodes

            End If

            'Init message area
            strMessage(objSettings.strMessage)

            'Set buttons
            SetButtons(False)

            Return True

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' The single place that locks or unlocks the editing controls. True opens edit mode: the
    ''' method group is enabled, the scanner groups only for device types, Edit off, Save on, and
    ''' Cancel captioned "&amp;Cancel". False relocks every group and turns Cancel into "E&amp;xit",
    ''' the caption PerformCancel tests to decide whether to close.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)

        Try

            mblnChanged = pblnChange

            If mblnChanged Then

                grpMethod.Enabled = True
                Select Case cboScanTypes.SelectedIndex

                    ' These indexes get the scanner settings and test panel; other indexes, such
                    ' as the file types 1, 2 and 4, leave both groups disabled.
                    Case 0, 3, 5, 6, 7

                        grpScannerSettings.Enabled = True
                        grpScannerDAta.Enabled = True

                    Case Else

                        grpScannerSettings.Enabled = False
                        grpScannerDAta.Enabled = False

                End Select

                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                btnCancel.Text = "&Cancel"

            Else

                grpMethod.Enabled = False
                grpScannerSettings.Enabled = False
                grpScannerDAta.Enabled = False

                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                btnCancel.Text = "E&xit"

            End If

        Catch exError As Exception
            mstrError = exError.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the Device Manager console so the user can find the COM port. If the file is not at
    ''' this fixed path, nothing happens and no message is shown.
    ''' </summary>
    Private Sub btnDeviceMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.Click

        Try

            Dim Pathname As String

            Pathname = "C:\Windows\System32\devmgmt.msc"

            If System.IO.File.Exists(Pathname) Then

                System.Diagnostics.Process.Start(Pathname)

            End If

        Catch exError As Exception

            Me.Cursor = Cursors.Arrow

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

    End Sub

#End Region

#Region "Scanner Layout Events"

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            'Init message area
            strMessage("")

            ' Copies the controls into objSettings without a registry write, so routines that read
            ' objSettings, such as ReceiveDataCS3070, use the values on screen.
            SaveUI(False)

            ' Index 3, 5 and 7 have their own routines and 6 only shows a notice; every other
            ' index, 0 included, goes to ReceiveData.
            Select Case cboScanTypes.SelectedIndex

                Case 3

                    ReceiveDataCS1504()

                Case 5

                    ReceiveDataTelxon()

                Case 6

                    strMessage("Download version 1.1.38 to use this method. Contact SELTAVO at support@vendor.example for more information.")

                Case 7

                    ReceiveDataCS3070()

                Case Else

                    'Original Opticon
                    ReceiveData()

            End Select
            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            Me.Cursor = Cursors.Arrow
            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same dispatch as btnTest, but the controls are not copied into objSettings first.
    ''' ClearDataCS3070 therefore uses the path last copied by Test, Save or load.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            'Init message area
            strMessage("")

            Select Case cboScanTypes.SelectedIndex

                Case 3

                    ClearDataCS1504()

                Case 5

                    ClearDataTelxon()

                Case 6

                    strMessage("Download version 1.1.38 to use this method. Contact SELTAVO at support@vendor.example for more information.")

                Case 7

                    ClearDataCS3070()

                Case Else

                    ClearData()

            End Select

            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            Me.Cursor = Cursors.Arrow
            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Reads all barcodes from the device at the typed port and lists each one with its symbology
    ''' and matching item. The port text goes through Val, so "3" gives 3 and "COM3" gives 0.
    ''' </summary>
    Private Sub ReceiveData()

        Dim lngErrorNum As Long = -1
        Dim intCounter As Integer

        Try

            Me.Cursor = Cursors.WaitCursor

            'Init message area
            strMessage("")

            lbxCommMessages.Items.Clear()

            mlngCommPort = Val(txtCommPort.Text)

            'Get barcodes here
            lbxCommMessages.Items.Add(TestInitialize(mlngCommPort))

            ' When blnValidPort is false, the routine stops before any further device call; the
            ' initialise result is already listed above.
            If Not blnValidPort Then Exit Sub

            'Shows debug messages in cmd box as it works,
            'Only use for testing
            lbxCommMessages.Items.Add(TestDebugMode())

            'Gets current dll version
            lbxCommMessages.Items.Add(TestDLLVersion())

            'Gets current time on reader
            lbxCommMessages.Items.Add(TestGetTime())

            'Sets current time on reader
            lbxCommMessages.Items.Add(TestSetTime())

            'Get barcodes here
            mclsBarCodes = modOpticon.getBarcodes(mlngCommPort, lngErrorNum)

            ' getBarcodes reports through lngErrorNum: 1 means the port could not be initialised
            ' and 2 means the device held nothing. Any other value is treated as success and the
            ' list is shown.
            Select Case lngErrorNum

                Case 1

                    Beep()

                    strMessage("Could not initialize the device at comm port " & mlngCommPort)

                Case 2

                    Beep()

                    strMessage("No data was found on the device at comm port " & mlngCommPort)

                Case Else

                    ' The barcode collection is indexed from 1.
                    For intCounter = 1 To mclsBarCodes.barCodes.Count

                        Dim strBarCode As String = mclsBarCodes.barCodes(intCounter).barcode
                        If mobjItem Is Nothing Then mobjItem = New clsSQLItem
                        ' Barcodes starting with "Q" or "U" are not looked up. They are listed
                        ' against mobjItem, the item from the last ordinary barcode, or a blank
                        ' new clsSQLItem if none came before. An empty barcode makes Substring
                        ' throw, and the Catch then reports it and ends the listing.
                        If strBarCode.Substring(0, 1) = "Q" Then
                            lbxCommMessages.Items.Add(mclsBarCodes.barCodes(intCounter).barcode & "  " & mclsBarCodes.barCodes(intCounter).readableSymbology & "  Added to " & mobjItem.strItemNum & "  " & mobjItem.strItem)
                        ElseIf strBarCode.Substring(0, 1) = "U" Then
                            lbxCommMessages.Items.Add(mclsBarCodes.barCodes(intCounter).barcode & "  " & mclsBarCodes.barCodes(intCounter).readableSymbology & "  Unit Changed for " & mobjItem.strItemNum & "  " & mobjItem.strItem)
                        Else
                            ' ValidateItem replaces mobjItem, so both branches show the freshly
                            ' looked-up item, even when the lookup fails.
                            If Me.ValidateItem(mclsBarCodes.barCodes(intCounter).barcode) Then
                                lbxCommMessages.Items.Add(mclsBarCodes.barCodes(intCounter).barcode & "  " & mclsBarCodes.barCodes(intCounter).readableSymbology & "  " & mobjItem.strItemNum & "  " & mobjItem.strItem)
                            Else
                                lbxCommMessages.Items.Add(mclsBarCodes.barCodes(intCounter).barcode & "  " & mclsBarCodes.barCodes(intCounter).readableSymbology & "  " & mobjItem.strItemNum & "  " & mobjItem.strItem)
                            End If
                        End If
                    Next

                    ' Shown once every barcode is listed, whatever the individual lookups
                    ' returned.
                    strMessage("Test successful.")

            End Select

            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            Me.Cursor = Cursors.Arrow
            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the device at the typed port. clearDevice returns 0 on success and 1 when the port
    ''' could not be initialised; 2 and any other value are reported as a failed clear.
    ''' </summary>
    Private Sub ClearData()

        Dim lngErrorNum As Long = -1

        Try

            'Init message area
            strMessage("")

            lbxCommMessages.Items.Clear()

            Me.Cursor = Cursors.WaitCursor

            mlngCommPort = Val(txtCommPort.Text)

            'Clear the scanner data
            lngErrorNum = clearDevice(mlngCommPort)

            Select Case lngErrorNum

                Case 0

                    strMessage("Data cleared successfully!")

                Case 1

                    strMessage("Could not initialize the device at comm port " & mlngCommPort)

                Case 2

                    strMessage("Could not clear the data on the device at comm port " & mlngCommPort)

                Case Else

                    strMessage("Could not clear the data on the device at comm port " & mlngCommPort)

            End Select

            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the device steps in order: Load, OpenCom, ReadBarCode, CloseCom. The strError text is
    ''' listed after each step, so a failing step shows up by its message, and the later steps still
    ''' run. The outer Catch only sees errors raised inside the inner Catch and lists them instead
    ''' of using the label.
    ''' </summary>
    Private Sub ReceiveDataCS1504()

        Try

            Dim objSymbol As clsSymbol
            Dim strError As String = ""

            Try

                Me.Cursor = Cursors.WaitCursor

                'Init message area
                strMessage("")

                lbxCommMessages.Items.Clear()

                mlngCommPort = Val(txtCommPort.Text)

                objSymbol = New clsSymbol

                objSymbol.Load(strError)

                lbxCommMessages.Items.Add(strError)

                objSymbol.OpenCom(mlngCommPort, strError)

                lbxCommMessages.Items.Add(strError)

                objSymbol.ReadBarCode(strError)

                lbxCommMessages.Items.Add(strError)

                objSymbol.CloseCom(strError)

                lbxCommMessages.Items.Add(strError)

                Me.Cursor = Cursors.Arrow

            Catch exError As Exception

                Me.Cursor = Cursors.Arrow
                mstrError = exError.Message
                strMessage(mstrError, 1)

            End Try

        Catch excError As Exception

            mstrError = excError.Message
            lbxCommMessages.Items.Add(mstrError)

        End Try

    End Sub

    ''' <summary>
    ''' Same sequence with ClearBarcodes in place of ReadBarCode. The list is not cleared first, so
    ''' these messages follow whatever was listed before.
    ''' </summary>
    Private Sub ClearDataCS1504()

        Try

            'Init message area
            strMessage("")

            Me.Cursor = Cursors.WaitCursor

            mlngCommPort = Val(txtCommPort.Text)

            Dim objSymbol As clsSymbol = New clsSymbol
            Dim strError As String = ""

            objSymbol.Load(strError)

            lbxCommMessages.Items.Add(strError)

            objSymbol.OpenCom(mlngCommPort, strError)

            lbxCommMessages.Items.Add(strError)

            objSymbol.ClearBarcodes(strError)

            lbxCommMessages.Items.Add(strError)

            objSymbol.CloseCom(strError)

            lbxCommMessages.Items.Add(strError)

            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

    End Sub

#End Region

#Region "Telxon Handheld"

    ''' <summary>
    ''' Opens the handheld's port and leaves it open, then enables Timer1. The port stays open until
    ''' ClearDataTelxon closes it. intVersion on the device object goes up by one on each call,
    ''' before OpenCom.
    ''' </summary>
    Private Sub ReceiveDataTelxon()

        Try

            Me.Cursor = Cursors.WaitCursor

            'Init message area
            strMessage("")

            lbxCommMessages.Items.Clear()
            mstrTelxonData = ""
            mlngCommPort = Val(txtCommPort.Text)
            If mclsTelxon Is Nothing Then mclsTelxon = New clsTelxon

            Dim strError As String = ""

            mclsTelxon.intVersion += 1
            mclsTelxon.OpenCom(mlngCommPort, strError)
            ' Whatever OpenCom left in strError is parsed and listed.
            ProcessTelxonMessage(strError)

            Timer1.Enabled = True

            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            Me.Cursor = Cursors.Arrow
            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' The handheld cannot be erased from here. This stops the timer, closes the port opened by
    ''' ReceiveDataTelxon and lists the close result. The first label text is replaced by the second
    ''' once the close returns.
    ''' </summary>
    Private Sub ClearDataTelxon()

        Try

            Dim strError As String = ""

            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port will be closed.")
            Timer1.Enabled = False

            mclsTelxon.CloseCom(strError)
            ProcessTelxonMessage(strError)
            mstrTelxonData = ""

            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port is closed.")

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Splits the message into pieces at "^". A piece holding both "#" and "!" is listed after a
    ''' blank line as the text from "#" up to, but not including, "!"; for example, "ab#123!cd"
    ''' gives "#123". Other pieces are listed whole. Any exception is swallowed, for example when
    ''' "!" comes before "#" and the length is negative, and the remaining pieces are then not
    ''' listed.
    ''' </summary>
    Private Sub ProcessTelxonMessage(ByVal pstrMessage As String)

        Try

            'Pull out any data from the port

            Dim arrstrData() As String = pstrMessage.Split("^")
            Dim strItem As String = ""
            Dim intPos1 As Integer = -1
            Dim intpos2 As Integer = -1

            For i As Int16 = 0 To CType(arrstrData.Count - 1, Int16)

                strItem = arrstrData(i)

                intPos1 = strItem.IndexOf("#")
                intpos2 = strItem.IndexOf("!")

                If intPos1 >= 0 And intpos2 >= 0 Then

                    lbxCommMessages.Items.Add("")
                    lbxCommMessages.Items.Add(strItem.Substring(intPos1, intpos2 - intPos1))

                Else

                    lbxCommMessages.Items.Add(strItem)

                End If

            Next


        Catch exError As Exception

        End Try

    End Sub

#End Region

#Region "Motorola CS3070"

    ''' <summary>
    ''' Fetches the barcodes through the module's getBarcodes and lists each with its symbology; an
    ''' empty collection asks the user to unplug, scan and retry. The path shown is the one in
    ''' objSettings, which btnTest has just copied from txtFilename for type 7.
    ''' </summary>
    Private Sub ReceiveDataCS3070()

        Try

            Try

                Me.Cursor = Cursors.WaitCursor

                'Init message area
                strMessage("")

                lbxCommMessages.Items.Clear()
                lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
                lbxCommMessages.Items.Add("...receiving data...")

                mclsBarCodes = modMotorola.getBarcodes()

                If mclsBarCodes.barCodes.Count = 0 Then

                    lbxCommMessages.Items.Add("...no data on scanner. Unplug, scan some items and try again.")

                Else

                    For intCounter As Integer = 1 To mclsBarCodes.barCodes.Count

                        lbxCommMessages.Items.Add(mclsBarCodes.barCodes(intCounter).barcode & "  " & mclsBarCodes.barCodes(intCounter).readableSymbology)

                    Next

                    lbxCommMessages.Items.Add("...data received.")

                End If

                Me.Cursor = Cursors.Arrow

            Catch exError As Exception

                Me.Cursor = Cursors.Arrow
                mstrError = exError.Message
                strMessage(mstrError, 1)

            End Try

        Catch exError As Exception

            mstrError = exError.Message
            lbxCommMessages.Items.Add(mstrError)

        End Try

    End Sub

    ''' <summary>
    ''' Clearing means deleting the file at strPathFileLoadCS3070. The second File.Exists check
    ''' reports whether the delete took effect; a missing file is reported as no data, not as an
    ''' error.
    ''' </summary>
    Private Sub ClearDataCS3070()

        Try

            'Init message area
            strMessage("")

            Me.Cursor = Cursors.WaitCursor

            lbxCommMessages.Items.Clear()

            lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
            lbxCommMessages.Items.Add("...clearing data...")

            If File.Exists(objSettings.strPathFileLoadCS3070) Then

                File.Delete(objSettings.strPathFileLoadCS3070)

                If File.Exists(objSettings.strPathFileLoadCS3070) Then

                    lbxCommMessages.Items.Add("...could not clear scanner.")

                Else

                    lbxCommMessages.Items.Add("...scanner cleared.")

                End If

            Else

                lbxCommMessages.Items.Add("...no data on the scanner.")

            End If

            Me.Cursor = Cursors.Arrow

        Catch exError As Exception

            mstrError = exError.Message

            strMessage(mstrError, 1)

        End Try

    End Sub

#End Region

#Region "Shared Subroutines"

    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Looks up a barcode as an item and returns True when the found item number is nonzero by Val.
    ''' For example, "00123" gives 123 and True, while "" or "A12" give 0 and False. Errors,
    ''' including a barcode that is empty after Trim, return False and add their message to
    ''' mstrValidationMessage. Every nonblank call replaces mobjItem.
    ''' </summary>
    Public Function ValidateItem(ByVal pstrBarcode As String) As Boolean

        Dim blnOK As Boolean = False    'Assume failure
        Try

            'validate product code

            pstrBarcode = pstrBarcode.Trim

            If pstrBarcode.Length = 0 Then

                blnOK = False


                Throw New Exception("Barcode invalid: length zero.")

            End If

            ' Cleanup is called on the previous item before a new one replaces it.
            If Not mobjItem Is Nothing Then
                mobjItem.Cleanup()
                mobjItem = Nothing
            End If

            mobjItem = New clsSQLItem

            mobjItem.FindViaDACLogic(pstrBarcode, "None")
            blnOK = (Val(mobjItem.strItemNum) <> 0)
        Catch exError As Exception

            mstrValidationMessage &= exError.Message & Chr(13) & Chr(10)

        End Try
        Return blnOK

    End Function

#End Region

#Region "Edit Button"

    ''' <summary>
    ''' Every path ends in SetButtons(True), so Edit unlocks the controls whether or not admin mode
    ''' is on.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Try

            'Init message area
            strMessage("")

            If objSettings.blnAdminMode Then

                SetButtons(True)

                Exit Sub

            End If

            'Called IF butEdit.Enabled = True
            If objSettings.blnAdminMode Then

                SetButtons(True)

            Else

                SetButtons(True)
            End If

        Catch exError As Exception

            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

#End Region

#Region "Save Button"

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            PerformSave()

        Catch exError As Exception

            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the controls to objSettings and the registry, then relocks them. On failure, SaveUI
    ''' has already shown the error and the form stays in edit mode.
    ''' </summary>
    Private Sub PerformSave()

        Try

            'Init message area
            strMessage("")

            'Save
            If Not SaveUI(True) Then Throw New Exception(mstrError)

            'Init message area
            strMessage(objSettings.strMessage)

            'Set buttons
            SetButtons(False)

        Catch exError As Exception

            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Copies the controls into objSettings; only pblnSaveToRegistry True persists them through
    ''' SaveCollectionDeviceSettings. txtFilename is stored as strPathFileLoadCS3070 only for type
    ''' 7, so the path shown for any other type is not written.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean

        Try

            'Init message area
            strMessage("")

            'Save to object
            objSettings.strColDevPort = txtCommPort.Text
            objSettings.intScanType = cboScanTypes.SelectedIndex
            If cboScanTypes.SelectedIndex = 7 Then objSettings.strPathFileLoadCS3070 = txtFilename.Text

            'CDREAN8 Scanning
            objSettings.blnCDREAN8enabled = chkCDREAN8.Checked

            'Add items not in file
            objSettings.blnAddItemsNotInFile = chkAddItemsNotInFile.Checked

            'Save object to registry
            If pblnSaveToRegistry Then

                If Not objSettings.SaveCollectionDeviceSettings Then Throw New Exception(objSettings.strError)

                strMessage(objSettings.strMessage)

            End If

            Return True

        Catch exError As Exception

            mstrError = exError.Message
            strMessage(mstrError, 1)

            Return False

        End Try

    End Function

#End Region

#Region "Cancel Button"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Try

            PerformCancel()

        Catch exError As Exception

            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Decides by the Cancel caption that SetButtons sets: "E&amp;xit" closes the form, and
    ''' anything else relocks the controls without reloading them. Edited values therefore stay on
    ''' screen, and objSettings keeps whatever was last copied into it.
    ''' </summary>
    Private Sub PerformCancel()

        Try

            'Init message area
            strMessage("")

            If btnCancel.Text = "E&xit" Then

                Me.Close()

            Else

                SetButtons(False)

            End If

        Catch exError As Exception

            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

#End Region

#Region "Form Utilities"

    ''' <summary>
    ''' Writes to lblMessage, adding an "Error : " prefix when pintColor is above 0. A blank or
    ''' whitespace message leaves the label as it was, so the strMessage("") calls do not clear it.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim objErrorColor As System.Drawing.Color = Color.Black
        Dim objMessageColor As System.Drawing.Color = Color.Black

        If pintColor > 0 Then

            objErrorColor = Color.Red

            If pstrMessage.Trim.Length > 0 Then

                lblMessage.Text = "Error : " & pstrMessage

            End If

        Else

            If pstrMessage.Trim.Length > 0 Then

                lblMessage.Text = pstrMessage

            End If

        End If

    End Sub

    ''' <summary>
    ''' Like strMessage, but also shows a message box titled with gstrAppName plus " - Error" or " -
    ''' Message". Blank text does nothing. It is used where a failure must be noticed, such as
    ''' during tablet setup.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim objErrorColor As System.Drawing.Color = Color.Black
        Dim objMessageColor As System.Drawing.Color = Color.Black

        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then

            lblMessage.Text = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")

        Else

            lblMessage.Text = pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")

        End If

    End Sub


    ''' <summary>
    ''' The help file under gstrSupportPath, with "Start.pdf" replaced by "ZALVERIA-ColDevice.pdf", is
    ''' tried first. The installed copy is used only when starting that one throws.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Try

            Dim strPath As String
            ' strInstallPath is joined without a separator, so it must end in a backslash.
            strPath = objSettings.strInstallPath & "DEPHelp\DEPColDevice.pdf"

            Dim strPathnew As String
            strPathnew = gstrSupportPath.Replace("Start.pdf", "ZALVERIA-ColDevice.pdf")

            Try
                System.Diagnostics.Process.Start(strPathnew)
            Catch exError As Exception
                ' This first failure is only stored. If the installed file is missing too, the
                ' thrown message replaces it and the outer Catch shows it.
                mstrError = exError.Message
                If File.Exists(strPath) Then

                    System.Diagnostics.Process.Start(strPath)

                Else

                    Throw New Exception("Help file has not been installed.")

                End If
            End Try

        Catch exError As Exception

            Me.Cursor = Cursors.Arrow
            mstrError = exError.Message
            strMessage(mstrError, 1)

        End Try

    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover

        Try

            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")

        Catch
            strMessage("")
        End Try

    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave

        Try

            ' Set directly because strMessage ignores blank text and so cannot clear the label.
            lblMessage.Text = ""

        Catch
            strMessage("")
        End Try

    End Sub

    ''' <summary>
    ''' Subscribes to display-setting changes only when screen rotation is on in the settings.
    ''' SystemEvents is a static event source, so the handler keeps the form referenced until
    ''' FormClosed removes it.
    ''' </summary>
    Private Sub InitTabletEvents()

        Try

            strMessage("Initializing Tablet Functions...")

            If Not objSettings.blnScreenRotate Then

                Exit Sub

            End If

            AddHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation

        Catch exError As Exception

            mstrError = exError.Message

            strMessageBox(mstrError, 1)

        End Try

    End Sub

    Private Sub DetectScreenRotation(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim rectScreen As System.Drawing.Rectangle
        Try

            ' Shows the orientation held by gobjSettings each time the display settings change.
            strMessage("Screen Rotation Detected: " & gobjSettings.Orientation)

            rectScreen = Screen.GetBounds(Screen.PrimaryScreen.Bounds)

        Catch exError As Exception

            mstrError = exError.Message

            strMessageBox(mstrError, 1)

        End Try

    End Sub

    Private Sub frmDEPCollection_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed

        ' Removing a handler that was never added has no effect, so this also holds when rotation
        ' is off.
        RemoveHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation

    End Sub

#End Region

    ''' <summary>
    ''' Puts the path for the chosen type into txtFilename: the text path for 1 and 4, the CSV path
    ''' for 2, strPathFileLoadOPL9728CSV for 6, strPathFileLoadCS3070 for 7, and blank otherwise. It
    ''' then enters edit mode. It also runs when LoadUI sets SelectedIndex, and its errors are kept
    ''' in mstrError only, not shown.
    ''' </summary>
    Private Sub cboScanTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScanTypes.SelectedIndexChanged

        Try

            Me.txtFilename.Enabled = True

            Select Case cboScanTypes.SelectedIndex

                Case 1, 4 'Import Text - 20 Records, Import Text - no limit on records

                    txtFilename.Text = objSettings.strPathFileLoadText

                Case 2    'DAC Express CSV text file

                    txtFilename.Text = objSettings.strPathFileLoadCSV

                Case 6    'Optimal 9728 CSV text file

                    txtFilename.Text = objSettings.strPathFileLoadOPL9728CSV

                Case 7

                    txtFilename.Text = objSettings.strPathFileLoadCS3070
                    txtFilename.Enabled = True

                Case Else

                    txtFilename.Text = ""

            End Select

            SetButtons(True)

        Catch exError As Exception

            mstrError = exError.Message

        End Try

    End Sub

    ''' <summary>
    ''' Handles the same click as btnDeviceMan_Click; both run, and this one does nothing.
    ''' </summary>
    Private Sub btnDeviceMan_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeviceMan.Click

    End Sub

    Private Sub grpScannerDAta_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpScannerDAta.Enter

    End Sub

    Private Sub grpScannerSettings_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpScannerSettings.Enter

    End Sub

End Class
