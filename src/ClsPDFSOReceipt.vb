''' <summary>
''' Builds a sales-order receipt PDF from the rows of a DataGridView in one of four page widths:
''' letter, 4, 3 or 2 inches, each 11 high. Each public Create method deletes any file at the target
''' path, sets page size, layout, orientation, margins and header box on the inherited document,
''' then calls PrintHeader and the matching LoadDataFromUI body writer, and saves ObjDoc.
''' PrintHeader reads the distributor name and the selected order and customer from modDEPGlobals,
''' and the body writers call it again on every page they add. A failure in any step is caught,
''' stored in StrError and logged, and the method returns False instead of throwing.
''' </summary>
Public Class ClsPDFSOReceipt
    Inherits ClsPDFSharp

#Region "Create"

    ''' <summary>
    ''' print to Letter size PDF
    ''' </summary>
    Public Function CreateLetterPDF(ByVal pstrPathFile As String, ByVal pdg As DataGridView) As Boolean
        ' Returns False when the file delete, the page setup or Save throws, or when PrintHeader or
        ' LoadDataFromUI8 reports a failure; nothing is saved then.
        Dim blnTemp As Boolean

        Try
            ' Deleting first means that after a failed build the path holds no file, not the
            ' previous receipt; a delete that throws ends the method with False.
            If (System.IO.File.Exists(pstrPathFile)) Then
                System.IO.File.Delete(pstrPathFile)
            End If

            ' Page and header setup run before any drawing, since PrintHeader and the body writer
            ' place their text from the inherited Dbl position fields.
            Me.SetPageSize(8.5, 11)
            Me.SetSinglePageLayout()
            Me.SetPortrait()
            Me.SetMargins(25, 25, 25, 25)
            Me.SetHeaders(10, 10, 10, 60)

            ' PrintHeader and the body writer log their own failure and return False; rethrowing
            ' their StrError sends it through this Catch, so the message is logged a second time
            ' and Save is skipped.
            If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
            If Not Me.LoadDataFromUI8(pdg) Then Throw New Exception(Me.StrError)
            ' The footer is set only after the body is drawn; the 3 and 2 inch builds never call
            ' SetFooter.
            Me.SetFooter(10, 10, 10, 20)

            ObjDoc.Save(pstrPathFile)

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' print to 4inch receipt sz PDF
    ''' </summary>
    Public Function Create4InchPDF(ByVal pstrPathFile As String, ByVal pdg As DataGridView) As Boolean
        ' Follows the same sequence as the letter build, with a 4 inch page, narrower side margins
        ' and a smaller header offset, and returns False in the same failure cases.
        Dim blnTemp As Boolean

        Try
            If (System.IO.File.Exists(pstrPathFile)) Then
                System.IO.File.Delete(pstrPathFile)
            End If

            Me.SetPageSize(4, 11)
            Me.SetSinglePageLayout()
            Me.SetPortrait()
            Me.SetMargins(15, 15, 25, 25)
            Me.SetHeaders(5, 5, 5, 50)

            If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
            ' LoadDataFromUI4 differs from the letter writer only in how it places the rule above
            ' the total.
            If Not Me.LoadDataFromUI4(pdg) Then Throw New Exception(Me.StrError)
            Me.SetFooter(10, 10, 10, 20)

            ' As on letter, the file is written only after both header and body succeed.
            ObjDoc.Save(pstrPathFile)

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' print to 3inch receipt sz PDF
    ''' </summary>
    Public Function Create3InchPDF(ByVal pstrPathFile As String, ByVal pdg As DataGridView) As Boolean
        ' Unlike the wider builds, side margins are 1, a margin border is drawn before the header,
        ' and no footer is set; it returns False in the same failure cases.
        Dim blnTemp As Boolean

        Try
            If (System.IO.File.Exists(pstrPathFile)) Then
                System.IO.File.Delete(pstrPathFile)
            End If

            Me.SetPageSize(3, 11)
            Me.SetSinglePageLayout()
            Me.SetPortrait()
            Me.SetMargins(1, 1, 25, 25)
            ' The border is drawn after SetMargins and before any text.
            Me.DrawMarginBorder()
            Me.SetHeaders(5, 5, 5, 50)

            If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
            ' LoadDataFromUI3 tests for page overflow without the row height and runs no page
            ' check before the total.
            If Not Me.LoadDataFromUI3(pdg) Then Throw New Exception(Me.StrError)

            ObjDoc.Save(pstrPathFile)

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' print to 2inch receipt sz PDF
    ''' </summary>
    Public Function Create2InchPDF(ByVal pstrPathFile As String, ByVal pdg As DataGridView) As Boolean
        ' Same sequence as the 3 inch build on a 2 inch page, using LoadDataFromUI2, which prints
        ' only the description, quantity, price and extended amount.
        Dim blnTemp As Boolean

        Try
            If (System.IO.File.Exists(pstrPathFile)) Then
                System.IO.File.Delete(pstrPathFile)
            End If

            Me.SetPageSize(2, 11)
            Me.SetSinglePageLayout()
            Me.SetPortrait()
            Me.SetMargins(1, 1, 25, 25)
            Me.DrawMarginBorder()
            Me.SetHeaders(5, 5, 5, 50)

            If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
            If Not Me.LoadDataFromUI2(pdg) Then Throw New Exception(Me.StrError)

            ObjDoc.Save(pstrPathFile)

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' print PDF Header
    ''' </summary>
    Private Function PrintHeader() As Boolean
        ' Draws the header block downward from DblHeaderLeft and DblHeaderTop, one DblLineH per
        ' row: name, order line, rule, customer, salesrep. It is called once at the start and
        ' again after every NewPage in the body writers, and it always starts at DblHeaderTop, so
        ' every page repeats the same block. Any throw, such as a Nothing selected order or
        ' customer, returns False with StrError set.
        Dim blnTemp As Boolean
        Dim intL As Single
        Dim intT As Single
        Dim intW As Single

        Try
            intL = DblHeaderLeft
            intT = DblHeaderTop
            intW = DblHeaderWidth

            SetFont("Arial", 10, True)
            SetBrush("Black")
            ' A distributor name still equal to the placeholder text prints the generic title
            ' Receipt instead.
            If (modDEPGlobals.gstrDistributorName = "Distributor Name") Then
                ' The title box is a fixed 100 wide, not the header width.
                DrawText("Receipt", "L", intL, intT, 100, DblLineH)
            Else
                DrawText(modDEPGlobals.gstrDistributorName, "L", intL, intT, 100, DblLineH)
            End If
            intT = intT + DblLineH

            SetFont("Arial", 8, True)
            SetBrush("Red")
            ' Header widths under 200 get shorter labels so the text fits narrow receipts; at 200
            ' or more the word Internal and a Customer: prefix are added.
            If (intW < 200) Then
                ' Now is read on each call, so on a receipt that spans pages each header shows its
                ' own draw time. The row height comes from the shared settings PDF font, not from
                ' the font just set here.
                DrawText("Order #: " & modDEPGlobals.objSettings.objSelOrder.IntOrderID & " on " & Now.ToString, "L", intL, intT, intW, modDEPGlobals.objSettings.objPDF.ObjFont.Height)
            Else
                DrawText("Internal Order #: " & modDEPGlobals.objSettings.objSelOrder.IntOrderID & " on " & Now.ToString, "L", intL, intT, intW, modDEPGlobals.objSettings.objPDF.ObjFont.Height)
            End If

            intT = intT + DblLineH
            DrawLine(intL, intT, intW, intT)

            ' The brush returns to black after the red order line, and the customer and salesrep
            ' lines use it.
            SetBrush("Black")
            intT = intT + DblLineH
            If (intW < 200) Then
                DrawText(modDEPGlobals.objSettings.objSelOrder.ObjCustomer.strCustomer + " ", "L", intL, intT, intW, modDEPGlobals.objSettings.objPDF.ObjFont.Height)
            Else
                DrawText("Customer: " & modDEPGlobals.objSettings.objSelOrder.ObjCustomer.strCustomer + " ", "L", intL, intT, intW, modDEPGlobals.objSettings.objPDF.ObjFont.Height)
            End If
            intT = intT + DblLineH
            DrawText("Salesrep: " & modDEPGlobals.objSettings.objSelOrder.ObjCustomer.strSlsrep + " ", "L", intL, intT, intW, modDEPGlobals.objSettings.objPDF.ObjFont.Height)
            ' intT is advanced past the salesrep line but not returned; the body writers start
            ' from DblHeaderBottomStop instead.
            intT = intT + DblLineH

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' load PDF body with content from UI
    ''' </summary>
    Private Function LoadDataFromUI8(ByVal pdgLines As DataGridView) As Boolean
        ' Writes one two-line entry per grid row: the description first, then code, quantity and
        ' unit price on the left with the extended amount right-aligned. After the rows come a
        ' rule, the summed total and, if any row lacked an extended amount, a footnote. Each cell
        ' is read in its own Try so that a bad value falls back to a default instead of failing
        ' the receipt; only failures in page handling or drawing return False.
        Dim blnTemp As Boolean

        Try
            Dim intPage As Integer = 1
            Dim intL As Single = DblMarginLeft
            ' The body starts 10 below DblHeaderBottomStop on the first page; after a page break
            ' it restarts at DblHeaderBottomStop itself, without the 10.
            Dim intT As Single = DblHeaderBottomStop
            Dim intR As Single = DblPageWidthAdj
            Dim intB As Single
            Dim intW As Single
            Dim blnHasZero As Boolean = False
            Dim intWD As Integer = 35
            ' These preset column titles are overwritten by every row before anything is drawn.
            Dim strWD As String = FormatFixedLenString("Description", intWD)
            Dim intWI As Integer = 6
            Dim strWI As String = FormatFixedLenString("Item", intWI)
            Dim intWU As Integer = 20
            Dim strWU As String = FormatFixedLenString("UPC", intWU)
            Dim intWUt As Integer = 6
            Dim strWUt As String = FormatFixedLenString("Unit", intWUt)
            Dim intWQ As Integer = 6
            Dim strWQ As String = FormatFixedLenString("Qty", intWQ)
            Dim intWP As Integer = 6
            Dim strWP As String = FormatFixedLenString("Price", intWP)
            Dim intWE As Integer = 10
            Dim strWE As String = FormatFixedLenString("XPrice", intWE)
            Dim intRT As Integer = DblMarginLeft
            Dim intRR As Integer = intR
            Dim intTL As Integer = 20
            Dim intTW As Integer = 25
            Dim intEL As Integer = 170
            Dim intEW As Integer = 30
            Dim strWU2 As String = ""

            ' intEL puts the extended box flush with the right edge. Example: with DblPageWidthAdj
            ' at 200 and intEW 30, the box spans 170 to 200, matching the preset 170.
            intEL = intR - intEW
            intL = DblMarginLeft
            intT = intT + 10

            Dim sngTotal As Single = 0

            'line items
            For Each row As DataGridViewRow In pdgLines.Rows
                ' Checked before drawing against the row's full 18, so a row that would run past
                ' DblFooterStarts starts a new page.
                If (intT + 18 > DblFooterStarts) Then
                    intPage = intPage + 1
                    ' NewPage followed by PrintHeader repeats the header on the new page; a header
                    ' failure aborts the body with its StrError.
                    Me.NewPage()
                    If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
                    ' Restarts at DblHeaderBottomStop, without the 10 added on the first page.
                    intT = DblHeaderBottomStop
                End If

                'description may not be text
                Try
                    ' The raw cell Value goes to FormatFixedLenString; any exception from a
                    ' missing column or an unusable value is replaced by a placeholder
                    ' description.
                    strWD = FormatFixedLenString(row.Cells("ItemDesc").Value, intWD)
                Catch ex As Exception
                    strWD = FormatFixedLenString("Problem with item description", intWD)
                End Try

                'upc may not be text
                Try
                    ' A Nothing UPC throws on ToString and falls back to the Item cell. A missing
                    ' or empty Item leaves the code blank.
                    strWU2 = row.Cells("UPC").Value.ToString
                    strWU = FormatFixedLenString(strWU2, intWU)
                Catch ex As Exception
                    Try
                        ' Item is tried only after the UPC lookup throws, for example when the
                        ' cell value is Nothing or the column does not exist.
                        strWU2 = row.Cells("Item").Value.ToString
                        strWU = FormatFixedLenString(strWU2, intWU)
                    Catch ex2 As Exception
                        strWU2 = ""
                        ' Space fills the code with a blank of the same intWU width, so the
                        ' quantity and price that follow keep their place in the joined string.
                        strWU = Space(intWU)
                    End Try
                End Try

                'unit may not be text
                Try
                    strWUt = FormatFixedLenString(row.Cells("Unit").Value, intWU)
                Catch ex As Exception
                    strWUt = FormatFixedLenString("ECH", intWU)
                End Try

                'qty may not be the right format
                Try
                    strWQ = FormatFixedLenString(row.Cells("Qty").Value, intWQ)
                Catch ex As Exception
                    ' A quantity that cannot be formatted prints as 000; it does not change the
                    ' total, which comes only from the extended amount.
                    strWQ = FormatFixedLenString("000", intWQ)
                End Try

                'price may not be a number
                Try
                    ' Price is used when Val gives a nonzero number; otherwise Override is used,
                    ' and if both are zero or non-numeric the price prints 0.00. Example: Price
                    ' blank and Override 4.5 puts the Override value in the price column,
                    ' formatted with 2 as the decimal argument.
                    If (Val(row.Cells("Price").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Price").Value, intWP, 2)
                    ElseIf (Val(row.Cells("Override").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Override").Value, intWP, 2)
                    Else
                        strWP = FormatFixedLenString("0.00", intWP)
                    End If
                Catch ex As Exception
                    strWP = FormatFixedLenString("0.00", intWP)
                End Try

                'extended may not be a number
                'mark line item extended==0 - not priced at branch and remains as zero
                Try
                    ' A nonzero extended amount prints with 2 as the decimal argument; zero, blank
                    ' or text prints * 0.00 and sets blnHasZero, which later adds the footnote.
                    If (Val(row.Cells("Extended").Value) <> 0) Then
                        strWE = FormatFixedLenString(row.Cells("Extended").Value, intWE, 2)
                    Else
                        strWE = FormatFixedLenString("* 0.00", intWE)
                        blnHasZero = True
                    End If
                Catch ex As Exception
                    strWE = FormatFixedLenString("* 0.00", intWE)
                    blnHasZero = True
                End Try

                ' The total is summed from the formatted text, not from the cell. Val stops at the
                ' leading asterisk, so a * 0.00 entry adds 0.
                sngTotal = sngTotal + Val(strWE)

                'write the line
                DrawText(strWD, "L", intRT, intT, intRR, DblLineH)
                intL = intRT
                ' The second line sits 8 below the description, and the next row starts 10 below
                ' that.
                intT = intT + 8

                Dim strW As String = ""
                ' Code, quantity and price are joined into one left-aligned string, so they line
                ' up only as far as the fixed-width pieces do. Its box stops intEW short of intRR
                ' to leave room for the extended box.
                strW = strWU & " " & strWQ & " @" & strWP
                DrawText(strW, "L", intL, intT, intRR - intEW, DblLineH)
                ' Right alignment in the intEL to intEL plus intEW box puts the right ends of the
                ' amounts in one column above the total.
                DrawText(strWE, "R", intEL, intT, intEW, DblLineH)

                intL = DblMarginLeft
                intT = intT + 10
            Next
            ' The rule, total and footnote use 30 more; they move to a new page if that would
            ' pass DblFooterStarts.
            If (intT + 30 > DblFooterStarts) Then
                intPage = intPage + 1
                Me.NewPage()
                If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
                intT = DblHeaderBottomStop
            End If
            ' The rule goes 10 below the last row, and Total and the sum are drawn at the same y
            ' as the rule.
            intT = intT + 10
            DrawLine(intRT, intT, intR, intT) 'line above total

            'post total
            DrawText("Total", "L", intTL, intT, intTW, DblLineH)
            ' The total is passed as the raw Single, without the 2-decimal argument that the row
            ' amounts get.
            DrawText(sngTotal, "R", intEL, intT, intEW, DblLineH)

            intT = intT + 10
            If (blnHasZero) Then
                ' Under 200 wide the short footnote is used so that it fits the narrow receipt.
                If (intR < 200) Then
                    DrawText("* Item priced at warehouse.", "L", intRT, intT, intR, DblLineH)
                Else
                    DrawText("* Item price could not be determined and will be set at warehouse.", "L", intRT, intT, intR, DblLineH)
                End If
            End If

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' load PDF body with content from UI
    ''' </summary>
    Private Function LoadDataFromUI4(ByVal pdgLines As DataGridView) As Boolean
        ' Uses the same row layout, fallbacks and total as LoadDataFromUI8. The only difference is
        ' the rule above the total, which goes with intPage to SetLine on the shared settings
        ' object instead of being drawn with DrawLine.
        Dim blnTemp As Boolean

        Try
            Dim intPage As Integer = 1
            Dim intL As Single = DblMarginLeft
            Dim intT As Single = DblHeaderBottomStop
            Dim intR As Single = DblPageWidthAdj
            Dim intB As Single
            Dim intW As Single
            Dim blnHasZero As Boolean = False
            Dim intWD As Integer = 35
            Dim strWD As String = FormatFixedLenString("Description", intWD)
            Dim intWI As Integer = 6
            Dim strWI As String = FormatFixedLenString("Item", intWI)
            Dim intWU As Integer = 20
            Dim strWU As String = FormatFixedLenString("UPC", intWU)
            Dim intWUt As Integer = 6
            Dim strWUt As String = FormatFixedLenString("Unit", intWUt)
            Dim intWQ As Integer = 6
            Dim strWQ As String = FormatFixedLenString("Qty", intWQ)
            Dim intWP As Integer = 6
            Dim strWP As String = FormatFixedLenString("Price", intWP)
            Dim intWE As Integer = 10
            Dim strWE As String = FormatFixedLenString("XPrice", intWE)
            Dim intRT As Integer = DblMarginLeft
            Dim intRR As Integer = intR
            Dim intTL As Integer = 20
            Dim intTW As Integer = 25
            Dim intEL As Integer = 170
            Dim intEW As Integer = 30
            Dim strWU2 As String = ""

            intEL = intR - intEW
            intL = DblMarginLeft
            intT = intT + 10

            Dim sngTotal As Single = 0

            'line items
            For Each row As DataGridViewRow In pdgLines.Rows
                ' Page break is checked before drawing against the row's full 18, same as on letter.
                If (intT + 18 > DblFooterStarts) Then
                    ' intPage is the page count later passed to SetLine.
                    intPage = intPage + 1
                    Me.NewPage()
                    If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
                    intT = DblHeaderBottomStop
                End If

                'description may not be text
                Try
                    strWD = FormatFixedLenString(row.Cells("ItemDesc").Value, intWD)
                Catch ex As Exception
                    strWD = FormatFixedLenString("Problem with item description", intWD)
                End Try

                'upc may not be text
                Try
                    ' Nothing UPC falls back to Item. A missing Item leaves the code blank.
                    strWU2 = row.Cells("UPC").Value.ToString
                    strWU = FormatFixedLenString(strWU2, intWU)
                Catch ex As Exception
                    Try
                        strWU2 = row.Cells("Item").Value.ToString
                        strWU = FormatFixedLenString(strWU2, intWU)
                    Catch ex2 As Exception
                        strWU2 = ""
                        strWU = Space(intWU)
                    End Try
                End Try

                'unit may not be text
                Try
                    strWUt = FormatFixedLenString(row.Cells("Unit").Value, intWU)
                Catch ex As Exception
                    strWUt = FormatFixedLenString("ECH", intWU)
                End Try

                'qty may not be the right format
                Try
                    strWQ = FormatFixedLenString(row.Cells("Qty").Value, intWQ)
                Catch ex As Exception
                    strWQ = FormatFixedLenString("000", intWQ)
                End Try

                'price may not be a number
                Try
                    If (Val(row.Cells("Price").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Price").Value, intWP, 2)
                    ElseIf (Val(row.Cells("Override").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Override").Value, intWP, 2)
                    Else
                        strWP = FormatFixedLenString("0.00", intWP)
                    End If
                Catch ex As Exception
                    strWP = FormatFixedLenString("0.00", intWP)
                End Try

                'extended may not be a number
                'mark line item extended==0 - not priced at branch and remains as zero
                Try
                    If (Val(row.Cells("Extended").Value) <> 0) Then
                        strWE = FormatFixedLenString(row.Cells("Extended").Value, intWE, 2)
                    Else
                        strWE = FormatFixedLenString("* 0.00", intWE)
                        blnHasZero = True
                    End If
                Catch ex As Exception
                    strWE = FormatFixedLenString("* 0.00", intWE)
                    blnHasZero = True
                End Try

                ' As on letter, Val of * 0.00 is 0, so unpriced rows add nothing to the total.
                sngTotal = sngTotal + Val(strWE)

                'write the line
                DrawText(strWD, "L", intRT, intT, intRR, DblLineH)
                intL = intRT
                intT = intT + 8

                Dim strW As String = ""
                strW = strWU & " " & strWQ & " @" & strWP
                DrawText(strW, "L", intL, intT, intRR - intEW, DblLineH)
                DrawText(strWE, "R", intEL, intT, intEW, DblLineH)

                intL = DblMarginLeft
                intT = intT + 10
            Next
            ' The rule, total and footnote move to a new page if they would pass DblFooterStarts.
            If (intT + 30 > DblFooterStarts) Then
                intPage = intPage + 1
                Me.NewPage()
                If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
                intT = DblHeaderBottomStop
            End If
            intT = intT + 10
            ' The rule is handed to modDEPGlobals.objSettings with the current page number instead
            ' of going through DrawLine.
            modDEPGlobals.objSettings.SetLine(intPage, intRT, intT, intR, intT) 'line above total

            'post total
            DrawText("Total", "L", intTL, intT, intTW, DblLineH)
            DrawText(sngTotal, "R", intEL, intT, intEW, DblLineH)

            intT = intT + 10
            If (blnHasZero) Then
                If (intR < 200) Then
                    DrawText("* Item priced at warehouse.", "L", intRT, intT, intR, DblLineH)
                Else
                    DrawText("* Item price could not be determined and will be set at warehouse.", "L", intRT, intT, intR, DblLineH)
                End If
            End If

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' load PDF body with content from UI
    ''' </summary>
    Private Function LoadDataFromUI3(ByVal pdgLines As DataGridView) As Boolean
        ' Uses the same row fields and fallbacks as the letter writer, with two layout
        ' differences. The page break test compares only the current top with DblFooterStarts, and
        ' no break check runs before the rule and total, so they are drawn wherever the last row
        ' ended. intEL keeps its preset 170 and is not derived from the page width.
        Dim blnTemp As Boolean

        Try
            Dim intPage As Integer = 1
            Dim intL As Single = DblMarginLeft
            Dim intT As Single = DblHeaderBottomStop
            Dim intR As Single = DblPageWidthAdj
            Dim intB As Single
            Dim intW As Single
            Dim blnHasZero As Boolean = False
            Dim intWD As Integer = 35
            Dim strWD As String = FormatFixedLenString("Description", intWD)
            Dim intWI As Integer = 6
            Dim strWI As String = FormatFixedLenString("Item", intWI)
            Dim intWU As Integer = 20
            Dim strWU As String = FormatFixedLenString("UPC", intWU)
            Dim intWUt As Integer = 6
            Dim strWUt As String = FormatFixedLenString("Unit", intWUt)
            Dim intWQ As Integer = 6
            Dim strWQ As String = FormatFixedLenString("Qty", intWQ)
            Dim intWP As Integer = 6
            Dim strWP As String = FormatFixedLenString("Price", intWP)
            Dim intWE As Integer = 10
            Dim strWE As String = FormatFixedLenString("XPrice", intWE)
            Dim intRT As Integer = DblMarginLeft
            Dim intRR As Integer = intR
            Dim intTL As Integer = 20
            Dim intTW As Integer = 25
            Dim intEL As Integer = 170
            Dim intEW As Integer = 30
            Dim strWU2 As String = ""

            intL = DblMarginLeft
            intT = intT + 10

            Dim sngTotal As Single = 0

            'line items
            For Each row As DataGridViewRow In pdgLines.Rows
                ' A row moves to a new page only once its top is already past DblFooterStarts; the
                ' row's height is not added.
                If (intT > DblFooterStarts) Then
                    intPage = intPage + 1
                    Me.NewPage()
                    If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
                    intT = DblHeaderBottomStop
                End If

                'description may not be text
                Try
                    strWD = FormatFixedLenString(row.Cells("ItemDesc").Value, intWD)
                Catch ex As Exception
                    strWD = FormatFixedLenString("Problem with item description", intWD)
                End Try

                'upc may not be text
                Try
                    ' Nothing UPC falls back to Item. A missing Item leaves the code blank.
                    strWU2 = row.Cells("UPC").Value.ToString
                    strWU = FormatFixedLenString(strWU2, intWU)
                Catch ex As Exception
                    Try
                        strWU2 = row.Cells("Item").Value.ToString
                        strWU = FormatFixedLenString(strWU2, intWU)
                    Catch ex2 As Exception
                        strWU2 = ""
                        strWU = Space(intWU)
                    End Try
                End Try

                'unit may not be text
                Try
                    strWUt = FormatFixedLenString(row.Cells("Unit").Value, intWU)
                Catch ex As Exception
                    strWUt = FormatFixedLenString("ECH", intWU)
                End Try

                'qty may not be the right format
                Try
                    strWQ = FormatFixedLenString(row.Cells("Qty").Value, intWQ)
                Catch ex As Exception
                    strWQ = FormatFixedLenString("000", intWQ)
                End Try

                'price may not be a number
                Try
                    If (Val(row.Cells("Price").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Price").Value, intWP, 2)
                    ElseIf (Val(row.Cells("Override").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Override").Value, intWP, 2)
                    Else
                        strWP = FormatFixedLenString("0.00", intWP)
                    End If
                Catch ex As Exception
                    strWP = FormatFixedLenString("0.00", intWP)
                End Try

                'extended may not be a number
                'mark line item extended==0 - not priced at branch and remains as zero
                Try
                    If (Val(row.Cells("Extended").Value) <> 0) Then
                        strWE = FormatFixedLenString(row.Cells("Extended").Value, intWE, 2)
                    Else
                        strWE = FormatFixedLenString("* 0.00", intWE)
                        blnHasZero = True
                    End If
                Catch ex As Exception
                    strWE = FormatFixedLenString("* 0.00", intWE)
                    blnHasZero = True
                End Try

                sngTotal = sngTotal + Val(strWE)

                'write the line
                DrawText(strWD, "L", intRT, intT, intRR, DblLineH)
                intL = intRT
                ' 8 here plus 10 below makes each row 18 down the page.
                intT = intT + 8

                Dim strW As String = ""
                strW = strWU & " " & strWQ & " @" & strWP
                DrawText(strW, "L", intL, intT, intRR - intEW, DblLineH)
                ' Extended is right-aligned in the same 170 box as the total below, so the figures
                ' line up.
                DrawText(strWE, "R", intEL, intT, intEW, DblLineH)

                intL = DblMarginLeft
                intT = intT + 10
            Next
            intT = intT + 10
            ' As on letter, the rule is drawn directly with DrawLine.
            DrawLine(intRT, intT, intR, intT) 'line above total

            'post total
            DrawText("Total", "L", intTL, intT, intTW, DblLineH)
            DrawText(sngTotal, "R", intEL, intT, intEW, DblLineH)

            intT = intT + 10
            If (blnHasZero) Then
                If (intR < 200) Then
                    DrawText("* Item priced at warehouse.", "L", intRT, intT, intR, DblLineH)
                Else
                    DrawText("* Item price could not be determined and will be set at warehouse.", "L", intRT, intT, intR, DblLineH)
                End If
            End If

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

    ''' <summary>
    ''' load PDF body with content from UI
    ''' </summary>
    Private Function LoadDataFromUI2(ByVal pdgLines As DataGridView) As Boolean
        ' The narrowest layout: each row is a description line followed by a line with quantity,
        ' price and extended amount in three separate boxes at fixed x positions, not one joined
        ' string. Fallbacks, the zero-extended marking and the total work as in the other writers.
        ' Page breaks test only the current top, and the rule goes to SetLine on the shared
        ' settings object with the page number.
        Dim blnTemp As Boolean

        Try
            Dim intPage As Integer = 1
            Dim intL As Single = DblMarginLeft
            Dim intT As Single = DblHeaderBottomStop
            Dim intR As Single = DblPageWidthAdj
            Dim blnHasZero As Boolean = False
            ' This layout drops the UPC and unit.
            Dim intWD As Integer = 35
            Dim strWD As String = FormatFixedLenString("Description", intWD)
            Dim intWQ As Integer = 6
            Dim strWQ As String = FormatFixedLenString("Qty", intWQ)
            Dim intWP As Integer = 6
            Dim strWP As String = FormatFixedLenString("Price", intWP)
            Dim intWE As Integer = 10
            Dim strWE As String = FormatFixedLenString("XPrice", intWE)
            Dim intRT As Integer = DblMarginLeft
            Dim intRR As Integer = intR
            Dim intTL As Integer = 20
            Dim intTW As Integer = 25
            ' Fixed columns: quantity box at intTL 20 with width intTW plus 3, which is 28; price
            ' at 50, 25 wide; extended right-aligned from intDL 100 to 130.
            Dim intEL As Integer = 50
            Dim intEW As Integer = 25
            Dim intDL As Integer = 100
            Dim intEX As Integer = 30

            intL = DblMarginLeft
            intT = intT + 10

            Dim sngTotal As Single = 0

            'line items
            For Each row As DataGridViewRow In pdgLines.Rows
                If (intT > DblFooterStarts) Then
                    intPage = intPage + 1
                    Me.NewPage()
                    If Not Me.PrintHeader() Then Throw New Exception(Me.StrError)
                    intT = DblHeaderBottomStop
                End If

                'description may not be text
                Try
                    strWD = FormatFixedLenString(row.Cells("ItemDesc").Value, intWD)
                Catch ex As Exception
                    strWD = FormatFixedLenString("Problem with item description", intWD)
                End Try

                'qty may not be the right format
                Try
                    strWQ = FormatFixedLenString(row.Cells("Qty").Value, intWQ)
                Catch ex As Exception
                    strWQ = FormatFixedLenString("000", intWQ)
                End Try

                'price may not be a number
                Try
                    If (Val(row.Cells("Price").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Price").Value, intWP, 2)
                    ElseIf (Val(row.Cells("Override").Value) <> 0) Then
                        strWP = FormatFixedLenString(row.Cells("Override").Value, intWP, 2)
                    Else
                        strWP = FormatFixedLenString("0.00", intWP)
                    End If
                Catch ex As Exception
                    strWP = FormatFixedLenString("0.00", intWP)
                End Try

                'extended may not be a number
                'mark line item extended==0 - not priced at branch and remains as zero
                Try
                    If (Val(row.Cells("Extended").Value) <> 0) Then
                        strWE = FormatFixedLenString(row.Cells("Extended").Value, intWE, 2)
                    Else
                        strWE = FormatFixedLenString("* 0.00", intWE)
                        blnHasZero = True
                    End If
                Catch ex As Exception
                    strWE = FormatFixedLenString("* 0.00", intWE)
                    blnHasZero = True
                End Try

                sngTotal = sngTotal + Val(strWE)

                'write the line
                DrawText(strWD, "L", intRT, intT, intRR, DblLineH)
                ' The second line is only 6 below the description here, so each row takes 16.
                intT = intT + 6
                ' The @ is appended to the quantity inside its 28 wide box, because the price sits
                ' in its own box at 50.
                DrawText(strWQ & " @", "L", intTL, intT, intTW + 3, DblLineH)
                DrawText(strWP, "L", intEL, intT, intEW, DblLineH)
                ' On this layout intDL and intEX, not intEL and intEW, hold the extended box.
                DrawText(strWE, "R", intDL, intT, intEX, DblLineH)

                intL = DblMarginLeft
                intT = intT + 10
            Next
            intT = intT + 10
            ' Like the 4 inch writer, the rule is passed with intPage to the shared settings
            ' object.
            modDEPGlobals.objSettings.SetLine(intPage, intRT, intT, intR, intT) 'line above total

            'post total
            DrawText("Total", "L", intTL, intT, intTW, DblLineH)
            ' The total is right-aligned in the same 100 to 130 box as the row amounts, so their
            ' right ends line up.
            DrawText(sngTotal, "R", intDL, intT, intEX, DblLineH)

            intT = intT + 10
            If (blnHasZero) Then
                If (intR < 200) Then
                    DrawText("* Item priced at warehouse.", "L", intRT, intT, intR, DblLineH)
                Else
                    DrawText("* Item price could not be determined and will be set at warehouse.", "L", intRT, intT, intR, DblLineH)
                End If
            End If

            blnTemp = True
        Catch ex As Exception
            Me.StrError = ex.Message
            Me.AddToLog(Me.StrError)
            blnTemp = False
        End Try

        Return blnTemp
    End Function

#End Region

End Class
