' Handles item entry on the order-edit form: it looks up a typed or scanned item, fills the unit
' list, adds lines or changes quantities on the selected order, reloads and lays out the lines
' grid, and clears scanner data. GetItemDetailsForOther loads mobjItem2 and the unit combo.
' Pressing Enter in that combo runs AddItemLineNew, and ValidateQty runs AddItemLineViaQty. Both
' end in RefreshGridNew and UpdatePrices, which rebuild objSettings.objSelOrder.ObjLines and reset
' TxtEnteredData, mintQty and LblQty. State shared across these calls is mobjItem2, mstrItemUPC,
' mintQty, mintSelItemRow and mstrPrevColName. Errors are caught in each method, stored in
' mstrError and shown through StrMessage or StrMessageBox instead of being raised to the caller.
Imports System.Drawing.Printing
Imports Opticon
Imports System.IO
Imports System.Net.Mail

Partial Public Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the entered text resolves to an active item. Entries of 8 characters
    ''' or fewer are tried first with LoadItem; longer entries, or short ones LoadItem can't find,
    ''' fall back to FindViaDACLogic. An inactive item or a refused "not on file" prompt throws, so
    ''' the local Catch shows the message and returns False, and the unit combo is not reloaded.
    ''' </summary>
    Private Function GetItemDetailsForOther() As Boolean
        Try
            Dim blnFound As Boolean = False
            ' Each lookup starts from a fresh clsSQLItem, so no field from the previous item can
            ' carry over into this one.
            If Not mobjItem2 Is Nothing Then
                mobjItem2.Cleanup()
                mobjItem2 = Nothing
            End If
            mobjItem2 = New clsSQLItem

            ' Example: "12345678" (8 chars) is tried with LoadItem first, while a 12-digit UPC
            ' goes straight to FindViaDACLogic.
            If TxtEnteredData.Text.Trim.Length <= 8 Then
                If mobjItem2.LoadItem(TxtEnteredData.Text) = True Then
                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    ' If reading the last order fails, the error is swallowed so it never blocks
                    ' the lookup, and the label is cleared.
                    Try
                        LblLastOrdered.Text = mobjItem2.GetLastOrder(lblCustomer.Text, TxtEnteredData.Text)
                    Catch ex As Exception
                        LblLastOrdered.Text = ""
                    End Try
                    ' The description labels are already filled when this check throws, so the
                    ' user still sees which item was refused. A substitute is named only when Val
                    ' of strSubItem is above zero; "000000" gives 0 and the generic message.
                    If mobjItem2.strStatus = "D" Or mobjItem2.strStatus = "I" Then
                        If Val(mobjItem2.strSubItem.Trim) > 0 Then
                            Throw New Exception("This item is inactive, substitute item: " & mobjItem2.strSubItem & ".")
                        Else
                            Throw New Exception("This item is inactive and cannot added.")
                        End If
                    End If
                    LoadUnitCBOForOther(mobjItem2)
                    blnFound = True
                End If
            End If
            If blnFound = False Then
                ' An empty strItem after this call means nothing matched: the labels take the
                ' empty values and False is returned with no message.
                mobjItem2.FindViaDACLogic(TxtEnteredData.Text, "None")
                If mobjItem2.strItem.Trim.Length > 0 Then
                    ' "Not in File" is the value this lookup leaves for an unknown item. Answering
                    ' No throws and returns False, while Yes continues and adds it as an unknown
                    ' item.
                    If mobjItem2.strItem = "Not in File" Then
                        PlaySound("NotFound")
                        If MsgBox("Item not on file, Add anyway?", MsgBoxStyle.YesNo, "CALRODOR Express- Add to Order?") <> MsgBoxResult.Yes Then
                            Throw New Exception("Item not found.")
                        End If
                    End If
                    ' An item number of "000000" means the lookup produced no number, so the typed
                    ' text becomes the item number. Otherwise the entry box is replaced with the
                    ' resolved number, for example when a UPC was scanned. After this both hold
                    ' the same value.
                    If mobjItem2.strItemNum = "000000" Then
                        mobjItem2.strItemNum = TxtEnteredData.Text
                    Else
                        TxtEnteredData.Text = mobjItem2.strItemNum
                    End If
                    TxtEnteredData.Text = mobjItem2.strItemNum
                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    If mobjItem2.strStatus = "D" Or mobjItem2.strStatus = "I" Then
                        If Val(mobjItem2.strSubItem.Trim) > 0 Then
                            Throw New Exception("This item is inactive, substitute item: " & mobjItem2.strSubItem & ".")
                        Else
                            Throw New Exception("This item is inactive and cannot added.")
                        End If
                    End If
                    LoadUnitCBOForOther(mobjItem2)
                    blnFound = True
                Else
                    LblItemDescription.Text = mobjItem2.strItem.Trim
                    LblRtlPakDesc.Text = "Retail: " & mobjItem2.strRtlPak.Trim
                    blnFound = False
                End If
            End If
            Return blnFound
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the unit list. "0-SSU" is always first and selected. Units 1 to 4 are added only
    ''' when their flag is "Y" or "1" and they are not the standard sell unit in strStdSell.
    ''' Example: U2SS "Y", U3SS "1", UM3 "CS", StdSell "2" gives "0-SSU" and "3-CS". The leading
    ''' digit of each entry is what the add methods read back with Val.
    ''' </summary>
    Public Function LoadUnitCBOForOther(ByVal pobjItem As clsSQLItem) As Boolean
        Try
            CboItemUnit.Items.Clear()
            CboItemUnit.Items.Add("0-SSU")
            If pobjItem.strU1SS = "Y" Or pobjItem.strU1SS = "1" Then If pobjItem.strStdSell.Trim <> "1" Then CboItemUnit.Items.Add("1-" & pobjItem.strUM1)
            If pobjItem.strU2SS = "Y" Or pobjItem.strU2SS = "1" Then If pobjItem.strStdSell.Trim <> "2" Then CboItemUnit.Items.Add("2-" & pobjItem.strUM2)
            If pobjItem.strU3SS = "Y" Or pobjItem.strU3SS = "1" Then If pobjItem.strStdSell.Trim <> "3" Then CboItemUnit.Items.Add("3-" & pobjItem.strUM3)
            If pobjItem.strU4SS = "Y" Or pobjItem.strU4SS = "1" Then If pobjItem.strStdSell.Trim <> "4" Then CboItemUnit.Items.Add("4-" & pobjItem.strUM4)
            CboItemUnit.SelectedIndex = 0
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Needs a current item in mstrItemUPC and a positive quantity, otherwise it beeps and shows a
    ''' message box. In both outcomes focus returns to the entry box with the quantity text. It
    ''' returns True even when AddItemLineViaQty reports its own error, because that method catches
    ''' its exceptions itself.
    ''' </summary>
    Public Function ValidateQty(ByVal pintQty As Integer) As Boolean
        Try
            If mstrItemUPC.Trim.Length <= 0 Then
                PlayBeep()
                Throw New Exception("Enter an item/UPC number before entering a quantity.")
            End If

            If pintQty <= 0 Then
                PlayBeep()
                Throw New Exception("Enter a valid quantity.")
            End If

            AddItemLineViaQty(mstrItemUPC, pintQty)
            FocusOnEnteredDataBox(pintQty.ToString)

            Return True
        Catch ex As Exception
            StrMessageBox(ex.Message, 0)
            FocusOnEnteredDataBox(pintQty.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enter adds mstrItemUPC at mintQty in the chosen unit. The entry text length is saved before
    ''' AddItemLineNew clears the box, and the later selection uses that saved length.
    ''' </summary>
    Private Sub CboItemUnit_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CboItemUnit.KeyDown
        Try
            Dim strEnteredData As String = TxtEnteredData.Text
            Select Case e.KeyCode
                Case Keys.Enter
                    AddItemLineNew(mstrItemUPC, mintQty)
                    TxtEnteredData.Focus()
                    TxtEnteredData.Select(0, strEnteredData.Length)
                Case Else
                    ' Any other key only stores its key code in mstrError. The combo's own
                    ' handling of the key goes on as usual.
                    mstrError = e.KeyCode
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Enter is marked handled here so the combo does not beep. The line itself is added by the
    ''' KeyDown handler.
    ''' </summary>
    Private Sub CboItemUnit_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CboItemUnit.KeyPress
        'Don't let the enter beep
        Try
            Select Case e.KeyChar
                Case ChrW(13), Chr(13)
                    e.Handled = True
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Each sort or column-view change reloads the grid, then prices. All three handlers use the
    ''' same order.
    ''' </summary>
    Private Sub ChkShowAllCol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShowAllCol.CheckedChanged
        RefreshGridNew()
        UpdatePrices()
    End Sub

    Private Sub CboSortLinesBy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSortLinesBy.SelectedIndexChanged
        RefreshGridNew()
        UpdatePrices()
    End Sub

    Private Sub ChkSortDesc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSortDesc.CheckedChanged
        RefreshGridNew()
        UpdatePrices()
    End Sub

    ''' <summary>
    ''' A quantity of 0 is treated as 1. AddItem is called with the same arguments whether or not
    ''' FindItemQty finds a matching line. On success the sound is chosen from
    ''' ObjLines.intCurrentQty after the add. Str puts a leading space before positive numbers, so a
    ''' quantity of 5 plays " 5".
    ''' </summary>
    Public Sub AddItemLineNew(ByVal pstrItemUPC As String, ByVal pintQty As Integer)
        Try
            Dim intQty As Integer = pintQty
            Dim strItemUPC As String = pstrItemUPC

            If intQty = 0 Then
                intQty = 1
            End If
            ' Val reads the leading unit digit and the result is turned into a string: "3-CS"
            ' gives "3", "0-SSU" gives "0", and empty text also gives "0".
            Dim strUnit As String = Val(CboItemUnit.Text)

            ' The line is stored under the number passed in, not whatever number the last lookup
            ' left on mobjItem2.
            mobjItem2.strItemNum = strItemUPC

            If objSettings.objSelOrder.ObjLines.FindItemQty(strItemUPC, strUnit) = False Then
                'Add
                If objSettings.objSelOrder.ObjLines.AddItem(mobjItem2, intQty, strUnit) = False Then
                    PlayBeep() : If objSettings.objSelOrder.ObjLines.strError.Trim.Length > 0 Then
                        MsgBox(objSettings.objSelOrder.ObjLines.strError)
                    End If
                Else
                    PlaySound(Str(objSettings.objSelOrder.ObjLines.intCurrentQty))
                End If
            Else
                If objSettings.objSelOrder.ObjLines.AddItem(mobjItem2, intQty, strUnit) = False Then
                    PlayBeep() : If objSettings.objSelOrder.ObjLines.strError.Trim.Length > 0 Then
                        MsgBox(objSettings.objSelOrder.ObjLines.strError)
                    End If
                Else
                    PlaySound(Str(objSettings.objSelOrder.ObjLines.intCurrentQty))
                End If
            End If

            'Update Grid and prices
            RefreshGridNew()
            UpdatePrices()
            'Reset vars
            TxtEnteredData.Text = ""
            ' The quantity goes back to the default of 1 so the next scan adds a single unit
            ' unless a quantity is entered.
            mintQty = 1
            LblQty.Text = " "
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a quantity typed after the item has been scanned. If the line holds exactly 1, the
    ''' quantity replaces it. Example: 1 and then 6 gives 6, and entering 1 changes nothing. If the
    ''' line holds more than 1, AddItem adds on top. Example: 4 and then 6 plays " 10", a total
    ''' summed here in the method.
    ''' </summary>
    Public Sub AddItemLineViaQty(ByVal pstrItemUPC As String, ByVal pintQty As Integer)
        Try
            Dim intCurrentQty As Integer = 0
            Dim intQty As Integer = pintQty
            Dim strItemUPC As String = pstrItemUPC

            If intQty = 0 Then
                intQty = 1
            End If
            Dim strUnit As String = Val(CboItemUnit.Text)


            mobjItem2.strItemNum = strItemUPC

            ' This throw lands in this method's own Catch. The message is shown, the grid refresh
            ' and field reset are skipped, and ValidateQty still returns True.
            If objSettings.objSelOrder.ObjLines.FindItemQty(strItemUPC, strUnit) = False Then
                'current item not on order
                PlayBeep() : Throw New Exception("Enter the item before entering a quantity.")
            Else
                intCurrentQty = objSettings.objSelOrder.ObjLines.intCurrentQty
                If intCurrentQty = 1 Then
                    'replace quantity
                    If intQty <> 1 Then
                        If objSettings.objSelOrder.ObjLines.ReplaceQty(strItemUPC, intQty, strUnit) = False Then
                            PlayBeep() : If objSettings.objSelOrder.ObjLines.strError.Trim.Length > 0 Then
                                MsgBox(objSettings.objSelOrder.ObjLines.strError)
                            End If
                        Else
                            PlaySound(Str(intQty))
                        End If
                    End If
                Else
                    If objSettings.objSelOrder.ObjLines.AddItem(mobjItem2, intQty, strUnit) = False Then
                        PlayBeep() : If objSettings.objSelOrder.ObjLines.strError.Trim.Length > 0 Then
                            MsgBox(objSettings.objSelOrder.ObjLines.strError)
                        End If
                    Else
                        intCurrentQty += intQty
                        PlaySound(Str(intCurrentQty))
                    End If

                End If
            End If

            RefreshGridNew()
            UpdatePrices()
            TxtEnteredData.Text = ""
            mintQty = 1
            LblQty.Text = " "
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Throws away the order's line collection, builds a new one and reloads it from LoadLines in
    ''' the chosen sort order, then binds it to DgLines. It then sets the columns for the compact or
    ''' show-all view, turns off header sorting, resets the entry fields, recomputes totals and puts
    ''' the selection back within range.
    ''' </summary>
    Public Sub RefreshGridNew()
        Try
            'Load the grid with the information
            If objSettings.objSelOrder.ObjLines Is Nothing Then

            Else
                objSettings.objSelOrder.ObjLines.Cleanup()
                objSettings.objSelOrder.ObjLines = New clsSQLOrderLines
            End If

            ' The sort list is filled only on the first refresh, from the line object's own column
            ' list.
            If CboSortLinesBy.Items.Count = 0 Then
                objSettings.objSelOrder.ObjLines.LoadSortBy(CboSortLinesBy)

            End If

            ' The sort text goes to LoadLines as the sort, with " DESC " added when descending is
            ' checked. Example: "Item" checked gives "Item DESC ". An empty choice passes "".
            If CboSortLinesBy.Text.Trim.Length > 0 Then
                If ChkSortDesc.Checked = True Then
                    objSettings.objSelOrder.ObjLines.LoadLines(CboSortLinesBy.Text.Trim & " DESC ")
                Else
                    objSettings.objSelOrder.ObjLines.LoadLines(CboSortLinesBy.Text.Trim)
                End If
            Else
                objSettings.objSelOrder.ObjLines.LoadLines("")
            End If

            ' A new table is bound on every refresh, so earlier edits to the grid's data source
            ' are not kept.
            DgLines.DataSource = objSettings.objSelOrder.ObjLines.dt


            If Not DgLines.RowCount = 0 Then
                DgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                DgLines.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
                ' The previous selection is restored only when its index still exists after the
                ' reload.
                If mintSelItemRow >= 0 And mintSelItemRow < DgLines.Rows.Count Then
                    DgLines.Rows(mintSelItemRow).Selected = True
                End If
                If ChkShowAllCol.Checked = False Then
                    ' Columns are looked up by name, so a missing name throws and skips the rest
                    ' of the layout into the outer catch. Price, Override, Retail and CR have
                    ' their own Try blocks, so those four may be absent without stopping the
                    ' layout.
                    ' 5 is the columns' MinimumWidth: .NET raises a smaller width to it, Mono throws.
                    DgLines.Columns.Item("OrderID").Width = 5
                    DgLines.Columns.Item("OrderID").Visible = False
                    DgLines.Columns.Item("LineNum").Width = 5
                    DgLines.Columns.Item("LineNum").Visible = False
                    ' Whse is hidden in the compact view either way. The warehouse setting only
                    ' changes the width it is given.
                    If objSettings.blnMultipleWarehouse = True Then
                        DgLines.Columns.Item("Whse").Width = 5
                        DgLines.Columns.Item("Whse").Visible = False
                    Else
                        DgLines.Columns.Item("Whse").Visible = False
                    End If
                    DgLines.Columns.Item("Item").Width = 60
                    DgLines.Columns.Item("Unit").Width = 5
                    DgLines.Columns.Item("Unit").Visible = False
                    DgLines.Columns.Item("Qty").Width = 40
                    DgLines.Columns.Item("UM").Width = 40
                    DgLines.Columns.Item("UM").Visible = True
                    DgLines.Columns.Item("ItemDesc").Width = 250
                    DgLines.Columns.Item("RtlPak").Width = 40
                    DgLines.Columns.Item("RtlPak").Visible = False
                    Try
                        DgLines.Columns.Item("Price").Width = 40
                        DgLines.Columns.Item("Price").Visible = False
                        DgLines.Columns.Item("Price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        DgLines.Columns.Item("Price").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                    End Try
                    Try
                        DgLines.Columns.Item("Override").Width = 40
                        DgLines.Columns.Item("Override").Visible = False
                        DgLines.Columns.Item("Override").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        DgLines.Columns.Item("Override").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                    End Try
                    Try
                        DgLines.Columns.Item("Retail").Width = 40
                        DgLines.Columns.Item("Retail").Visible = False
                        DgLines.Columns.Item("Retail").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        DgLines.Columns.Item("Retail").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                    End Try
                    DgLines.Columns.Item("Extended").Width = 40
                    DgLines.Columns.Item("Extended").Visible = True
                    DgLines.Columns.Item("Extended").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    DgLines.Columns.Item("Extended").DefaultCellStyle.Format = "c"
                    Try
                        ' CR shows only when credits are allowed and the order type is 1.
                        ' Otherwise it is hidden, and with credits allowed it also gets width 0.
                        If objSettings.blnAllowCR = True Then
                            If objSettings.objSelOrder.IntType = 1 Then
                                DgLines.Columns.Item("CR").Visible = True
                                DgLines.Columns.Item("CR").Width = 40

                            Else
                                DgLines.Columns.Item("CR").Visible = False
                                DgLines.Columns.Item("CR").Width = 0
                            End If

                        Else
                            DgLines.Columns.Item("CR").Visible = False

                        End If
                    Catch ex As Exception
                    End Try
                    ' For type 2 orders, Price replaces Qty and Extended. Unlike the Try block
                    ' above, a missing Price column here ends the layout in the outer catch.
                    If objSettings.objSelOrder.IntType = "2" Then
                        DgLines.Columns.Item("Qty").Visible = False
                        DgLines.Columns.Item("Extended").Visible = False
                        DgLines.Columns.Item("Price").Visible = True
                    End If
                Else
                    ' The show-all view adds LineNum, RtlPak, Unit, Price and Override. Whse still
                    ' depends on the multiple-warehouse setting.
                    DgLines.Columns.Item("LineNum").Width = 40
                    DgLines.Columns.Item("LineNum").Visible = True
                    If objSettings.blnMultipleWarehouse = True Then
                        DgLines.Columns.Item("Whse").Width = 50
                        DgLines.Columns.Item("Whse").Visible = True
                    Else
                        DgLines.Columns.Item("Whse").Visible = False
                    End If
                    DgLines.Columns.Item("Item").Width = 60
                    DgLines.Columns.Item("ItemDesc").Width = 250
                    DgLines.Columns.Item("RtlPak").Width = 40
                    DgLines.Columns.Item("RtlPak").Visible = True
                    DgLines.Columns.Item("Unit").Width = 40
                    DgLines.Columns.Item("Unit").Visible = True
                    DgLines.Columns.Item("Qty").Width = 40
                    DgLines.Columns.Item("UM").Width = 40
                    Try
                        DgLines.Columns.Item("Price").Width = 40
                        DgLines.Columns.Item("Price").Visible = True
                        DgLines.Columns.Item("Price").Visible = True
                        DgLines.Columns.Item("Price").Visible = True
                        DgLines.Columns.Item("Price").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                    End Try
                    Try
                        DgLines.Columns.Item("Override").Width = 40
                        DgLines.Columns.Item("Override").Visible = True
                        DgLines.Columns.Item("Override").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        DgLines.Columns.Item("Override").DefaultCellStyle.Format = "c"
                    Catch ex As Exception
                    End Try
                    DgLines.Columns.Item("Extended").Width = 40
                    DgLines.Columns.Item("Extended").Visible = True
                    DgLines.Columns.Item("Extended").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    DgLines.Columns.Item("Extended").DefaultCellStyle.Format = "c"
                    Try
                        If objSettings.blnAllowCR = True Then
                            If objSettings.objSelOrder.IntType = "1" Then
                                DgLines.Columns.Item("CR").Visible = True
                                DgLines.Columns.Item("CR").Width = 40
                            Else
                                DgLines.Columns.Item("CR").Visible = False
                                DgLines.Columns.Item("CR").Width = 0
                            End If
                        Else
                            DgLines.Columns.Item("CR").Visible = False

                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Built-in header sorting is turned off for every column. A header click is instead
            ' handled in DgLines_CellClick, which changes CboSortLinesBy so the lines are reloaded
            ' in the new order.
            For CurrentCol = 0 To DgLines.ColumnCount - 1
                DgLines.Columns.Item(CurrentCol).SortMode = DataGridViewColumnSortMode.NotSortable
            Next CurrentCol

            ' These resets run on every refresh, so any code that refreshes the grid also clears a
            ' half-entered item and quantity.
            TxtEnteredData.Text = ""
            mintQty = 1
            LblRtlPakDesc.Text = ""
            LblQty.Text = " "
            TxtEnteredData.Focus()
            'Calculate Totals
            LoadTotalTab()
            ' mintSelItemRow is clamped to the range 0 to Rows.Count-1, for example 7 with 5 rows
            ' becomes 4. Setting CurrentCell to that row's Item cell moves the grid to it.
            If Not DgLines.Rows.Count <= 0 Then
                If mintSelItemRow < 0 Then
                    mintSelItemRow = 0
                End If
                If mintSelItemRow >= DgLines.Rows.Count Then
                    mintSelItemRow = DgLines.Rows.Count - 1
                End If
                DgLines.CurrentCell = DgLines.Rows(mintSelItemRow).Cells("Item")


                ' Every branch disables CboOrderType, so once the order has any line its type
                ' can't be changed here.
                If objSettings.objSelOrder.IntType = 1 Then
                    CboOrderType.Enabled = False
                ElseIf objSettings.objSelOrder.IntType = 2 Then
                    CboOrderType.Enabled = False
                Else
                    CboOrderType.Enabled = False
                End If
            End If


        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub


    ''' <summary>
    ''' Having a handler, even an empty one, stops DataGridView from showing its default dialog when
    ''' a cell value can't be converted or shown.
    ''' </summary>
    Private Sub DgLines_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DgLines.DataError
    End Sub

    ''' <summary>
    ''' A header click with the same column as last time flips descending order; a new column is
    ''' chosen in CboSortLinesBy. Both changes fire the handlers that reload the grid.
    ''' mstrPrevColName is updated only if the combo accepts the name, that is, only if the column
    ''' is a sort option. A click on a Qty or UM cell opens the quantity screen, and a click on CR
    ''' opens the line editor.
    ''' </summary>
    Private Sub DgLines_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgLines.CellClick
        Try
            ' A negative column index, as on the row header, does nothing.
            If e.ColumnIndex < 0 Then Exit Try
            Dim strColName As String = DgLines.Columns.Item(e.ColumnIndex).Name
            If e.RowIndex < 0 Then
                'This is a column selection. Save the last column selected.
                Try
                    If strColName = mstrPrevColName Then
                        'Reverses the current sort.
                        ChkSortDesc.Checked = Not ChkSortDesc.Checked
                    Else
                        CboSortLinesBy.SelectedItem = strColName
                        If CboSortLinesBy.SelectedItem = strColName Then
                            mstrPrevColName = strColName
                        End If
                    End If
                Catch ex As Exception
                    ' If selecting the column fails, the combo goes back to the last column that
                    ' worked.
                    CboSortLinesBy.SelectedItem = mstrPrevColName
                    StrMessage("Can't sort by that column.", 0)
                End Try
            Else
                Try
                    Select Case strColName
                        Case "Qty" : ShowQtyScreen()
                        Case "CR" : ShowEditLineScreen()
                        Case "UM" : ShowQtyScreen()
                        Case Else : Exit Try
                    End Select
                Catch ex As Exception
                    StrMessage("Could not open detail.", 0)
                End Try
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Prices are updated each time rows are added, which also happens when the grid is rebound.
    ''' </summary>
    Private Sub DgLines_RowsAdded(sender As System.Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DgLines.RowsAdded
        UpdatePrices()
    End Sub

    ''' <summary>
    ''' With data already loaded, the scanner is cleared without asking. Otherwise only a Yes answer
    ''' clears it; No or Cancel leave it alone. DEPFlash and Motorola3070 reset mblnAlreadyLoaded
    ''' after a clear, but the file-based types do not. A helper's failure is raised again with its
    ''' mstrError, so the message is shown by both the helper and this handler. The cursor is reset
    ''' on both paths.
    ''' </summary>
    Private Sub BtnScannerClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnScannerClear.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If mblnAlreadyLoaded = True OrElse (MsgBox("Items have not been loaded, if items exist on the scanner they will be deleted. Are you sure you would like to clear the scanner?", MsgBoxStyle.YesNoCancel, "CALRODOR Express - Clear Scanner Data?") = MsgBoxResult.Yes) Then
                Select Case objSettings.intScanType
                    Case ScanType.DEPFlash
                        If Clear() = False Then Throw New Exception(mstrError)
                        mblnAlreadyLoaded = False
                    Case ScanType.TextFile
                        If ClearDataViaText() = False Then Throw New Exception(mstrError)
                    Case ScanType.CSVFile
                        If ClearDataViaCSV() = False Then Throw New Exception(mstrError)
                    Case ScanType.Opticon9728
                        ' For this scanner type the handler only shows a message and clears
                        ' nothing.
                        MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                    Case ScanType.Motorola3070
                        If ClearCS3070() = False Then Throw New Exception(mstrError)
                        mblnAlreadyLoaded = False
                    Case Else
                        Throw New Exception("Scanner type not available.")
                End Select

            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            StrMessage(mstrError, 1)
        End Try
    End Sub

    Private Function Clear() As Boolean
        Try
            ' The port comes from the settings text through Val: "3" gives 3, while "COM3" gives 0
            ' because Val stops at the first non-numeric character.
            Dim lngCommPort1 As Long = Val(objSettings.strColDevPort)
            Dim lngCurrentState As Long = -1

            ' The status line is cleared before the device call, so an earlier message doesn't
            ' stay while it runs.
            StrMessage("", 0)

            ' A result code other than 0 is reported as the error and returns False, so the caller
            ' keeps mblnAlreadyLoaded when the device could not be initialized or cleared.
            lngCurrentState = clearDevice(lngCommPort1)
            Select Case lngCurrentState
                Case 0 : StrMessage("Data clear successfully!", 0)
                Case 1 : Throw New Exception("Could not initialize the device at comm port " & lngCommPort1)
                Case 2 : Throw New Exception("Could not clear the data on the device at comm port " & lngCommPort1)
                Case Else : Throw New Exception("Could not clear the data on the device at comm port " & lngCommPort1)
            End Select


            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes the configured text load file. Any delete failure is reported with the file path.
    ''' File.Delete does not throw when the file does not exist, so a missing file counts as
    ''' success.
    ''' </summary>
    Private Function ClearDataViaText() As Boolean
        Try
            Dim strFile As String = objSettings.strPathFileLoadText

            StrMessage("", 0)
            Try
                File.Delete(strFile)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strFile)
            End Try
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            StrMessage(mstrError, 1)
            Return False
        End Try
    End Function
End Class
