' Keeps part of the program's settings: two stored setting strings and many feature flags, label
' options, warehouse, distributor and license values, each held in a backing field declared
' elsewhere in the class. The load and save methods go through the class's registry helpers. On
' success they return True and set mstrMessage; on failure they return False and leave the reason
' in mstrError, so callers must check the result before reading those fields. The Load…CBO methods
' fill a ComboBox from a fixed list or from the settings, then select a default. The distributor
' and license loaders fill their lists by stepping an index property and reading the label
' property that maps it.
Imports System.Data.SQLite
Partial Public Class clsDEPSettings

    ' Order config options...
    Private mblnCALRODORConnect As Boolean

    Private mblnCALRODOROffice As Boolean
    Private mblnCALRODORClasses As Boolean

    ''' <summary>
    ''' Reads the stored sheets value through LoadRegistryValue, passing the current mstrSheets
    ''' along with the output variable. mstrSheets is only replaced when the value read back is
    ''' non-blank, so a missing or blank stored value keeps whatever mstrSheets already held.
    ''' </summary>
    Public Function LoadSheetSettings() As Boolean
        Try
            Dim strVal As String = ""
            mstrMessage = ""
            ' A helper failure is turned into an exception so that the single Catch below both
            ' records the message in mstrError and returns False; mstrMessage stays cleared on
            ' that path.
            If Not Me.LoadRegistryValue(mstrRegNmSheets, strVal, mstrSheets, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If strVal <> "" Then
                mstrSheets = strVal
            End If
            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as LoadSheetSettings, but for mstrVersions under mstrRegNmVersions; a
    ''' blank stored value leaves mstrVersions unchanged.
    ''' </summary>
    Public Function LoadVersionSettings() As Boolean
        Try
            Dim strVal As String = ""
            mstrMessage = ""
            If Not Me.LoadRegistryValue(mstrRegNmVersions, strVal, mstrVersions, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If strVal <> "" Then
                mstrVersions = strVal
            End If
            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Hands the current mstrSheets to SetRegistryValueWithEncryption under mstrRegNmSheets. On a
    ''' False return the helper's mstrError is rethrown and caught, so the method returns False with
    ''' that message and mstrMessage left blank.
    ''' </summary>
    Public Function SaveSheetSettings() As Boolean
        Try
            mstrMessage = ""
            If Not Me.SetRegistryValueWithEncryption(mstrRegNmSheets, mstrSheets, mstrError) Then
                Throw New Exception(mstrError)
            End If
            mstrMessage = "Sheet settings saved."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same save path as SaveSheetSettings, applied to mstrVersions under mstrRegNmVersions.
    ''' </summary>
    Public Function SaveVersionSettings() As Boolean
        Try
            mstrMessage = ""
            If Not Me.SetRegistryValueWithEncryption(mstrRegNmVersions, mstrVersions, mstrError) Then
                Throw New Exception(mstrError)
            End If
            mstrMessage = "Version settings saved."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ' Order Maintenance Properties...
    Public Property blnAllowLabels() As Boolean
        Get
            Return mblnAllowLabels
        End Get
        Set(ByVal value As Boolean)
            mblnAllowLabels = value
        End Set
    End Property
    Public Property blnAllowAutoLabels() As Boolean
        Get
            Return mblnAllowAutoLabels
        End Get
        Set(ByVal value As Boolean)
            mblnAllowAutoLabels = value
        End Set
    End Property
    Public Property blnLabelPrinting() As Boolean
        Get
            Return mblnLabelPrinting
        End Get
        Set(ByVal value As Boolean)
            mblnLabelPrinting = value
        End Set
    End Property
    Public Property strLabelExpires() As String
        Get
            Return mstrLabelExpires
        End Get
        Set(ByVal value As String)
            mstrLabelExpires = value
        End Set
    End Property
    Public Property strLabelServer() As String
        Get
            Return mstrLabelServer
        End Get
        Set(ByVal value As String)
            mstrLabelServer = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True only when strLabelExpires equals one of the three literal strings below,
    ''' compared exactly with no trimming. Any other value returns False, and so does Nothing,
    ''' because VB string equality treats Nothing as an empty string.
    ''' </summary>
    Public Function checkLabelPrintingValidity() As Boolean
        Try
            If Me.strLabelExpires = "1131231" Then Return True
            If Me.strLabelExpires = "1131221" Then Return True 'Patch to correct timing issue that would have New Year's revellers caught out.
            If Me.strLabelExpires = "1141231" Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Property blnAllowRetailInv() As Boolean
        Get
            Return mblnAllowRetailInv
        End Get
        Set(ByVal value As Boolean)
            mblnAllowRetailInv = value
        End Set
    End Property
    Public Property blnAllowPrebooks() As Boolean
        Get
            Return mblnAllowPrebooks
        End Get
        Set(ByVal value As Boolean)
            mblnAllowPrebooks = value
        End Set
    End Property
    Public Property blnAllowRoutes() As Boolean
        Get
            Return mblnAllowRoutes
        End Get
        Set(ByVal value As Boolean)
            mblnAllowRoutes = value
        End Set
    End Property
    Public Property blnAllowPOs() As Boolean
        Get
            Return mblnAllowPOs
        End Get
        Set(ByVal value As Boolean)
            mblnAllowPOs = value
        End Set
    End Property
    Public Property blnAllowPriceChg() As Boolean
        Get
            Return mblnAllowPriceChg
        End Get
        Set(ByVal value As Boolean)
            mblnAllowPriceChg = value
        End Set
    End Property
    Public Property blnQtyEntry() As Boolean
        Get
            Return mblnQtyEntry
        End Get
        Set(ByVal value As Boolean)
            mblnQtyEntry = value
        End Set
    End Property
    Public Property blnAudioFeedback() As Boolean
        Get
            Return mblnAudioFeedback
        End Get
        Set(ByVal value As Boolean)
            mblnAudioFeedback = value
        End Set
    End Property
    Public Property blnDisplayTicker() As Boolean
        Get
            Return mblnDisplayTicker
        End Get
        Set(ByVal value As Boolean)
            mblnDisplayTicker = value
        End Set
    End Property
    Public Property blnEnablePrinting() As Boolean
        Get
            Return mblnEnablePrinting
        End Get
        Set(ByVal value As Boolean)
            mblnEnablePrinting = value
        End Set
    End Property
    Public Property blnEnableOrderPrinting() As Boolean
        Get
            Return mblnEnableOrderPrinting
        End Get
        Set(ByVal value As Boolean)
            mblnEnableOrderPrinting = value
        End Set
    End Property
    Public Property blnClearScanner() As Boolean
        Get
            Return mblnClearScanner
        End Get
        Set(ByVal value As Boolean)
            mblnClearScanner = value
        End Set
    End Property
    Public Property blnAllowUnit1() As Boolean
        Get
            Return mblnAllowUnit1
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit1 = value
        End Set
    End Property
    Public Property blnAllowUnit2() As Boolean
        Get
            Return mblnAllowUnit2
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit2 = value
        End Set
    End Property
    Public Property blnAllowUnit3() As Boolean
        Get
            Return mblnAllowUnit3
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit3 = value
        End Set
    End Property
    Public Property blnAllowUnit4() As Boolean
        Get
            Return mblnAllowUnit4
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit4 = value
        End Set
    End Property
    Public Property blnDACConnect() As Boolean
        Get
            Return mblnDACConnect
        End Get
        Set(ByVal value As Boolean)
            mblnDACConnect = value
        End Set
    End Property
    Public Property strDCSite() As String
        Get
            Return mstrDCSite
        End Get
        Set(ByVal value As String)
            mstrDCSite = value
        End Set
    End Property
    Public Property strDCUser() As String
        Get
            Return mstrDCUser
        End Get
        Set(ByVal value As String)
            mstrDCUser = value
        End Set
    End Property
    Public Property strDCPass() As String
        Get
            Return mstrDCPass
        End Get
        Set(ByVal value As String)
            mstrDCPass = value
        End Set
    End Property
    Public Property blnDACOffice() As Boolean
        Get
            Return mblnDACOffice
        End Get
        Set(ByVal value As Boolean)
            mblnDACOffice = value
        End Set
    End Property
    Public Property blnCompanyWeb() As Boolean
        Get
            Return mblnCompanyWeb
        End Get
        Set(ByVal value As Boolean)
            mblnCompanyWeb = value
        End Set
    End Property
    Public Property strCompanySite() As String
        Get
            Return mstrCompanySite
        End Get
        Set(ByVal value As String)
            mstrCompanySite = value
        End Set
    End Property
    Public Property blnCompanyEmail() As Boolean
        Get
            Return mblnCompanyEmail
        End Get
        Set(ByVal value As Boolean)
            mblnCompanyEmail = value
        End Set
    End Property
    Public Property strCompanyEmail() As String
        Get
            Return mstrCompanyEmail
        End Get
        Set(ByVal value As String)
            mstrCompanyEmail = value
        End Set
    End Property
    Public Property blnInfobate() As Boolean
        Get
            Return mblnInfobate
        End Get
        Set(ByVal value As Boolean)
            mblnInfobate = value
        End Set
    End Property
    Public Property strInfobateSite() As String
        Get
            Return mstrInfobateSite
        End Get
        Set(ByVal value As String)
            mstrInfobateSite = value
        End Set
    End Property
    Public Property blnVoidsReport() As Boolean
        Get
            Return mblnVoidsReport
        End Get
        Set(ByVal value As Boolean)
            mblnVoidsReport = value
        End Set
    End Property
    Public Property blnProductCatalog() As Boolean
        Get
            Return mblnProductCatalog
        End Get
        Set(ByVal value As Boolean)
            mblnProductCatalog = value
        End Set
    End Property
    Public Property blnDACClasses() As Boolean
        Get
            Return mblnDACClasses
        End Get
        Set(ByVal value As Boolean)
            mblnDACClasses = value
        End Set
    End Property
    Public Property strCatsToExclude() As String
        Get
            Return mstrCatsToExclude
        End Get
        Set(ByVal value As String)
            mstrCatsToExclude = value
        End Set
    End Property
    Public Property blnShowPricing() As Boolean
        Get
            Return mblnShowPricing
        End Get
        Set(ByVal value As Boolean)
            mblnShowPricing = value
        End Set
    End Property
    Public Property blnOrdEntryV2() As Boolean
        Get
            Return mblnOrdEntryV2
        End Get
        Set(ByVal value As Boolean)
            mblnOrdEntryV2 = value
        End Set
    End Property
    ''' <summary>
    ''' Fills the print format list with four fixed entries, so pintDef must be -1 (no selection) or
    ''' 0 to 3. Any other value makes the SelectedIndex assignment throw, which is caught and gives
    ''' False, with the four items already added.
    ''' </summary>
    Public Function LoadPrintFormatCBO(ByRef pcbo As ComboBox, ByVal pintDef As Integer) As Boolean
        Try
            With pcbo.Items
                .Clear()
                .Add("PDF-Letter")
                .Add("PDF-4 Inch")
                .Add("PDF-3 Inch")
                .Add("PDF-2 Inch")
            End With
            pcbo.SelectedIndex = pintDef
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Two fixed entries, so pintDefUnit must be -1, 0 or 1. For example, 2 throws on the
    ''' SelectedIndex line and the method returns False with mstrError set.
    ''' </summary>
    Public Function LoadUnitCBO(ByRef pcbo As ComboBox, ByVal pintDefUnit As Integer) As Boolean
        Try
            With pcbo.Items
                .Clear()
                .Add("Selling Unit")
                .Add("Unit 1")
            End With
            pcbo.SelectedIndex = pintDefUnit
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other fixed-list loaders, this takes no default and always selects the first
    ''' entry, "LineNum".
    ''' </summary>
    Public Function LoadLineSortCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            With pcbo.Items
                .Clear()
                .Add("LineNum")
                .Add("Item")
                .Add("ItemDesc")
                .Add("RtlPak")
                .Add("Extended")
            End With
            pcbo.SelectedIndex = 0
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The item count comes from splitting objSettings.strReasons on commas, and each entry is
    ''' fetched through Me.strReason(i). For example, "A,B" gives i = 0 and 1, so two items are
    ''' added. If strReasons is Nothing, Trim throws and the method returns False.
    ''' </summary>
    Public Function LoadReasonsCBO(ByRef pcbo As ComboBox) As Boolean
        Dim i As Integer
        Try
            pcbo.Items.Clear()
            If objSettings.strReasons.Trim.Length > 0 Then
                For i = 0 To (objSettings.strReasons.Split(",").Length - 1)
                    pcbo.Items.Add(Me.strReason(i))
                Next
                pcbo.SelectedIndex = 0
            End If
            ' A blank or whitespace-only strReasons fails the first test and passes this one, so
            ' the list gets exactly one placeholder entry and an empty list is never returned on
            ' success.
            If objSettings.strReasons.Trim = "" Then
                pcbo.Items.Add("M-Add Reasons in INI File")
                pcbo.SelectedIndex = 0
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Friend Property strWarehouses() As String
        Get
            Return mstrWarehouses
        End Get
        Set(ByVal value As String)
            mstrWarehouses = value
        End Set
    End Property
    ''' <summary>
    ''' Splits mstrWarehouses on commas on every call and returns the entry at pintIndex. An
    ''' out-of-range index or a Nothing list is caught and returns "". For example, with "A,B",
    ''' index 1 gives "B" and index 2 gives "".
    ''' </summary>
    ReadOnly Property strWarehouse(ByVal pintIndex As Integer) As String
        Get
            Try
                Return mstrWarehouses.Split(",")(pintIndex)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public Property strDefaultWarehouse() As String
        Get
            Return mstrDefaultWarehouse
        End Get
        Set(ByVal value As String)
            mstrDefaultWarehouse = value
        End Set
    End Property
    ''' <summary>
    ''' The index of the selected (default) warehouse in the warehouse list, 0 when it is not listed.
    ''' </summary>
    ReadOnly Property inteSelWhse() As Integer
        Get
            ' Appending "" turns a Nothing list into an empty string so Split cannot fail.
            ' Array.IndexOf returns -1 when there is no exact match, and Math.Max lifts that to 0.
            ' For "A,B,C", a default of "B" gives 1 and "D" gives 0. Entries are not trimmed, so
            ' with "A, B" a default of "B" does not match " B" and also gives 0.
            Return Math.Max(0, Array.IndexOf((mstrWarehouses & "").Split(","), mstrDefaultWarehouse))
        End Get
    End Property
    Public Property blnMultipleWarehouse() As Boolean
        Get
            Return mblnMultipleWarehouse
        End Get
        Set(ByVal value As Boolean)
            mblnMultipleWarehouse = value
        End Set
    End Property
    ''' <summary>
    ''' Lists every comma-separated warehouse in order, including blank entries such as the middle
    ''' one in "A,,B". When the list is blank, only strDefaultWarehouse is added. If mstrWarehouses
    ''' is Nothing, Trim throws and the method returns False.
    ''' </summary>
    Public Function LoadWarehouseCBO(ByRef pcbo As ComboBox, ByVal pintDefWhse As Integer) As Boolean
        Dim i As Integer
        Try
            pcbo.Items.Clear()
            If mstrWarehouses.Trim.Length > 0 Then
                For i = 0 To (mstrWarehouses.Split(",").Length - 1)
                    pcbo.Items.Add(Me.strWarehouse(i))
                Next
            Else
                pcbo.Items.Add(Me.strDefaultWarehouse)
            End If
            ' pintDefWhse must fall inside the items just added. In the blank-list case only -1 or
            ' 0 is valid. Any other value throws, so the method returns False with the list
            ' already filled.
            pcbo.SelectedIndex = pintDefWhse
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Property intDistTypeIndex() As Integer
        Get
            Return mintDistTypeIndex
        End Get
        Set(ByVal value As Integer)
            mintDistTypeIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Each read rewrites mstrDistType from intDistTypeIndex: 0 and 1 map to fixed labels and every
    ''' other index maps to "Not Set". The field therefore only reflects the last value read.
    ''' </summary>
    Public ReadOnly Property strDistType() As String
        Get
            Select Case intDistTypeIndex
                Case 0
                    mstrDistType = "CALRODOR-CALRODOR User"
                Case 1
                    mstrDistType = "SL-SupplyLogic User"
                Case Else
                    mstrDistType = "Not Set"
            End Select
            Return mstrDistType
        End Get
    End Property
    Public Property intLicenseTypeIndex() As Integer
        Get
            Return mintLicenseTypeIndex
        End Get
        Set(ByVal value As Integer)
            mintLicenseTypeIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Valid indexes run from 1 to 4; 0, negatives and anything above 4 read as "Not Set". Like
    ''' strDistType, each read overwrites mstrLicenseType.
    ''' </summary>
    Public ReadOnly Property strLicenseType() As String
        Get
            Select Case intLicenseTypeIndex
                Case 1
                    mstrLicenseType = "ZALVERIA-DE Windows"
                Case 2
                    mstrLicenseType = "DEA-DE Apple"
                Case 3
                    mstrLicenseType = "DEP-DE Pricing Windows"
                Case 4
                    mstrLicenseType = "DEPi-DE Pricing Apple"
                Case Else
                    mstrLicenseType = "Not Set"
            End Select
            Return mstrLicenseType
        End Get
    End Property
    Public Property strLicenseKey() As String
        Get
            Return mstrLicenseKey
        End Get
        Set(ByVal value As String)
            mstrLicenseKey = value
        End Set
    End Property
    Public Property strLicenseUser() As String
        Get
            Return mstrLicenseUser
        End Get
        Set(ByVal value As String)
            mstrLicenseUser = value
        End Set
    End Property
    ''' <summary>
    ''' Adds the labels for indexes 1 to 4 in order, so combo position = intLicenseTypeIndex - 1.
    ''' For example, index 3 sits at position 2. No selection is set here.
    ''' </summary>
    Public Function LoadLicenseTypeCBO(ByRef pcbo As ComboBox) As Boolean
        Dim i As Integer
        Try
            mstrMessage = ""
            pcbo.Items.Clear()
            ' The loop works through objSettings rather than Me, so it is objSettings' index that
            ' is borrowed and restored. If an Add throws, the restore line is skipped and that
            ' index keeps the loop value.
            Dim intSavedIndex As Integer = objSettings.intLicenseTypeIndex
            For i = 1 To 4
                objSettings.intLicenseTypeIndex = i
                pcbo.Items.Add(objSettings.strLicenseType)
            Next
            objSettings.intLicenseTypeIndex = intSavedIndex
            mstrMessage = "CBO loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Function LoadDistTypeCBO(ByRef pcbo As ComboBox) As Boolean
        Dim i As Integer
        Try
            mstrMessage = ""
            pcbo.Items.Clear()
            Dim intSavedIndex As Integer = Me.intDistTypeIndex
            ' Index i is added at combo position i, so a saved intDistTypeIndex of 0 or 1 can be
            ' used directly as SelectedIndex. The index is put back afterwards, but no selection
            ' is made here.
            For i = 0 To 1
                Me.intDistTypeIndex = i
                pcbo.Items.Add(Me.strDistType)
            Next
            Me.intDistTypeIndex = intSavedIndex
            mstrMessage = "CBO loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Property blnAutoUpdateFiles() As Boolean
        Get
            Return mblnAutoUpdateFiles
        End Get
        Set(ByVal value As Boolean)
            mblnAutoUpdateFiles = value
        End Set
    End Property
    Public Property strAuthUser() As String
        Get
            Return mstrAuthUser
        End Get
        Set(ByVal value As String)
            mstrAuthUser = value
        End Set
    End Property
    Public Property strAuthPass() As String
        Get
            Return mstrAuthPass
        End Get
        Set(ByVal value As String)
            mstrAuthPass = value
        End Set
    End Property
    Public Property blnScreenRotate() As Boolean
        Get
            Return mblnScreenRotate
        End Get
        Set(ByVal value As Boolean)
            mblnScreenRotate = value
        End Set
    End Property
    Public Property blnOrderTypesChanged() As Boolean
        Get
            Return mblnOrderTypesChanged
        End Get
        Set(ByVal value As Boolean)
            mblnOrderTypesChanged = value
        End Set
    End Property
    ''' <summary>
    ''' "0-Order" is always present. The other types are added only when their flags or the label
    ''' server allow them, so an item's list position varies while its leading digit stays fixed.
    ''' </summary>
    Public Function LoadOrderTypesCBO(ByRef pcbo As ComboBox, ByVal pintDefaultType As Integer) As Boolean
        Try
            pcbo.Items.Clear()
            pcbo.Items.Add("0-Order")
            If Me.blnAllowCR Then pcbo.Items.Add("1-Credit")
            If Me.blnAllowLabels Then pcbo.Items.Add("2-Labels")
            If Me.blnAllowPrebooks Then pcbo.Items.Add("3-Pre-book")
            If Me.blnAllowRetailInv Then pcbo.Items.Add("4-Retail Inventory")
            ' A label server of Nothing makes Trim throw; the method then returns False and
            ' blnOrderTypesChanged keeps its old value.
            If Me.strLabelServer.Trim.Length > 0 Then pcbo.Items.Add("5-Auto Labels")
            ' FindString returns the first item whose text begins with the given string, so the
            ' default is located by type number, not by position. For example, with only Labels
            ' enabled the list is "0-Order", "2-Labels", and a default of 2 selects index 1. A
            ' type that is absent gives -1, which clears the selection without throwing.
            pcbo.SelectedIndex = pcbo.FindString(pintDefaultType.ToString)
            ' Cleared only after a successful rebuild, so the flag stays True when the list could
            ' not be rebuilt.
            blnOrderTypesChanged = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
