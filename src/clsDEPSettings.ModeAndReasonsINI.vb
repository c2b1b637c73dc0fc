' Applies "Command^Data" settings lines and reason lines to this class and writes a local INI file
' from the current settings. ProcessModeINI splits a line at its caret and picks a case by the
' command text. That case stores the data in an encrypted registry value and then copies it, often
' converted to Boolean, into the matching field. ProcessReasonsINI adds each line to a
' comma-separated reasons list and stores the whole list again. CreateLocalINIFile joins the host,
' device and mode records into one file. Failures come back as False with the text in mstrError,
' while mstrMessage gathers notes such as invalid commands.
Imports System.IO
Imports System.Data.SqlTypes
Imports System.Security.Cryptography

Partial Public Class clsDEPSettings
    ''' <summary>
    ''' Handles one settings line of the form "Command^Data" and returns True when the line was
    ''' applied, skipped or not recognised. It returns False only when an exception occurs, such as
    ''' a failed registry write or a bad conversion. In that case the message is left in mstrError.
    ''' </summary>
    Private Function ProcessModeINI(ByVal pstrCmdLine As String) As Boolean

        Dim strCommand As String = ""
        Dim strData As String = ""
        Dim arrPersist As String()


        Try

            ' A line without a caret is taken as a non-command line, such as a section header or
            ' blank line, and is passed over as a success without changing anything.
            If pstrCmdLine.IndexOf("^") < 0 Then
                Return True
            End If

            ' Only the first two pieces are used. "Credits^True" gives command "Credits" and data
            ' "True", while "A^b^c" gives data "b" and drops "c". A caret at the end, as in
            ' "Mode^", gives empty data, which is still stored.
            arrPersist = pstrCmdLine.Split("^")
            strCommand = arrPersist(0)
            strData = arrPersist(1)


            ' The command text must match one of the cases below. Any other text falls through to
            ' Case Else rather than failing.
            Select Case strCommand
                ' "Mode" is only written to the registry. Unlike most cases, no field is updated
                ' here.
                Case "Mode"
                    ' Each case follows the same order: registry write first, field update second.
                    ' A failed write throws with the error text from
                    ' SetRegistryValueWithEncryption, so the field keeps its old value. The Catch
                    ' at the end then returns False.
                    If Not SetRegistryValueWithEncryption(mstrRegNmMode, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If

                Case "ModeIndex"
                    If Not SetRegistryValueWithEncryption(mstrRegNmModeIndex, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    ' The string is converted to the integer field after the registry write.
                    ' Non-numeric data is therefore already stored when the conversion throws, and
                    ' the method returns False.
                    mintModeIndex = strData

                Case "CustNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCustNo, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCustNo = strData

                Case "SlsmnNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrSlsmnNo = strData

                Case "CorpCustNos"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCorpCustNos = strData

                Case "AltSRNos"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAltSRNos, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrAltSRNos = strData

                Case "Credits"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowCR, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    ' On/off settings are stored in the registry as the raw text received. Only
                    ' the in-memory field holds the converted Boolean.
                    mblnAllowCR = ConvertBoolean(strData)
                Case "DefaultCreditsToUM1"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDefaultCreditsToUM1 = ConvertBoolean(strData)

                Case "Labels"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowLabels, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowLabels = ConvertBoolean(strData)

                Case "AutoLabels"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowAutoLabels = ConvertBoolean(strData)

                Case "RetailInv"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowRetailInv = ConvertBoolean(strData)

                Case "Prebooks"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPrebooks = ConvertBoolean(strData)

                Case "Price"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPriceChg = ConvertBoolean(strData)

                Case "Routes"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowRoutes = ConvertBoolean(strData)

                Case "POs"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPOs, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowPOs = ConvertBoolean(strData)

                Case "MultipleWarehouse"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnMultipleWarehouse = ConvertBoolean(strData)

                Case "Warehouses"
                    If Not SetRegistryValueWithEncryption(mstrRegNmWarehouses, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrWarehouses = strData

                Case "DefaultWarehouse"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDefaultWarehouse, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDefaultWarehouse = strData
                    ' Val reads the leading number of the text, so "3" gives 3 and an empty or
                    ' non-numeric value gives 0. Only warehouses above 1 get their own item import
                    ' file. "1", "0" and empty leave the import file setting unchanged.
                    If Val(mstrDefaultWarehouse) > 1 Then
                        ' strData is reused here after the warehouse value has been stored. For
                        ' example, " 3 " has already been stored as the warehouse and now becomes
                        ' "ITEMS3" after Trim. "02" passes the Val test as 2 and becomes
                        ' "ITEMS02".
                        strData = "ITEMS" & mstrDefaultWarehouse.Trim
                        ' This value is saved under a literal registry name instead of one of the
                        ' mstrRegNm fields used elsewhere.
                        If Not SetRegistryValueWithEncryption("ImportItemFile", strData, mstrError) Then
                            Throw New Exception(mstrError)
                        End If
                        mstrImportItemFile = strData
                    End If

                Case "ClearScanner"
                    If Not SetRegistryValueWithEncryption(mstrRegNmClearScanner, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnClearScanner = ConvertBoolean(strData)

                Case "AutoUpdateFiles"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAutoUpdateFiles = ConvertBoolean(strData)

                Case "Unit1"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit1 = ConvertBoolean(strData)

                Case "Unit2"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit2 = ConvertBoolean(strData)

                Case "Unit3"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit3 = ConvertBoolean(strData)

                Case "Unit4"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnAllowUnit4 = ConvertBoolean(strData)

                Case "DeviceCode"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDeviceCode, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDeviceCode = strData

                ' "DeviceIndex" is accepted but does nothing here. The method still returns True,
                ' so it is not reported as an invalid command.
                Case "DeviceIndex"
                    ' It should be saved when we save the main device info as well.

                Case "SeqNo"
                    ' The "SeqNo" command is stored under the RCV code registry name and field,
                    ' not under a name of its own.
                    If Not SetRegistryValueWithEncryption(mstrRegNmRCVCode, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrRCVCode = strData

                Case "DisplayTicker"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDspTicker, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDisplayTicker = ConvertBoolean(strData)


                Case "LabelPrinting"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnLabelPrinting = ConvertBoolean(strData)

                Case "LabelExpires"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLabelExpires, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLabelExpires = strData

                Case "AllowMultOpen"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMultipleOpen, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnMultipleOpen = ConvertBoolean(strData)

                Case "ScreenRotate"
                    If Not SetRegistryValueWithEncryption(mstrRegNmScreenRotate, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnScreenRotate = ConvertBoolean(strData)

                Case "DACConnect"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDACConnect, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDACConnect = ConvertBoolean(strData)

                Case "ShowPricing"
                    If Not SetRegistryValueWithEncryption(mstrRegNmShowPricing, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnShowPricing = ConvertBoolean(strData)

                Case "OrdEntryV2"
                    If Not SetRegistryValueWithEncryption(mstrRegNmOrdEntryV2, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnOrdEntryV2 = ConvertBoolean(strData)

                Case "DCSite"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDCSite, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDCSite = strData

                Case "DCUser"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDCUser, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDCUser = strData


                ' The "DCPass" value goes through the same encrypted registry write as every other
                ' setting, and a plain copy is kept in mstrDCPass.
                Case "DCPass"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDCPass, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDCPass = strData


                Case "DACOffice"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDACOffice, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDACOffice = ConvertBoolean(strData)

                Case "Classes"
                    If Not SetRegistryValueWithEncryption(mstrRegNmClasses, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnDACClasses = ConvertBoolean(strData)

                Case "EnablePrinting"
                    If Not SetRegistryValueWithEncryption(mstrRegNmEnablePrinting, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnEnablePrinting = ConvertBoolean(strData)

                Case "CompanyWeb"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCompanyWeb, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnCompanyWeb = ConvertBoolean(strData)

                Case "CompanySite"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCompanySite, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCompanySite = strData

                Case "CompanyEmailOn"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCompanyEmailOn, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnCompanyEmail = ConvertBoolean(strData)

                Case "CompanyEmail"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCompanyEmail, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCompanyEmail = strData


                Case "CatsToExclude"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCatsToExclude, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrCatsToExclude = strData

                Case "Infobate"
                    If Not SetRegistryValueWithEncryption(mstrRegNmInfobate, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnInfobate = ConvertBoolean(strData)

                Case "InfobateSite"
                    If Not SetRegistryValueWithEncryption(mstrRegNmInfobateSite, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrInfobateSite = strData

                Case "VoidsReport"
                    If Not SetRegistryValueWithEncryption(mstrRegNmVoidsReport, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnVoidsReport = ConvertBoolean(strData)

                ' The license settings are stored as received, with no checking of their format
                ' here.
                Case "LicenseType"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLicenseType, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLicenseType = strData
                Case "DistType"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDistType, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrDistType = strData

                Case "LicenseUser"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLicenseUser, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLicenseUser = strData

                Case "LicenseKey"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLicenseKey, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mstrLicenseKey = strData

                Case "ProductCatalog"
                    If Not SetRegistryValueWithEncryption(mstrRegNmProdCat, strData, mstrError) Then
                        Throw New Exception(mstrError)
                    End If
                    mblnProductCatalog = ConvertBoolean(strData)

                ' Unknown commands are collected with the full original line, one per line, in
                ' mstrMessage for the caller to show later. They do not make the method fail.
                Case Else
                    mstrMessage &= "Command not valid : " & pstrCmdLine & vbNewLine
            End Select

            Return True
        Catch ex As Exception
            ' For registry failures this sets mstrError again to the same text it already held.
            ' For other exceptions, such as a bad integer conversion, it holds the exception's
            ' message.
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Adds one reason to the stored reasons list. The whole line is treated as the reason, with no
    ''' caret parsing. For example, "Damaged" and then "Expired" give "Damaged,Expired", and the
    ''' full list is written again on each call. The parameter has no declared type and is assigned
    ''' to a String.
    ''' </summary>
    Private Function ProcessReasonsINI(ByVal pstrCmdLine) As Boolean

        Dim strCommand As String = ""


        Try

            strCommand = pstrCmdLine
            ' mstrReasons must already hold a string, because Trim on Nothing throws and the
            ' method then returns False. A value holding only whitespace counts as empty, so the
            ' first reason replaces it instead of being added after a comma.
            If mstrReasons.Trim.Length = 0 Then
                mstrReasons = strCommand
            Else
                ' Duplicates are not checked, so sending the same reason twice lists it twice.
                mstrReasons &= "," & strCommand
            End If

            ' The in-memory list is extended before this write. If the write fails, mstrReasons
            ' still contains the new entry even though the method returns False.
            If Not SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) Then
                Throw New Exception(mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the local INI file from the current settings and returns True on success. On
    ''' failure it returns False, with the exception text in mstrError. mstrMessage is cleared at
    ''' the start and then gathers progress notes, so after a fresh run it reads "Creating
    ''' Directory. File Created. ".
    ''' </summary>
    Public Function CreateLocalINIFile() As Boolean

        Dim strText As String = ""


        Try

            mstrMessage = ""
            ' The directory comes from objSettings, while the file path comes from
            ' strRCVINIPathFile. CreateDirectory also creates any missing parent folders.
            If Not Directory.Exists(objSettings.strDACPath) Then
                mstrMessage &= "Creating Directory. "
                Directory.CreateDirectory(objSettings.strDACPath)
            End If

            ' The old file is deleted before the record builders run. If one of them throws, no
            ' INI file is left behind rather than the previous one.
            If File.Exists(strRCVINIPathFile) Then File.Delete(strRCVINIPathFile)

            ' Records are joined in host, device, mode order with nothing added between them. Any
            ' line breaks between records must therefore come from the builders themselves.
            strText = CreateINIHostRecord()
            strText &= CreateINIDeviceRecord()
            strText &= CreateINIModeRecord()

            ' The file is written in a single call, so it appears only once all three records have
            ' been built.
            File.WriteAllText(strRCVINIPathFile, strText)
            mstrMessage &= "File Created. "

            Return True
        Catch ex As Exception
            ' mstrMessage keeps the notes from the steps that finished, such as "Creating
            ' Directory. ", which shows how far the method got before failing.
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
