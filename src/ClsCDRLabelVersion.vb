Imports System.Drawing.Text


''' <summary>
''' Builds the label preview image and the barcode image files from a version's field layout.
''' StrError holds the last error message; no method here resets it, so it can belong to an
''' earlier call.
''' </summary>
Public Class ClsCDRLabelVersion
	Private mstrError As String = ""
	Private mstrMessage As String = ""
	Private mstrLog As String = ""
	Private mstrDialog As String = "CDRLabelVersion"
	Private mintSheetID As Integer = 0
	Private mobjSheet As ZALVERIA.ClsCDRLabelSheet

	Private mintVersionID As Integer = 0
	Private mstrName As String = ""
	Private mstrType As String = ""

	Private Property mblnExcludeRetail As Boolean = False
	Private Property mblnExcludeLogo As Boolean = False

	''' <summary>
	''' Above 0 picks that unit for the SSU fields, falling back to the standard selling unit
	''' when it yields no UPC. 0 goes straight to the standard selling unit.
	''' </summary>
	Private Property mintUPCUnitIndex As Integer = 0


	Public ReadOnly Property StrError() As String
		Get
			Return mstrError
		End Get
	End Property
	Public ReadOnly Property StrMessage() As String
		Get
			Return mstrMessage
		End Get
	End Property
	Public ReadOnly Property StrLog() As String
		Get
			Return mstrLog
		End Get
	End Property
	''' <summary>
	''' A blank message is not logged, but pblnClear still empties the log first.
	''' </summary>
	Private Sub AddToLog(pstrMessage As String, Optional pblnClear As Boolean = False)
		Try
			If pblnClear = True Then
				mstrLog = ""
			End If
			If pstrMessage.Trim.Length > 0 Then
				mstrLog &= pstrMessage & vbCrLf
			End If
		Catch ex As Exception
			mstrError = ex.Message
			mstrLog &= mstrError & vbCrLf
		End Try
	End Sub

	Public Sub New()
		Try
			If mobjSheet Is Nothing Then
				mobjSheet = New ZALVERIA.ClsCDRLabelSheet
			End If
		Catch ex As Exception
			mstrError = ex.Message
		End Try
	End Sub

	Public Property IntSheetID() As Integer
		Get
			Return mintSheetID
		End Get
		Set(ByVal value As Integer)
			mintSheetID = value
		End Set
	End Property
	Public Property IntVersionID() As Integer
		Get
			Return mintVersionID
		End Get
		Set(ByVal value As Integer)
			mintVersionID = value
		End Set
	End Property
	Public Property StrName() As String
		Get
			Return mstrName
		End Get
		Set(ByVal value As String)
			mstrName = value
		End Set
	End Property
	Public Property StrType() As String
		Get
			Return mstrType
		End Get
		Set(ByVal value As String)
			mstrType = value
		End Set
	End Property
	Public Property blnExcludeRetail() As Boolean
		Get
			Return mblnExcludeRetail
		End Get
		Set(ByVal value As Boolean)
			mblnExcludeRetail = value
		End Set
	End Property
	Public Property blnExcludeLogo() As Boolean
		Get
			Return mblnExcludeLogo
		End Get
		Set(ByVal value As Boolean)
			mblnExcludeLogo = value
		End Set
	End Property

	Public Property intUPCUnitIndex() As Integer
		Get
			Return mintUPCUnitIndex
		End Get
		Set(ByVal value As Integer)
			mintUPCUnitIndex = value
		End Set
	End Property

	'---------------------------------------------------------------------------------------------
	Public Function ShowRetailLabel(pobjSheet As ClsCDRLabelSheet, pdtVerData As DataTable, pdrRetailData As DataRow) As String
		'Shows Label For ALL RETAIL DATA Showing information from the Version object.  This function creates a picture file of
		'the proposed label which can be shown in the retail information form
		'
		Dim strGIFpath As String = IO.Path.Combine(objSettings.strRetailLabelsPath, "RSLVersion.gif")


		' Without a retail row no image is made, and "" is returned instead of a path.
		If pdrRetailData Is Nothing Then
			Return ""
		End If

		Dim bmp As Bitmap = Nothing
		Dim g As Graphics = Nothing

		Try
			'Set up the base graphics 
			Dim intBaseX As Integer = 0
			Dim intBaseY As Integer = 0
			' The bitmap is the label size in pixels. Each row of pdtVerData is one field with
			' its Field name, XPos, YPos, Width, Height, Font, FontSize, FontColor and Align.
			Dim intBaseWidth As Integer = CInt(pobjSheet.SngLabWidthPixels)
			Dim intBaseHeight As Integer = CInt(pobjSheet.SngLabHeightPixels)

			bmp = New Bitmap(intBaseWidth, intBaseHeight)
			g = Graphics.FromImage(bmp)
			g.FillRectangle(New SolidBrush(Color.White), intBaseX, intBaseY, intBaseWidth, intBaseHeight)
			Dim pnBlack As Pen = New Pen(Color.Black, 1)

			Dim sf As StringFormat = New StringFormat()
			Dim br As SolidBrush
			Dim fnt As Font

			Dim strFontName As String = "Arial"
			Dim sngFontSize As Single = 10

			Dim strBarcodeFilename As String = ""
			Dim intBarcodeWidth As Integer = 50
			Dim intBarcodeHeight As Integer = 25

			' CStr throws on a null ItemNum, which ends the call in the outer Catch.
			Dim str8DigitNumber As String = CStr(pdrRetailData("ItemNum"))
			Dim str3OF9BC As String = ""
			Dim str12DigitUPC As String = ""
			Dim intFieldCount As Integer = pdtVerData.Rows.Count
			Dim strData As String = ""
			Dim pdr As DataRow
			Dim intFieldCounter As Integer

			For intFieldCounter = 0 To intFieldCount - 1
				pdr = pdtVerData.Rows(intFieldCounter)
				Select Case pdr("Field")
					Case "Item#-CDREAN8"
						' str3OF9BC is shared. The EAN-8 and MSI cases both store into it, and
						' the Item# text cases below compute the EAN-8 value only while it is
						' still empty, so they show whatever an earlier layout row left there.
						str3OF9BC = ConvertToCDREAN8Barcode(str8DigitNumber)
						strBarcodeFilename = objSettings.strRetailLabelsPath & "\xCDREAN8-" & str3OF9BC & ".gif"
						intBarcodeWidth = pdr("Width")
						intBarcodeHeight = pdr("Height")
						strBarcodeFilename = CreateEAN8BarcodeFile(strBarcodeFilename, str3OF9BC, intBarcodeWidth, intBarcodeHeight)
						' The barcode file is drawn scaled into the row's XPos, YPos, Width
						' and Height. The path used is the one the Create function returned,
						' which may carry a time suffix.
						DrawImageFile(g, strBarcodeFilename, pdr("XPos"), pdr("YPos"), pdr("Width"), pdr("Height"))
					Case "Item#-3OF9"
						strBarcodeFilename = objSettings.strRetailLabelsPath & "\x3OF9-" & str8DigitNumber & ".gif"
						intBarcodeWidth = pdr("Width")
						intBarcodeHeight = pdr("Height")
						strBarcodeFilename = Create3OF9BarcodeFile(strBarcodeFilename, str8DigitNumber, intBarcodeWidth, intBarcodeHeight)
						DrawImageFile(g, strBarcodeFilename, pdr("XPos"), pdr("YPos"), pdr("Width"), pdr("Height"))
					Case "Item#-MSIPlessey"
						str3OF9BC = ConvertToMSIBarcode(str8DigitNumber)
						strBarcodeFilename = objSettings.strRetailLabelsPath & "\xMSI-" & str3OF9BC & ".gif"
						intBarcodeWidth = pdr("Width")
						intBarcodeHeight = pdr("Height")
						strBarcodeFilename = CreateMSIBarcodeFile(strBarcodeFilename, str3OF9BC, intBarcodeWidth, intBarcodeHeight)
						DrawImageFile(g, strBarcodeFilename, pdr("XPos"), pdr("YPos"), pdr("Width"), pdr("Height"))
					Case "UPC#-UPCA"
						str12DigitUPC = DetermineRetailUPCNumber(1, pdrRetailData)
						strBarcodeFilename = objSettings.strRetailLabelsPath & "\xUPCA-" & str12DigitUPC & ".gif"
						intBarcodeWidth = pdr("Width")
						intBarcodeHeight = pdr("Height")
						strBarcodeFilename = CreateUPCABarcodeFile(strBarcodeFilename, str12DigitUPC, intBarcodeWidth, intBarcodeHeight)
						DrawImageFile(g, strBarcodeFilename, pdr("XPos"), pdr("YPos"), pdr("Width"), pdr("Height"))
					Case "UPC#-SSU-UPCA"
						' The SSU fields use the configured unit when intUPCUnitIndex is above
						' 0. They fall back to the standard selling unit (unit 0) when that
						' gives nothing.
						str12DigitUPC = ""
						If mintUPCUnitIndex > 0 Then
							str12DigitUPC = DetermineRetailUPCNumber(mintUPCUnitIndex, pdrRetailData)
						End If
						If str12DigitUPC.Trim.Length = 0 Then
							str12DigitUPC = DetermineRetailUPCNumber(0, pdrRetailData)
						End If
						strBarcodeFilename = objSettings.strRetailLabelsPath & "\xUPCA-" & str12DigitUPC & ".gif"
						intBarcodeWidth = pdr("Width")
						intBarcodeHeight = pdr("Height")
						strBarcodeFilename = CreateUPCABarcodeFile(strBarcodeFilename, str12DigitUPC, intBarcodeWidth, intBarcodeHeight)
						DrawImageFile(g, strBarcodeFilename, pdr("XPos"), pdr("YPos"), pdr("Width"), pdr("Height"))
					Case Else
						' Only the exact value "Red" gives red text; anything else is black.
						If pdr("FontColor") = "Red" Then
							br = New SolidBrush(Color.Red)
						Else
							br = New SolidBrush(Color.Black)
						End If

						Select Case pdr("Align")
							Case "R"
								sf.Alignment = StringAlignment.Far
							Case "C"
								sf.Alignment = StringAlignment.Center
							Case Else
								sf.Alignment = StringAlignment.Near
						End Select
						' Text is not wrapped, and anything beyond the layout rectangle is
						' clipped.
						sf.FormatFlags = StringFormatFlags.NoWrap
						strFontName = pdr("Font")
						sngFontSize = pdr("FontSize")
						Select Case pdr("Field")
							Case "Item Number"
								strData = pdrRetailData("ItemNum")
							Case "Item#-FirstFour"
								strData = pdrRetailData("ItemNum")
								If str3OF9BC.Trim.Length = 0 Then
									str3OF9BC = ConvertToCDREAN8Barcode(str8DigitNumber)
								End If
								' The Item# text cases need an 8-character value here. A
								' shorter value makes Substring throw, which ends the whole
								' label in the outer Catch with no image saved.
								strData = str3OF9BC.Substring(0, 4)
							Case "Item#-LastFour"
								strData = pdrRetailData("ItemNum")
								If str3OF9BC.Trim.Length = 0 Then
									str3OF9BC = ConvertToCDREAN8Barcode(str8DigitNumber)
								End If
								strData = str3OF9BC.Substring(4, 4)
							Case "Item#-AllEight"
								strData = pdrRetailData("ItemNum")
								If str3OF9BC.Trim.Length = 0 Then
									str3OF9BC = ConvertToCDREAN8Barcode(str8DigitNumber)
								End If
								strData = str3OF9BC
							Case "UPC#-FirstSix"
								strData = DetermineRetailUPCNumber(1, pdrRetailData)
								' The UPC text pieces assume a 12-digit value. An empty result
								' from DetermineRetailUPCNumber makes Substring throw and
								' stops the label.
								strData = strData.Substring(0, 6)
								fnt = New Font(strFontName, sngFontSize)
							Case "UPC#-LastSix"
								strData = DetermineRetailUPCNumber(1, pdrRetailData)
								strData = strData.Substring(6, 6)
								fnt = New Font(strFontName, sngFontSize)
							Case "UPC#-AllTwelve"
								strData = DetermineRetailUPCNumber(1, pdrRetailData)
								fnt = New Font(strFontName, sngFontSize)
							Case "UPC#-SSU-AllTwelve"
								strData = ""
								If mintUPCUnitIndex > 0 Then
									strData = DetermineRetailUPCNumber(mintUPCUnitIndex, pdrRetailData)
								End If
								If strData.Trim.Length = 0 Then
									strData = DetermineRetailUPCNumber(0, pdrRetailData)
								End If
								fnt = New Font(strFontName, sngFontSize)
							Case "Item Description"
								strData = pdrRetailData("Item").ToString.Trim
							Case "Class"
								strData = "Class"
								' Shows the part after the first "-", e.g. "12-Hardware" shows
								' "Hardware"; without a "-" the whole value shows. If the
								' column cannot be read, the word "Class" stays as the text.
								Try
									strData = pdrRetailData("Class").ToString.Trim
									Dim intPos As Int16 = strData.IndexOf("-")
									strData = strData.Substring(intPos + 1, strData.Length - intPos - 1)
								Catch ex As Exception
								End Try
							Case "Retail Pack Description", "RtlPak"
								strData = pdrRetailData("RtlPakDesc").ToString.Trim
							Case "UPC-Unit1"
								strData = pdrRetailData("UPC1").ToString.Trim
							Case "UPC-Unit2", "UPC2"
								strData = pdrRetailData("UPC2").ToString.Trim
							Case "UM-Unit1"
								strData = pdrRetailData("UM1").ToString.Trim
							Case "UM-Unit2"
								strData = pdrRetailData("UM2").ToString.Trim
							Case "QM-Unit1"
								strData = pdrRetailData("QM1").ToString.Trim
							Case "QM-Unit2"
								strData = pdrRetailData("QM2").ToString.Trim
							Case "UM-Unit2", "UM2"
								strData = pdrRetailData("UM2").ToString.Trim
							Case "Retail Price"
								strData = ""
								If blnExcludeRetail = False Then
									' FormatNumber gives 2 decimals, e.g. "3.5" shows "3.50",
									' and a non-numeric value throws and stops the label. An
									' excluded price leaves strData empty, so nothing is
									' drawn.
									strData = FormatNumber(pdrRetailData("Retail").ToString.Trim, 2)
								End If
							Case "U2Price"
								strData = ""
								If blnExcludeRetail = False Then
									strData = FormatNumber(pdrRetailData("U2Price").ToString.Trim, 2)
								End If
							Case "Retail Price-X0"
								strData = ""
								If blnExcludeRetail = False Then
									strData = FormatNumber(pdrRetailData("Retail").ToString.Trim, 2)
									' Prices under 1 lose the leading zero, e.g. "0.89" shows
									' ".89".
									If Val(strData) < 1 Then
										strData = strData.Replace("0.", ".")
									End If
								End If
							Case "Print Date"
								strData = Now.Date.ToString("MM/dd/yyyy")
							Case "Guaranteed Return"
								strData = pdrRetailData("GRet").ToString.Trim
							Case Else
								strData = pdr("Field").ToString.Trim
								' After "User" one separator character is dropped, e.g.
								' "User:Fresh" shows "Fresh".
								If strData.StartsWith("User", StringComparison.Ordinal) Then
									strData = strData.Substring(5, strData.Length - 5)
								ElseIf strData.StartsWith("Graphic", StringComparison.Ordinal) Then
									' The logo check ignores case, so "Graphic:logo.png" is
									' also skipped when blnExcludeLogo is set.
									If strData.ToUpper = "GRAPHIC:LOGO.PNG" AndAlso blnExcludeLogo Then
										'Ignore the Logo.
									Else
										' Drops the 8-character "Graphic:" prefix, e.g.
										' "Graphic:Logo.png" becomes "Logo.png".
										strData = strData.Substring(8, strData.Length - 8)

										Dim strFull As String = strData
										Dim strGraphicFilename As String = strFull
										' A name with no colon after its first character is
										' taken as relative to the retail labels folder. A
										' drive path such as "C:\img.png" is used as given.
										If strFull.IndexOf(":") <= 0 Then
											strGraphicFilename = objSettings.strRetailLabelsPath & "\" & strFull
										End If

										' A missing or unreadable graphic file is skipped
										' without setting StrError, and the rest of the label
										' still draws.
										Try
											DrawImageFile(g, strGraphicFilename, pdr("XPos"), pdr("YPos"), pdr("Width"), pdr("Height"))
										Catch ex As Exception
										End Try
									End If
									' Cleared so the graphic name is not also drawn as text.
									strData = ""
								Else
									' Unrecognised field names are drawn as their own text in
									' red.
									br.Dispose()
									br = New SolidBrush(Color.Red)
								End If
						End Select
						' Empty text draws nothing.
						If strData.Length > 0 Then
							If fnt IsNot Nothing Then fnt.Dispose()
							fnt = New Font(strFontName, sngFontSize)
							Dim rectf As RectangleF = New RectangleF(CSng(pdr("XPos")), CSng(pdr("YPos")), CSng(pdr("Width")), CSng(pdr("Height")))
							g.DrawString(strData, fnt, br, rectf, sf)
						End If
						If fnt IsNot Nothing Then fnt.Dispose()
						br.Dispose()
				End Select
			Next

			'Save the image to disk:
			Dim strTime As String
			' Suffix for a fallback file name: a time of 14:03:27.1234567 gives
			' "1403271234567". If saving over the fixed name fails, the image goes to the
			' suffixed name and that path is returned. A second failure reaches the outer
			' Catch.
			strTime = Now.TimeOfDay.ToString
			strTime = strTime.Replace(".", "")
			strTime = strTime.Replace(":", "")
			Try
				bmp.Save(strGIFpath, Imaging.ImageFormat.Gif)
			Catch ex As Exception
				mstrError = ex.Message
				strGIFpath = strGIFpath.Replace(".gif", strTime & ".gif")
				bmp.Save(strGIFpath, Imaging.ImageFormat.Gif)
			End Try
			g.Dispose()
			bmp.Dispose()

			Return strGIFpath
		Catch ex As Exception
			' On any failure the default path is still returned with StrError set, and that
			' file may not have been written by this call.
			mstrError = ex.Message
			If g IsNot Nothing Then g.Dispose()
			If bmp IsNot Nothing Then bmp.Dispose()
			Return strGIFpath
		End Try

	End Function

	Private Sub DrawImageFile(g As Graphics, pstrFilename As String, px As Object, py As Object, pw As Object, ph As Object)
		Using bmpFile As Bitmap = New Bitmap(pstrFilename)
			g.DrawImage(bmpFile, px, py, pw, ph)
		End Using
	End Sub
	'---------------------------------------------------------------------------------------------
	Public Function CalculateRetailDataString(pstrData As String, prow As DataRow) As String
		' Each placeholder is replaced from its column, e.g. "[QM2] per [UM2]" with QM2 12 and
		' UM2 EA gives "12 per EA". If a column is missing, replacements already made are
		' kept, the rest stay as placeholders, and StrError is set.
		Dim strData As String = pstrData
		Try
			strData = strData.Replace("[UM2]", prow("UM2").ToString.Trim)
			strData = strData.Replace("[QM2]", prow("QM2").ToString.Trim)
			strData = strData.Replace("[UM1]", prow("UM1").ToString.Trim)
			strData = strData.Replace("[Width]", prow("LocWidth").ToString.Trim)
			strData = strData.Replace("[Depth]", prow("LocDepth").ToString.Trim)
			strData = strData.Replace("[ItemNum]", prow("ItemNum").ToString.Trim)
		Catch ex As Exception
			mstrError = ex.Message
		End Try
		Return strData
	End Function

	''' <summary>
	''' Unit 0 means the standard selling unit: the unit number is read from the stdsell column
	''' and looked up again. Units 1 to 4 read UPC1 to UPC4. Any other unit, a missing column or
	''' a non-numeric stdsell gives "".
	''' </summary>
	Public Function DetermineRetailUPCNumber(pintUnit As Integer, pdr As DataRow) As String
		'Given the intUnit, determine which upc field to return
		Dim strReturn As String = ""
		Try
			Select Case pintUnit
				Case 0  'Standard Selling Unit
					If CInt(pdr("stdsell").ToString.Trim) <> 0 Then
						strReturn = DetermineRetailUPCNumber(CInt(pdr("stdsell").ToString.Trim), pdr)
					End If
				Case 1
					strReturn = pdr("UPC1").ToString.Trim
				Case 2
					strReturn = pdr("UPC2").ToString.Trim
				Case 3
					strReturn = pdr("UPC3").ToString.Trim
				Case 4
					strReturn = pdr("UPC4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
			' A 12-character value is returned as stored, check digit included. Any other
			' length is rebuilt by ConvertToUPCABarcode, which returns "" for fewer than 10
			' digits or for non-digits.
			If strReturn.Trim.Length <> 12 Then
				'Sometimes the upc stored in RT file is not 12-digits,  Convert it to the 12 digit standard
				strReturn = ConvertToUPCABarcode(strReturn)
			End If
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try
		Return strReturn
	End Function
	'---------------------------------------------------------------------------------------------
	Public Function CalculateRetailDataString(pstrData As String, prow As DataRowView) As String
		' Same rules as the DataRow overload.
		Dim strData As String = pstrData
		Try
			strData = strData.Replace("[UM2]", prow("UM2").ToString.Trim)
			strData = strData.Replace("[QM2]", prow("QM2").ToString.Trim)
			strData = strData.Replace("[UM1]", prow("UM1").ToString.Trim)
			strData = strData.Replace("[Width]", prow("LocWidth").ToString.Trim)
			strData = strData.Replace("[Depth]", prow("LocDepth").ToString.Trim)
			strData = strData.Replace("[ItemNum]", prow("ItemNum").ToString.Trim)
		Catch ex As Exception
			mstrError = ex.Message
		End Try
		Return strData
	End Function

	''' <summary>
	''' Same rules as the DataRow overload.
	''' </summary>
	Public Function DetermineRetailUPCNumber(pintUnit As Integer, pdr As DataRowView) As String
		'Given the intUnit, determine which upc field to return
		Dim strReturn As String = ""
		Try
			Select Case pintUnit
				Case 0  'Standard Selling Unit
					If CInt(pdr("StdSell").ToString.Trim) <> 0 Then
						strReturn = DetermineRetailUPCNumber(CInt(pdr("StdSell").ToString.Trim), pdr)
					End If
				Case 1
					strReturn = pdr("UPC1").ToString.Trim
				Case 2
					strReturn = pdr("UPC2").ToString.Trim
				Case 3
					strReturn = pdr("UPC3").ToString.Trim
				Case 4
					strReturn = pdr("UPC4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
			If strReturn.Trim.Length <> 12 Then
				'Sometimes the upc stored in RT file is not 12-digits,  Convert it to the 12 digit standard
				strReturn = ConvertToUPCABarcode(strReturn)
			End If
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try
		Return strReturn
	End Function

	''' <summary>
	''' Only units 1 to 4 are read here. 0 and any other value give "", unlike the DataRowView
	''' overload, which maps 0 through the SSU column.
	''' </summary>
	Public Function DetermineUPC(pintUnit As Integer, pdr As DataRow) As String
		'Given the intUnit, determine which upc field to return
		Dim strReturn As String = pintUnit.ToString
		Try
			Select Case pintUnit
				Case 1
					strReturn = pdr("UPC1").ToString.Trim
				Case 2
					strReturn = pdr("UPC2").ToString.Trim
				Case 3
					strReturn = pdr("UPC3").ToString.Trim
				Case 4
					strReturn = pdr("UPC4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try

		Return strReturn
	End Function
	Public Function DetermineUM(pintUnit As Integer, pdr As DataRow) As String
		'Given the intUnit, determine which um field to return
		Dim strReturn As String = pintUnit.ToString
		Try
			Select Case pintUnit
				Case 1
					strReturn = pdr("UM1").ToString.Trim
				Case 2
					strReturn = pdr("UM2").ToString.Trim
				Case 3
					strReturn = pdr("UM3").ToString.Trim
				Case 4
					strReturn = pdr("UM4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try

		Return strReturn
	End Function
	Public Function DetermineQM(pintUnit As Integer, pdr As DataRow) As String
		'Given the intUnit, determine which qm field to return
		Dim strReturn As String = pintUnit.ToString
		Try
			Select Case pintUnit
				Case 1
					strReturn = pdr("QM1").ToString.Trim
				Case 2
					strReturn = pdr("QM2").ToString.Trim
				Case 3
					strReturn = pdr("QM3").ToString.Trim
				Case 4
					strReturn = pdr("QM4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try

		Return strReturn
	End Function

	Public Function DetermineUPC(pintUnit As Integer, pdr As DataRowView) As String
		'Given the intUnit, determine which upc field to return
		Dim strReturn As String = pintUnit.ToString
		Try
			' Unit 0 is replaced by the SSU column's value. Val turns a non-numeric SSU into
			' 0, which gives "".
			If pintUnit = 0 Then
				pintUnit = Val(pdr("SSU").ToString.Trim)
			End If
			Select Case pintUnit
				Case 1
					strReturn = pdr("UPC1").ToString.Trim
				Case 2
					strReturn = pdr("UPC2").ToString.Trim
				Case 3
					strReturn = pdr("UPC3").ToString.Trim
				Case 4
					strReturn = pdr("UPC4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try

		Return strReturn
	End Function
	Public Function DetermineUM(pintUnit As Integer, pdr As DataRowView) As String
		'Given the intUnit, determine which um field to return
		Dim strReturn As String = pintUnit.ToString
		Try
			If pintUnit = 0 Then
				pintUnit = Val(pdr("SSU").ToString.Trim)
			End If
			Select Case pintUnit
				Case 1
					strReturn = pdr("UM1").ToString.Trim
				Case 2
					strReturn = pdr("UM2").ToString.Trim
				Case 3
					strReturn = pdr("UM3").ToString.Trim
				Case 4
					strReturn = pdr("UM4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try

		Return strReturn
	End Function
	Public Function DetermineQM(pintUnit As Integer, pdr As DataRowView) As String
		'Given the intUnit, determine which qm field to return
		Dim strReturn As String = pintUnit.ToString
		Try
			If pintUnit = 0 Then
				pintUnit = Val(pdr("SSU").ToString.Trim)
			End If
			Select Case pintUnit
				Case 1
					strReturn = pdr("QM1").ToString.Trim
				Case 2
					strReturn = pdr("QM2").ToString.Trim
				Case 3
					strReturn = pdr("QM3").ToString.Trim
				Case 4
					strReturn = pdr("QM4").ToString.Trim
				Case Else
					strReturn = ""
			End Select
		Catch ex As Exception
			mstrError = ex.Message
			strReturn = ""
		End Try

		Return strReturn
	End Function

	Public Function ConvertToCDREAN8Barcode(pstrNumToBarcode As String) As String
		'Converts a string to the bar code value that would show up on a label.
		'   PSTRNUMTOBARCODE (Required, String) This is the number that needs to be
		'							barcoded.  This number cannot be longer than 8 digits.
		'   The returned value is the number followed by its EAN8 check digit.
		'------------------------------------------------------------------------------***
		Dim strLetters As String = "0123456789"
		Dim strMyNum As String = pstrNumToBarcode.Trim
		Dim intNumLen As Integer = strMyNum.Length
		Dim strBarCodeValue As String = ""
		Dim intCharPosition As Integer = 0

		Try
			For intCharPosition = 1 To strMyNum.Length
				If InStr(1, strLetters, Mid(strMyNum, intCharPosition, 1)) = 0 Then
					mstrError = "Barcode must contain only digits 0-9. (" & strMyNum.ToString & ")."
					Throw New Exception(mstrError)
				End If
			Next intCharPosition
			If intNumLen > 8 Then
				'This cant be more than 8 digits
				mstrError = "Barcode 8 digits or less (" & strMyNum.ToString & ")."
				Throw New Exception(mstrError)
			End If

			strBarCodeValue = strMyNum
			CalculateCheckDigitEAN8(strMyNum, strBarCodeValue)
			Return strBarCodeValue
		Catch ex As Exception
			mstrError = ex.Message
			Return strBarCodeValue
		End Try

	End Function

	Public Function CreateEAN8BarcodeFile(pstrFilename As String, pstr8DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As String
		'Creates an EAN8 barcode graphic with width pintBCWidth and height pintBCHeight
		'and saves it to pstrFilename
		Try
			Dim intImageX As Integer = 0
			Dim intimageY As Integer = 0
			Dim intimageWidth As Integer = pintBCWidth
			Dim intimageHeight As Integer = pintBCHeight

			Dim bmpImg As Bitmap = New Bitmap(intimageWidth, intimageHeight)
			Dim g As Graphics = Graphics.FromImage(bmpImg)
			g.FillRectangle(New SolidBrush(Color.White), intImageX, intimageY, intimageWidth, intimageHeight)
			Dim pnBlack As Pen = New Pen(Color.Black, 1)


			If DrawEAN8barcode(g, pstr8DigitBC, pintBCWidth, pintBCHeight) = False Then
				mstrError = "Could not print the barcode on the graphic"
			End If

			'Save the created image:
			Dim strTime As String = Now.TimeOfDay.ToString
			strTime = strTime.Replace(".", "")
			strTime = strTime.Replace(":", "")
			Try
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			Catch ex As Exception
				pstrFilename = pstrFilename.Replace(".gif", strTime & ".gif")
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			End Try

			g.Dispose()
			bmpImg.Dispose()

			Return pstrFilename
		Catch ex As Exception
			Return pstrFilename
		End Try
	End Function


	''' <summary>
	''' Each module is one pixel and nothing is scaled. Guards are full-height line pairs 1.5
	''' pixels apart, and digit bars stop 5 pixels short of the bottom. The symbol is about 66
	''' pixels wide, so a narrower pintBCWidth cuts it off.
	''' </summary>
	Private Function DrawEAN8barcode(ByRef g As System.Drawing.Graphics, pstr8DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As Boolean
		'Supply the string and draw the barcode on the graphic.
		Dim strLetters As String = "0123456789"
		' Seven-character codes for digits 0 to 9 in order; digit d is the 7 characters
		' starting at d*7+1.
		Dim strNumberCodes As String = "0001101001100100100110111101010001101100010101111011101101101110001011" 'Left to Right bit codes

		Try
			Dim strCodedBarCode As String = pstr8DigitBC

			Dim intLineWidth As Integer = 1

			Dim pnBlack As Pen = New Pen(Color.Black, intLineWidth)

			Dim intLeft = 0
			Dim intTop = 0
			Dim intWidth = pintBCWidth
			Dim intHeight = pintBCHeight
			Dim intRight = intLeft + intWidth
			Dim intBottom = intTop + intHeight
			Dim intBottomLine As Integer = 5
			Dim intShortSides As Integer = pintBCHeight - intBottomLine

			Dim sngNarrowBar As Single = intLineWidth
			Dim sngWideBar As Single = intLineWidth * 1.5
			'Show a longer line to the left to start the barcode symbol

			Dim sngX As Single = intLeft

			g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intHeight)
			sngX = sngX + sngWideBar
			g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intHeight)
			sngX = sngX + sngWideBar

			'Now for drawing the actual   bar code create a loop and start drawing the bar code
			Dim strKey As String
			Dim intDigitLoop As Short

			For intPos As Integer = 1 To 4
				' A non-digit makes InStr return 0, so Mid gets a negative start and throws,
				' and the method returns False.
				strKey = Mid(strNumberCodes, (InStr(1, strLetters, Mid(strCodedBarCode, intPos, 1)) - 1) * 7 + 1, 7)

				For intDigitLoop = 1 To 7
					If Mid(strKey, intDigitLoop, 1) = "1" Then
						g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intShortSides)
					End If
					'Determine the next X, defaults to narrow bar
					sngX = sngX + sngNarrowBar
				Next intDigitLoop
			Next intPos
			'Display the center guards, longer line
			sngX = sngX + sngNarrowBar
			g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intHeight)
			sngX = sngX + sngWideBar
			g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intHeight)
			sngX = sngX + sngWideBar

			For intPos As Integer = 5 To 8
				strKey = Mid(strNumberCodes, (InStr(1, strLetters, Mid(strCodedBarCode, intPos, 1)) - 1) * 7 + 1, 7)

				For intDigitLoop = 1 To 7
					' The right half draws a bar for each "0" in the same table, so right-hand
					' digits are the bit complement of the left-hand codes.
					If Mid(strKey, intDigitLoop, 1) = "0" Then
						g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intShortSides)
					End If
					'Determine the next X, defaults to narrow bar
					sngX = sngX + sngNarrowBar
				Next intDigitLoop
			Next intPos
			'Display the trailing Guards, longer line
			g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intHeight)
			sngX = sngX + sngWideBar
			g.DrawLine(pnBlack, sngX, intTop, sngX, intTop + intHeight)
			sngX = sngX + sngWideBar

			Return True
		Catch ex As Exception
			mstrError = ex.Message
			Return False
		End Try

	End Function
	Public Function Create3OF9BarcodeFile(pstrFilename As String, pstr8DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As String
		'Creates a 3 of 9 barcode graphic with width pintBCWidth and height pintBCHeight
		'and saves it to pstrFilename
		Try
			Dim intImageX As Integer = 0
			Dim intimageY As Integer = 0
			Dim intimageWidth As Integer = pintBCWidth
			Dim intimageHeight As Integer = pintBCHeight

			Dim bmpImg As Bitmap = New Bitmap(intimageWidth, intimageHeight)
			Dim g As Graphics = Graphics.FromImage(bmpImg)
			g.FillRectangle(New SolidBrush(Color.White), intImageX, intimageY, intimageWidth, intimageHeight)
			Dim pnBlack As Pen = New Pen(Color.Black, 1)


			If Draw3OF9barcode(g, pstr8DigitBC, pintBCWidth, pintBCHeight) = False Then
				mstrError = "Could not print the barcode on the graphic"
			End If

			'Save the created image:
			Dim strTime As String = Now.TimeOfDay.ToString
			strTime = strTime.Replace(".", "")
			strTime = strTime.Replace(":", "")
			Try
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			Catch ex As Exception
				pstrFilename = pstrFilename.Replace(".gif", strTime & ".gif")
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			End Try

			g.Dispose()
			bmpImg.Dispose()

			Return pstrFilename
		Catch ex As Exception
			Return pstrFilename
		End Try
	End Function

	Private Function Draw3OF9barcode(ByRef g As System.Drawing.Graphics, pstrBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As Boolean
		Try
			' pstrBC (REQUIRED, String) This is the value to encode in CODE39.
			'All the characters must be supported by three of nine:
			'Any uppercase letter, Any number, Space, $ . / -  % + as well as an asterisk (*) for start and stop
			'Each character is looked up in a table of 5 digit values; the 16 bits of that
			'value are drawn from the highest bit down, a bar for each bit that is set.


			Dim strCode39Chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%*"
			Dim strCode39Patterns As String = "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"

			'Create the code in code 39
			Dim pstrBarcodeNumber As String = pstrBC.Trim

			'Figure out if all chars are in code 39
			Dim intCharPosition As Integer = 0
			For intCharPosition = 1 To pstrBarcodeNumber.Length
				If InStr(1, strCode39Chars, Mid(pstrBarcodeNumber, intCharPosition, 1)) = 0 Then
					mstrError = "Invalid character in barcode: " & Mid(pstrBarcodeNumber, intCharPosition, 1)
					Return False
				End If
			Next intCharPosition

			' Start and stop asterisks are added only where missing. The check above runs
			' first, so lowercase letters are already rejected.
			pstrBarcodeNumber = UCase(IIf(Left(pstrBarcodeNumber, 1) = "*", "", "*") & pstrBarcodeNumber & IIf(Right(pstrBarcodeNumber, 1) = "*", "", "*"))

			Dim pnBlack As Pen
			pnBlack = New Pen(Color.Black, 1)


			Dim intLeft As Integer = 0
			Dim intTop As Integer = 0
			Dim intWidth As Integer = pintBCWidth
			Dim intHeight As Integer = pintBCHeight
			Dim intRight As Integer = intLeft + intWidth
			Dim intBottom As Integer = intTop + intHeight
			Dim sngX As Single = intLeft


			Dim intBarPattern As Integer
			Dim intBitLoop As Short

			Try
				'Iterate through each of the characters, create a 16 bit PATTERN
				For intCharPosition = 1 To pstrBarcodeNumber.Length
					' An error for one character is swallowed, and the method still returns
					' True.
					Try
						' Each character's value is the 5 digits starting at (its 0-based
						' index in strCode39Chars)*5+1 of the table.
						intBarPattern = Val(Mid(strCode39Patterns, ((InStr(1, strCode39Chars, Mid(pstrBarcodeNumber, intCharPosition, 1))) - 1) * 5 + 1, 5))
						intBarPattern = IIf(intBarPattern = 0, 36538, intBarPattern)
						'Iterate through each of the bar coding bits
						For intBitLoop = 15 To 0 Step -1
							'IF 2 to the power of the bit loop is less then
							If intBarPattern >= (2 ^ intBitLoop) Then
								g.DrawLine(pnBlack, sngX, intTop, sngX, intBottom)
								intBarPattern -= 2 ^ intBitLoop
							End If
							sngX += 1
						Next intBitLoop

					Catch ex As Exception
					End Try
				Next intCharPosition
			Catch ex As Exception
				mstrError = ex.Message
			End Try
			Return True
		Catch ex As Exception
			mstrError = ex.Message
			Return False
		End Try

	End Function
	Public Function ConvertToUPCABarcode(pstrNumToBarcode As String) As String
		'   The purpose of this code is to create a barcoded version for printing the
		'   UPC numeric code on the labels.  This code will take the UPC number,
		'   check that it has 10 to 12 digits, and calculate the UPC checksum digit
		'   that is the 12th digit of the UPC number.
		'   The checksum digit is determined by iterating from the leftmost digit to
		'   the right and multiplying every other digit by 3.  Then you add
		'   all of the calculated values and add the digits that weren't multiplied
		'   by 3.  Then you divide this number by 10 and take the remainder of the
		'   division operation and subtract that from the number 10 to determine
		'   the checksum digit.

		Dim strLetters As String = "0123456789"
		Dim strMyNum As String = pstrNumToBarcode.Trim
		Dim intNumLen As Integer = strMyNum.Length
		Dim strBarCodeValue As String = ""
		Dim intCharPosition As Integer = 0
		Dim intCalc As Integer = 0

		' Any validation failure returns "" with StrError set, since strBarCodeValue is only
		' filled at the end.
		Try
			For intCharPosition = 1 To strMyNum.Length
				If InStr(1, strLetters, Mid(strMyNum, intCharPosition, 1)) = 0 Then
					mstrError = "Barcode must contain only digits 0-9. (" & strMyNum.ToString & ")."
					Throw New Exception(mstrError)
				End If
			Next intCharPosition
			If intNumLen > 12 Then
				'This cant be more than 12 digits
				mstrError = "Barcode too long, 12 digits or less (" & strMyNum.ToString & ")."
				Throw New Exception(mstrError)
			End If

			If intNumLen < 10 Then
				'The absolute shortest can be 10 digits
				mstrError = "Barcode too short, should be 10 -12 (" & strMyNum.ToString & ")."
				Throw New Exception(mstrError)
			End If

			' 10 digits get a leading "0", and 11 are used as they are. 12 digits are cut to
			' their first 11 and the check digit is recomputed. Example "03600029145":
			' (0+6+0+2+1+5)*3 + (3+0+0+9+4) = 58, check 2, result "036000291452".
			If strMyNum.Length = 10 Then
				strMyNum = "0" & strMyNum
			ElseIf strMyNum.Length <> 11 Then
				strMyNum = Mid(strMyNum, 1, 11)
			End If

			For intCharPosition = 1 To strMyNum.Length Step 2
				intCalc += CInt(Val(Mid(strMyNum, intCharPosition, 1)) * 3)
			Next intCharPosition

			For intCharPosition = 2 To strMyNum.Length Step 2
				intCalc += CInt(Val(Mid(strMyNum, intCharPosition, 1)))
			Next intCharPosition
			' A sum that is a multiple of 10 gives check digit 0, not 10.
			intCalc = intCalc Mod 10
			If intCalc > 0 Then
				intCalc = 10 - intCalc
			End If

			strMyNum += intCalc.ToString
			strBarCodeValue = strMyNum

			Return strBarCodeValue
		Catch ex As Exception
			mstrError = ex.Message
			Return strBarCodeValue
		End Try


	End Function
	Public Function CreateUPCABarcodeFile(pstrFilename As String, pstr12DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As String
		'Creates a UPCA barcode graphic with width pintBCWidth and height pintBCHeight
		'and saves it to pstrFilename
		Try
			Dim intImageX As Integer = 0
			Dim intimageY As Integer = 0
			Dim intimageWidth As Integer = pintBCWidth
			Dim intimageHeight As Integer = pintBCHeight

			Dim bmpImg As Bitmap = New Bitmap(intimageWidth, intimageHeight)
			Dim g As Graphics = Graphics.FromImage(bmpImg)
			g.FillRectangle(New SolidBrush(Color.White), intImageX, intimageY, intimageWidth, intimageHeight)
			Dim pnBlack As Pen = New Pen(Color.Black, 1)

			If DrawUPCAbarcode(g, pstr12DigitBC, pintBCWidth, pintBCHeight) = False Then
				mstrError = "Could not print the barcode on the graphic"
			End If


			'Save the created image:
			Dim strTime As String = Now.TimeOfDay.ToString
			strTime = strTime.Replace(".", "")
			strTime = strTime.Replace(":", "")
			Try
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			Catch ex As Exception
				pstrFilename = pstrFilename.Replace(".gif", strTime & ".gif")
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			End Try

			g.Dispose()
			bmpImg.Dispose()

			Return pstrFilename
		Catch ex As Exception
			Return pstrFilename
		End Try
	End Function
	''' <summary>
	''' One-pixel modules: 3 blank, guard 101, six left digits, centre 01010, six right digits,
	''' guard 101, 3 blank. That is 101 pixels in all, not scaled to pintBCWidth. Only the
	''' length is checked here; a non-digit makes Mid throw and the method returns False.
	''' </summary>
	Private Function DrawUPCAbarcode(ByRef g As System.Drawing.Graphics, pstr12DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As Boolean
		Dim strLetters As String = "0123456789"
		Dim strNumberCodes As String = "0001101001100100100110111101010001101100010101111011101101101110001011" 'Left to Right bit codes
		Dim strFirstGuard As String = "101"
		Dim strSecondGuard As String = "01010"
		Dim strThirdGuard As String = "101"

		Dim intPos As Integer = 0
		'Try to figure out if this is a 12 digit number, if not add error, dont draw a bar code
		Dim strCodeBar As String = pstr12DigitBC
		Try
			If strCodeBar.Length <> 12 Then
				Throw New Exception("UPC needs to be 12 digits: " & strCodeBar & ".")
			End If

			Dim pnBlack As Pen = New Pen(Color.Black, 1)

			Dim intLeft As Integer = 0
			Dim intTop As Integer = 0
			Dim intWidth As Integer = pintBCWidth
			Dim intHeight As Integer = pintBCHeight
			Dim intRight As Integer = intLeft + intWidth
			Dim intBottom As Integer = intTop + intHeight
			Dim intBottomLine As Integer = 5      'length of the special lines
			Dim sngNarrowBar As Single = 1
			Dim sngWideBar As Single = 3

			'Determine digitcode
			Dim strKey As String = ""
			Dim intBarBottom As Integer = 0
			Dim intBarPos As Short = 0
			Dim strNextChar As String = ""
			' intTallBarHeight is the full image height, used for guards and the first and last
			' digits. intShortBarHeight is 5 pixels shorter and used for the other digit bars.
			Dim intTallBarHeight As Integer = intHeight
			Dim intShortBarHeight As Integer = intHeight - intBottomLine

			'Show a longer line to the left to start the barcode symbol
			intLeft += sngWideBar  'Beginning Whitespace, same width as Bar

			'Display the leading Guards, longer line
			For intPos = 1 To strFirstGuard.Length
				If Mid(strFirstGuard, intPos, 1) = "1" Then
					g.DrawLine(pnBlack, intLeft, intTop, intLeft, intTop + intTallBarHeight)
				End If
				intLeft += sngNarrowBar
			Next intPos

			For intPos = 1 To 6
				strNextChar = Mid(strCodeBar, intPos, 1)
				strKey = Mid(strNumberCodes, (InStr(1, strLetters, strNextChar) - 1) * 7 + 1, 7)
				intBarBottom = intTop + intShortBarHeight
				'The first digit gets a longer line
				If intPos = 1 Then
					intBarBottom = intTop + intTallBarHeight
				End If
				'Iterate through the digits and display lines for the one digits.
				For intBarPos = 1 To 7
					If Mid(strKey, intBarPos, 1) = "1" Then
						g.DrawLine(pnBlack, intLeft, intTop, intLeft, intBarBottom)
					End If
					intLeft += sngNarrowBar
				Next intBarPos
			Next intPos

			'Display the center guards, longer line
			For intPos = 1 To strSecondGuard.Length
				If Mid(strSecondGuard, intPos, 1) = "1" Then
					g.DrawLine(pnBlack, intLeft, intTop, intLeft, intTop + intTallBarHeight)
				End If
				intLeft += sngNarrowBar
			Next intPos

			For intPos = 7 To 12
				strKey = Mid(strNumberCodes, (InStr(1, strLetters, Mid(strCodeBar, intPos, 1)) - 1) * 7 + 1, 7)
				intBarBottom = intTop + intShortBarHeight
				'The last digit gets a longer line
				If intPos = 12 Then
					intBarBottom = intTop + intTallBarHeight
				End If
				'Iterate through the digits and display lines for the zero digits.
				For intBarPos = 1 To 7
					' Right-hand digits draw on "0" bits, the complement of the left-hand
					' codes.
					If Mid(strKey, intBarPos, 1) = "0" Then
						g.DrawLine(pnBlack, intLeft, intTop, intLeft, intBarBottom)
					End If
					intLeft += sngNarrowBar
				Next intBarPos
			Next intPos

			'Display the trailing guards, longer line
			For intPos = 1 To strThirdGuard.Length
				If Mid(strThirdGuard, intPos, 1) = "1" Then
					g.DrawLine(pnBlack, intLeft, intTop, intLeft, intTop + intTallBarHeight)
				End If
				intLeft += sngNarrowBar
			Next intPos

			intLeft += sngWideBar  'Ending Whitespace, same width as Bar

			Return True
		Catch ex As Exception
			mstrError = "BarCodeUPCA: " & ex.Message
			Return False
		End Try

	End Function

	Public Function ConvertToMSIBarcode(pstrNumToBarcode As String) As String
		'Converts a string to the bar code value that would show up on a label.
		'   PSTRNUMTOBARCODE (Required, String) This is the number that needs to be
		'							barcoded in the MSI pattern.
		'							This number cannot be longer than 8 digits.
		'   The number is padded to 7 digits and followed by a mod 10 check digit.
		'------------------------------------------------------------------------------***
		Dim strLetters As String = "0123456789"
		Dim strMyNum As String = pstrNumToBarcode.Trim
		Dim intNumLen As Integer = strMyNum.Length
		Dim strBarCodeValue As String = ""
		Dim intCharPosition As Integer = 0

		Try
			For intCharPosition = 1 To strMyNum.Length
				If InStr(1, strLetters, Mid(strMyNum, intCharPosition, 1)) = 0 Then
					mstrError = "Barcode must contain only digits 0-9. (" & strMyNum.ToString & ")."
					Throw New Exception(mstrError)
				End If
			Next intCharPosition
			If intNumLen > 8 Then
				'This cant be more than 8 digits
				mstrError = "Barcode 8 digits or less (" & strMyNum.ToString & ")."
				Throw New Exception(mstrError)
			End If

			' Up to 7 digits are left-padded to 7 before the check digit, e.g. "1234567"
			' becomes "12345674". Any failure returns "" with StrError set.
			If intNumLen < 7 Then
				strMyNum = strMyNum.PadLeft(7, "0"c)
			End If

			strBarCodeValue = strMyNum & CalculateMod10CheckDigit(strMyNum)
			Return strBarCodeValue
		Catch ex As Exception
			mstrError = ex.Message
			Return strBarCodeValue
		End Try

	End Function
	Public Function CreateMSIBarcodeFile(pstrFilename As String, pstr8DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As String
		'Creates an MSI barcode graphic with width pintBCWidth and height pintBCHeight
		'and saves it to pstrFilename
		Try
			Dim intImageX As Integer = 0
			Dim intimageY As Integer = 0
			Dim intimageWidth As Integer = pintBCWidth
			Dim intimageHeight As Integer = pintBCHeight

			Dim bmpImg As Bitmap = New Bitmap(intimageWidth, intimageHeight)
			Dim g As Graphics = Graphics.FromImage(bmpImg)
			g.FillRectangle(New SolidBrush(Color.White), intImageX, intimageY, intimageWidth, intimageHeight)
			Dim pnBlack As Pen = New Pen(Color.Black, 1)


			If DrawMSIBarcode(g, pstr8DigitBC, pintBCWidth, pintBCHeight) = False Then
				mstrError = "Could not print the barcode on the graphic"
			End If

			'Save the created image:
			Dim strTime As String = Now.TimeOfDay.ToString
			strTime = strTime.Replace(".", "")
			strTime = strTime.Replace(":", "")
			Try
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			Catch ex As Exception
				pstrFilename = pstrFilename.Replace(".gif", strTime & ".gif")
				bmpImg.Save(pstrFilename, Imaging.ImageFormat.Gif)
			End Try

			g.Dispose()
			bmpImg.Dispose()

			Return pstrFilename
		Catch ex As Exception
			Return pstrFilename
		End Try
	End Function
	''' <summary>
	''' The pattern is start "110", twelve columns per digit, then end "1001", one pixel each: 3
	''' + 8*12 + 4 = 103 pixels. Each digit's four binary bits become "100" for 0 and "110" for
	''' 1, e.g. 5 (0101) is "100110100110".
	''' </summary>
	Public Function DrawMSIBarcode(ByRef g As System.Drawing.Graphics, pstr8DigitBC As String, pintBCWidth As Integer, pintBCHeight As Integer) As Boolean
		Dim strBCKey As String = pstr8DigitBC.Trim
		Dim strLetters As String = "0123456789"

		Dim strStartPattern As String = "110"
		Dim strEndPattern As String = "1001"
		Dim strNumberCodes() As String = "100100100100,100100100110,100100110100,100100110110,100110100100,100110100110,100110110100,100110110110,110100100100,110100100110".Split(","c)

		Dim Pen1 As Pen = New Pen(Color.Black, 1)
		Dim strNewPattern As String = ""
		Dim intCharPosition As Integer = 0


		Try
			'Check for MSI compliance
			If strBCKey.Length <> 8 Then
				Throw New Exception("MSI barcode needs to be 8-digits")
			End If

			strNewPattern = strStartPattern

			For intCharPosition = 1 To strBCKey.Length
				If InStr(1, strLetters, strBCKey.Substring(intCharPosition - 1, 1)) = 0 Then
					Throw New Exception("MSI barcode can only contain digits: 0-9")
				End If
				strNewPattern &= strNumberCodes(CInt(strBCKey.Substring(intCharPosition - 1, 1)))
			Next intCharPosition

			strNewPattern &= strEndPattern


			Dim intLeft As Integer = 0
			Dim intTop As Integer = 0
			Dim intWidth As Integer = pintBCWidth
			Dim intHeight As Integer = pintBCHeight
			Dim intRight As Integer = intLeft + intWidth
			Dim intBottom As Integer = intTop + intHeight
			Dim intX As Single = intLeft

			Try
				'Draw the Barcode
				For intCharPosition = 1 To strNewPattern.Length
					If strNewPattern.Substring(intCharPosition - 1, 1) = "1" Then
						g.DrawLine(Pen1, intX, intTop, intX, intTop + intHeight)
					End If
					intX += 1   'Next X Start
					' Past the image width only StrError is set; drawing continues and True is
					' still returned.
					If intX > intWidth Then
						mstrError = "Barcode may not fit on the label"
					End If
				Next intCharPosition
			Catch ex As Exception
				mstrError = ex.Message
			End Try

			Return True
		Catch ex As Exception
			mstrError = ex.Message
			Return False
		End Try
	End Function

	''' <summary>
	''' Luhn-style check digit. Going right to left, the rightmost digit and every second one
	''' are doubled, and a two-digit product is replaced by its digit sum. Multiplying the total
	''' by 9 and taking mod 10 gives the same digit as (10 - total mod 10) mod 10. Example
	''' "1234567": 5+6+1+4+6+2+2 = 26, 26*9 = 234, check digit 4. Any failure returns "".
	''' </summary>
	Private Function CalculateMod10CheckDigit(pstrNum As String) As String
		Dim intDig As Integer = 0
		Dim intSum As Integer = 0
		Dim blnMultiply As Boolean = True

		Try
			'Move through the digits from the right to the left,
			'doubling every other digit starting with the last one.
			For intLoop = pstrNum.Length To 1 Step -1
				intDig = CInt(Val(pstrNum.Substring(intLoop - 1, 1)))
				If blnMultiply Then
					'Multiply by 2
					intDig = intDig * 2
					If intDig > 9 Then
						intDig = ReduceDigit(intDig)
					End If
					blnMultiply = False
				Else
					blnMultiply = True
				End If
				intSum += intDig
			Next intLoop
			'Next we multiply the sum total digit counter by 9
			intSum = intSum * 9
			'We will then get the modulus of this number by 10.
			intSum = intSum Mod 10

			Dim strNum As String = intSum.ToString
			'Now return then last digit by using the substring starting from
			'the last digit in the number
			Return CInt(strNum.Substring(strNum.Length - 1, 1))
		Catch ex As Exception
			Return ""
		End Try
	End Function
	''' <summary>
	''' Sums the decimal digits of the value, e.g. 14 gives 5 and 18 gives 9, so a doubled digit
	''' (10 to 18) becomes 1 to 9. Returns 0 on failure.
	''' </summary>
	Private Function ReduceDigit(pintDigit As Integer) As Integer
		Try
			Dim strDigits As String = ""
			Dim intTemp As Integer = 0
			Dim intSum As Integer = 0
			strDigits = pintDigit.ToString
			For intLoop = 1 To strDigits.Length
				intTemp = CInt(Val(strDigits.Substring(intLoop - 1, 1)))
				intSum += intTemp
			Next intLoop
			Return intSum
		Catch ex As Exception
			Return 0
		End Try

	End Function

	''' <summary>
	''' Only a value that is 7 digits here receives a check digit. Odd positions from the left
	''' weigh 3 and even positions 1, and the digit is (10 - sum mod 10) mod 10. Example
	''' "1234567": (1+3+5+7)*3 + (2+4+6) = 60, check 0, result "12345670". An 8-digit value is
	''' passed back unchanged.
	''' </summary>
	Public Sub CalculateCheckDigitEAN8(pstrNum As String, ByRef pstr8Dnum As String)
		Dim intChkDg As Integer
		Try
			'Calculate assumes a 7 or less digit number is passed, if otherwise the number doesn't calculate
			If pstrNum.Length = 6 Then
				pstrNum = pstrNum & "0"
			ElseIf pstrNum.Length < 6 Then
				pstrNum = pstrNum.PadLeft(6, "0"c)
				pstrNum = pstrNum & "0"
			End If
			If pstrNum.Length = 7 Then
				Dim intLoop As Integer
				For intLoop = 1 To pstrNum.Length Step 2
					intChkDg = intChkDg + Val(Mid$(pstrNum, intLoop, 1)) * 3
				Next intLoop

				For intLoop = 2 To pstrNum.Length Step 2
					intChkDg = intChkDg + Val(Mid$(pstrNum, intLoop, 1))
				Next intLoop

				intChkDg = intChkDg Mod 10
				If intChkDg > 0 Then intChkDg = 10 - intChkDg
				pstrNum = pstrNum & intChkDg.ToString
			End If
			pstr8Dnum = pstrNum
		Catch ex As Exception
			pstr8Dnum = pstrNum
		End Try

	End Sub

	''' <summary>
	''' Only a value that is 12 digits after the step below receives a check digit. Other
	''' lengths come back unchanged, and so does the value on any error.
	''' </summary>
	Public Sub CalculateCheckDigitEAN13(pstrNum As String, ByRef pstr13Dnum As String)
		Dim intChkDg As Integer
		Try


			'Calculate assumes only a 12 digit number is passed
			If pstrNum.Length = 11 Then
				pstrNum = pstrNum & "0"
			End If
			If pstrNum.Length = 12 Then
				Dim intLoop As Integer
				For intLoop = 1 To pstrNum.Length Step 2
					intChkDg = intChkDg + Val(Mid$(pstrNum, intLoop, 1)) * 3
				Next intLoop

				For intLoop = 2 To pstrNum.Length Step 2
					intChkDg = intChkDg + Val(Mid$(pstrNum, intLoop, 1))
				Next intLoop

				intChkDg = intChkDg Mod 10
				If intChkDg > 0 Then intChkDg = 10 - intChkDg
				pstrNum = pstrNum & intChkDg.ToString
			End If
			pstr13Dnum = pstrNum
		Catch ex As Exception
			pstr13Dnum = pstrNum
		End Try

	End Sub

End Class
