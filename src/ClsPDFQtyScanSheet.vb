' Builds a one-page portrait PDF of quantity barcodes, using the drawing helpers and page metrics
' inherited from ClsPDFSharp. CreateNewPDF deletes any existing file, sets the layout, margins and
' header geometry, then draws the header, scan grid, instructions and footer in that order before
' saving ObjDoc. Each drawing step stores its exception message in StrError, logs it and returns
' False, and CreateNewPDF stops at the first False without saving. Font, brush and pen live on the
' shared base state, so a setting made in one step carries into the next.
#Region "Imports"

Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

#End Region

Public Class ClsPDFQtyScanSheet

    Inherits ClsPDFSharp

#Region "Subs and Functions"

    ''' <summary>
    ''' Returns True only when every drawing step succeeds and the save completes. A file already at
    ''' the path is deleted first, so an early failure leaves no file there.
    ''' </summary>
    Public Function CreateNewPDF(ByVal pstrPathFile As String, _
                                 ByVal pstrQtyPrefix As String) As Boolean

        Try

            'Delete the file if it does exist
            If System.IO.File.Exists(pstrPathFile) Then System.IO.File.Delete(pstrPathFile)

            ''******************************************************************************
            SetSinglePageLayout()                   'Only one page of barcodes
            SetPortrait()                           'Set to portrait mode
            SetMargins(25, 25, 25, 25)              'Set the page margins to 25
            SetHeaders(10, 10, 10, 50)              'Set the header to 10 from the top of the page
            If Not PrintHeader() Then Return False  'Print the page header
            If Not PrintScans(pstrQtyPrefix) Then Return False 'Print the Page Report Detail
            If Not PrintInstructions() Then Return False
            ' The footer geometry is set only here, just before PrintFooter reads DblFooterLeft
            ' and DblFooterTop.
            SetFooter(10, 10, 10, 20)
            If Not PrintFooter() Then Return False

            ObjDoc.Save(pstrPathFile)

            Return True

        Catch ex As Exception

            StrError = ex.Message
            AddToLog(StrError)
            Return False

        End Try

    End Function

    Private Function PrintHeader() As Boolean

        Try

            Dim dblX As Double = DblHeaderLeft
            Dim dblY As Double = DblHeaderTop

            SetFont("Arial", 16, True)
            SetBrush("Black")

            DrawText(gstrAppName, "L", dblX, dblY, 200, DblLineH)
            dblY += DblLineH

            SetFont("Arial", 10, True)
            SetBrush("Red")
            DrawText("Quantity Scan Codes", "L", dblX, dblY, 200, DblLineH)
            dblY += DblLineH

            ' PrintScans sets no font or brush of its own, so its labels are drawn in the Arial 10
            ' bold black left here.
            SetBrush("Black")
            SetPen("Black")
            DrawLine(dblX, dblY, DblHeaderWidth, dblY)

            Return True

        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try

    End Function

    Private Function PrintScans(Optional ByVal pstrPrefix As String = "") As Boolean

        Try

            Dim intNumCols As Short = 3
            ' The usable width is split into three equal columns for the ones, tens and hundreds.
            ' For example, a DblPageWidthAdj of 562 with a 25 margin gives (562 - 25) / 3 = 179
            ' per column.
            Dim dblColWidthAdj As Double = (DblPageWidthAdj - DblMarginLeft) / intNumCols

            Dim dblBCWidth As Double = 100
            Dim dblTEWidth As Double = 20
            Dim dblTEHeight As Double = 20

            Dim dblX As Double = DblMarginLeft
            Dim dblY As Double = DblHeaderBottomStop
            Dim dblX1 As Double = dblColWidthAdj
            Dim dblX2 As Double = dblColWidthAdj * 2

            ' In the left column, each row holds a 100-wide barcode with its text to the right,
            ' offset by 100 + DblLineH. Each row sits 20 + DblLineH below the previous one.
            For intVal As Integer = 1 To 9
                dblX = DblMarginLeft
                DrawBarcode(pstrPrefix & intVal.ToString, dblX, dblY, dblBCWidth, dblTEHeight)
                dblX += dblBCWidth + DblLineH
                DrawText(pstrPrefix & intVal.ToString, "L", dblX, dblY, dblTEWidth, dblTEHeight)
                dblY += dblTEHeight + DblLineH
            Next

            dblX = DblMarginLeft
            dblY = DblHeaderBottomStop
            ' dblY is reset to the header bottom so that row k holds k, k*10 and k*100 side by
            ' side. With prefix "Q", the middle column encodes "Q10" through "Q90" starting at x =
            ' dblColWidthAdj.
            For intVal As Integer = 10 To 90 Step 10
                dblX1 = dblColWidthAdj
                DrawBarcode(pstrPrefix & intVal.ToString, dblX1, dblY, dblBCWidth, dblTEHeight)
                dblX1 += dblBCWidth + DblLineH
                DrawText(pstrPrefix & intVal.ToString, "L", dblX1, dblY, dblTEWidth, dblTEHeight)
                dblY += dblTEHeight + DblLineH
            Next

            dblX = DblMarginLeft
            dblY = DblHeaderBottomStop
            ' The hundreds column starts at twice the column width and encodes values such as
            ' "Q100" to "Q900".
            For intVal As Integer = 100 To 900 Step 100
                dblX2 = dblColWidthAdj * 2
                DrawBarcode(pstrPrefix & intVal.ToString, dblX2, dblY, dblBCWidth, dblTEHeight)
                dblX2 += dblBCWidth + DblLineH
                DrawText(pstrPrefix & intVal.ToString, "L", dblX2, dblY, dblTEWidth, dblTEHeight)
                dblY += dblTEHeight + DblLineH
            Next

            dblX = DblMarginLeft
            ' dblY is still below the ninth row of the hundreds loop, so adding one more row
            ' height leaves a blank gap before the unit codes.
            dblY += dblTEHeight + DblLineH
            ' Unit barcodes encode only the digit, without the prefix, and are labelled "Unit n".
            ' A disabled unit is skipped before dblY advances, so the enabled units stack with no
            ' empty rows between them.
            For intVal As Integer = 1 To 4
                Select Case intVal
                    Case 1 : If Not objSettings.blnAllowUnit1 Then Continue For
                    Case 2 : If Not objSettings.blnAllowUnit2 Then Continue For
                    Case 3 : If Not objSettings.blnAllowUnit3 Then Continue For
                    Case 4 : If Not objSettings.blnAllowUnit4 Then Continue For
                End Select
                dblX = DblMarginLeft
                DrawBarcode(intVal.ToString, dblX, dblY, dblBCWidth, dblTEHeight)
                dblX += dblBCWidth + DblLineH
                DrawText("Unit " & intVal.ToString, "L", dblX, dblY, dblTEWidth, dblTEHeight)
                dblY += dblTEHeight + DblLineH
            Next

            Return True

        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try

    End Function

    Private Function PrintInstructions() As Boolean

        Try

            Dim strText As String = "NOTE:  Scan ITEM and then Quantity. "
            strText &= "If ordering the non-standard unit, scan the ITEM, UNIT then the Quantity. "
            strText &= "If more than one quantity is scanned it will be added to the previously scanned quantity. " & vbCrLf
            strText &= vbCrLf
            strText &= "Example:" & vbCrLf
            strText &= vbTab & "Scan item number:  00141307 " & vbCrLf
            strText &= vbTab & "Scan quantity:           20 " & vbCrLf
            strText &= vbTab & "Scan quantity:            4 " & vbCrLf
            strText &= vbTab & "The above scan will order 24 units of the item. " & vbCrLf
            strText &= vbCrLf

            Dim dblX As Double = DblMarginLeft
            ' The instruction block sits at a fixed 200 below the page middle in a 400 by 400 box.
            ' Its position is independent of where the scan rows end.
            Dim dblY As Double = DblPageMiddleY + 200
            DrawTextInRectangle(strText, "L", dblX, dblY, 400, 400)

            dblY += DblLineH
            dblY += DblLineH + DblLineH

            Return True

        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try

    End Function

    Private Function PrintFooter() As Boolean

        Try

            Dim dblX As Double = DblFooterLeft
            Dim dblY As Double = DblFooterTop

            SetFont("Arial", 16, True)
            SetBrush("Gray")
            ' Today's date goes through CStr, so its format follows the current culture's short
            ' date pattern.
            DrawText(CStr(Today()), "L", dblX, dblY, 200, DblLineH)

            Return True

        Catch ex As Exception
            StrError = ex.Message
            AddToLog(StrError)
            Return False
        End Try

    End Function

#End Region

End Class
