' Recalculates one purchase-order grid row after the user leaves a cell or asks for help on it,
' and picks its work by the name of the current column. Code columns look the item up through
' GetItems or GetRefItems. They copy unit, tax and pack data into the row and into the form's
' packsize, wtpunit, pkngunit and unit text boxes, then price the line from icitemrate. Quantity
' columns convert between a total and a case-plus-piece split using those text boxes, so an item
' must be looked up before its quantities convert correctly. Money columns recompute the amount
' chain from the edited column onward, and RefrTotal runs last.
Imports MySql.Data.MySqlClient

Partial Public Class PurchaseOrderUpdateForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only on DataGridView1's current row and current column. M_RowIndex is used only to
    ''' tell whether that row is the grid's last one, which suppresses one invalid-code message
    ''' there. When MIs_HelpKey is True, the help step runs first and the per-column recalculation
    ''' below still follows, so a code chosen from a picker is validated and priced in the same
    ''' call.
    ''' </summary>
    Private Sub Datagridupdate1(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        Dim MRsval As DataTable
        Dim mVal As Double
        Dim mqty1 As Decimal
        Dim mPackSize As Decimal
        Dim mWtPunit As Decimal
        Dim mFraction As Decimal
        Dim mQtyWt As Decimal
        Dim mQtySet As Decimal
        Dim mQtyBx As Decimal
        ' Integer targets: assigning the Decimal case and piece counts to these makes VB round to
        ' the nearest whole number with ties to even, so 7.552 pieces are stored as 8.
        Dim mQtyQtc As Integer
        Dim mQtyQtp As Integer

        ' Nothing happens unless AddMode is 1 or more and the grid accepts edits; otherwise the
        ' whole routine does nothing, RefrTotal included.
        If AddMode >= 1 And DataGridView1.ReadOnly = False Then
            ' An empty grid has no CurrentRow or CurrentCell, and every branch below reads both.
            If DataGridView1.RowCount <= 0 Then
                Exit Sub
            End If
            ' Clears any earlier validation message before this edit is checked; the lookup
            ' branches clear it again after their lookup.
            txtMessage.Text = " "
            ' Help-key step: opens the picker that matches the current column and writes the
            ' choice straight into the cell. A column not listed here gets no picker but still
            ' reaches the recalculation below.
            If MIs_HelpKey = True Then
                With DataGridView1
                    If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                        ' HelpShow is given the lookup kind, this form's name and the branch
                        ' number taken from brancode through Val; its return value replaces the
                        ' cell contents as it is.
                        DataGridView1.CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(brancode.Text), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "REFDATE" Then
                        ' SelectPickDate and sPickDate are shared with the ADPickDate dialog.
                        ' Resetting the flag first means that a dialog closed without a choice
                        ' leaves REFDATE unchanged.
                        SelectPickDate = False
                        Dim popCl As New ADPickDate
                        With popCl
                            .ShowDialog()
                            ' Disposed as soon as the modal ShowDialog returns; the chosen date is
                            ' read afterwards from the shared sPickDate, not from the dialog
                            ' object.
                            .Dispose()
                        End With
                        If SelectPickDate = True Then
                            ' Stored as an eight-digit year-month-day string with no separators,
                            ' so the values sort as text in date order.
                            DataGridView1.CurrentRow.Cells("REFDATE").Value = Format(sPickDate, "yyyyMMdd")
                        End If
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "PROJCODE" Then
                        DataGridView1.CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                        DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PKNGUNIT" Then
                        ' The packing-unit picker is asked for unitcode with unitdesc as its
                        ' fourth argument, while every other picker here passes the same name in
                        ' both places.
                        DataGridView1.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                        DataGridView1.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    End If
                    ' Returns focus to the grid after the modal picker so editing continues in the
                    ' grid.
                    .Focus()
                End With
            End If
            ' Per-column recalculation; it runs on every call, after the optional help step above,
            ' and it reads whatever the help step wrote.
            With DataGridView1
                If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                    ' Typing a single ? in the item code cell is a shortcut for the same picker
                    ' that the help key opens.
                    If DataGridView1.CurrentRow.Cells("itemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    End If
                    ' GetItems receives the trimmed code, and only the first row it returns is
                    ' read. That row drives every field copied below.
                    Dim GetItems1 As DataTable = GetItems(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value))
                    txtMessage.Text = " "

                    ' Description and reference code are blanked before the result is examined, so
                    ' an unknown code leaves them empty instead of showing the previous item's
                    ' values.
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = ""

                    If GetItems1.Rows.Count > 0 Then
                        ' A returned row whose itemcode is null counts as not found, just like an
                        ' empty table.
                        If IsDBNull(GetItems1.Rows(0)("itemcode")) = True Then
                            ' The warning is skipped for a blank code and when M_RowIndex is the
                            ' grid's last row, so callers must pass the index of the row being
                            ' edited for this test to mean anything.
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                ' Selecting the cell and beeping only flag the problem. The code
                                ' stays in the cell, and rate and the amounts keep their previous
                                ' values because pricing is skipped.
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            ' IIf evaluates both arguments, and reading a null column gives DBNull
                            ' without failing, so a null description becomes an empty string.
                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(GetItems1.Rows(0).Item("ItemDesc")) = True, "", GetItems1.Rows(0).Item("ItemDesc"))
                            DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                            If IsDBNull(GetItems1.Rows(0).Item("refitemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(GetItems1.Rows(0).Item("refitemcode"))
                            End If
                            ' Each null-checked copy below leaves its cell or text box untouched
                            ' when the value is null, so the cell or box keeps whatever it held
                            ' before. That value may come from the item chosen previously on this
                            ' row or on another row.
                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("staxpct")) = True Then

                            Else
                                ' Val turns the stored tax percentage into a number for the cell;
                                ' the formulas read it back through Val again.
                                DataGridView1.CurrentRow.Cells("staxpct").Value = Val(GetItems1.Rows(0).Item("staxpct"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("packsize")) = True Then

                            Else
                                ' packsize and wtpunit are form-level text boxes, not row cells,
                                ' so they describe only the most recently looked-up item. The QTY,
                                ' QTYC and QTYP branches read them from there.
                                packsize.Text = Val(GetItems1.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("wtpunit")) = True Then

                            Else
                                wtpunit.Text = Val(GetItems1.Rows(0).Item("wtpunit"))
                            End If

                            ' On Error Resume Next makes any failure in the following text box
                            ' assignment skip to the next statement instead of ending the row
                            ' update.
                            On Error Resume Next

                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                pkngunit.Text = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            ' Restores normal exception handling for the rest of the routine.
                            On Error GoTo 0

                            If IsDBNull(GetItems1.Rows(0).Item("unitwt")) = True Then

                            Else
                                ' unitwt, unitwidth and unitlength are filled for display; nothing
                                ' later in this routine reads them.
                                unitwt.Text = Val(GetItems1.Rows(0).Item("unitwt"))
                            End If

                            If IsDBNull(GetItems1.Rows(0).Item("unitwidth")) = True Then

                            Else
                                unitwidth.Text = Val(GetItems1.Rows(0).Item("unitwidth"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("unitlength")) = True Then

                            Else
                                unitlength.Text = Val(GetItems1.Rows(0).Item("unitlength"))
                            End If
                            ' The price comes from the first icitemrate row for this branch and
                            ' item whose iscancel is null or not above zero. With no such row, or
                            ' with a null prprice, rate becomes 0.
                            MRsval = Nothing
                            mVal = 0
                            mQuery = "select * from icitemrate a "
                            ' brancode goes through Val, so a non-numeric branch box puts 0 into
                            ' the query. The item code is passed through MySqlHelper.EscapeString
                            ' before it is placed inside quotes.
                            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                            mQuery = mQuery & "and a.itemcode='" & MySqlHelper.EscapeString(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) & "' "
                            ' GetData runs the text against the dsnCompType and dsnCompStr
                            ' connection settings and returns a DataTable whose first row is read
                            ' below.
                            MRsval = GetData(dsnCompType, dsnCompStr, mQuery)
                            If MRsval.Rows.Count > 0 Then
                                If IsDBNull(MRsval.Rows(0).Item("prprice")) = True Then
                                Else
                                    mVal = Val(MRsval.Rows(0).Item("prprice"))
                                End If
                            End If
                            ' A successful lookup always overwrites rate with the listed price (or
                            ' 0), replacing any rate typed earlier for this row.
                            DataGridView1.CurrentRow.Cells("rate").Value = mVal
                            ' Amount chain, repeated wherever an input changes: amount = qty ×
                            ' rate to 2 decimals; discamnt = amount × discpct/100 to whole units;
                            ' staxamnt = (amount − discamnt) × staxpct/100 to 2 decimals; netamnt
                            ' = amount − discamnt + staxamnt; invdisca = amount × invdiscp/100 on
                            ' the gross amount, and it is not taken off netamnt. Each step reads
                            ' cells written just before it, so the order matters.
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                            ' Worked example: qty 10 and rate 12.5 give amount 125; discpct 5
                            ' gives 6.25, stored as 6. Math.Round with no mode rounds halves to
                            ' even, so 12.5 would become 12 and 13.5 would become 14.
                            DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                            ' Continuing the example: staxpct 17 on 125 − 6 = 119 gives 20.23.
                            DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                            ' Net for the example is 125 − 6 + 20.23 = 139.23.
                            DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            ' With invdiscp 2, invdisca for the example is 2.5; a change of
                            ' invdiscp alone does not reach here, because no branch handles that
                            ' column.
                            DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                        End If
                    Else
                        ' An empty result with a non-blank code is reported on every row, the
                        ' grid's last row included, unlike the null-itemcode case above.
                        If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    End If

                    If AddMode >= 1 Then
                        ' Copies the code and description into the header boxes and calls
                        ' ShowStock. This also happens when the lookup failed, in which case the
                        ' description is blank.
                        itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                        itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                        ShowStock()
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_ITEMCODE" Then
                    ' H_ITEMCODE is a separate grid column whose edit always opens the item
                    ' picker, with no ? shortcut, and then handles the chosen code as the ITEMCODE
                    ' branch does.
                    DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    ' From here on this branch matches the ITEMCODE branch step for step, so a
                    ' change to one needs the same change in the other.
                    Dim GetItems1 As DataTable = GetItems(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value))
                    txtMessage.Text = " "

                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = ""

                    ' A blank picker result ends up here or in the null-itemcode case, and neither
                    ' warns for a blank code.
                    If GetItems1.Rows.Count > 0 Then
                        If IsDBNull(GetItems1.Rows(0)("itemcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(GetItems1.Rows(0).Item("ItemDesc")) = True, "", GetItems1.Rows(0).Item("ItemDesc"))
                            DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                            If IsDBNull(GetItems1.Rows(0).Item("refitemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(GetItems1.Rows(0).Item("refitemcode"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("staxpct")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("staxpct").Value = Val(GetItems1.Rows(0).Item("staxpct"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("packsize")) = True Then

                            Else
                                ' Overwrites the shared pack size that the next quantity
                                ' conversion on any row will use.
                                packsize.Text = Val(GetItems1.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("wtpunit")) = True Then

                            Else
                                wtpunit.Text = Val(GetItems1.Rows(0).Item("wtpunit"))
                            End If

                            On Error Resume Next

                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                pkngunit.Text = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            On Error GoTo 0

                            If IsDBNull(GetItems1.Rows(0).Item("unitwt")) = True Then

                            Else
                                unitwt.Text = Val(GetItems1.Rows(0).Item("unitwt"))
                            End If

                            If IsDBNull(GetItems1.Rows(0).Item("unitwidth")) = True Then

                            Else
                                unitwidth.Text = Val(GetItems1.Rows(0).Item("unitwidth"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("unitlength")) = True Then

                            Else
                                unitlength.Text = Val(GetItems1.Rows(0).Item("unitlength"))
                            End If
                            MRsval = Nothing
                            mVal = 0
                            mQuery = "select * from icitemrate a "
                            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                            ' The code used for pricing is the one the picker wrote into the row
                            ' at the start of this branch.
                            mQuery = mQuery & "and a.itemcode='" & MySqlHelper.EscapeString(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) & "' "
                            MRsval = GetData(dsnCompType, dsnCompStr, mQuery)
                            If MRsval.Rows.Count > 0 Then
                                If IsDBNull(MRsval.Rows(0).Item("prprice")) = True Then
                                Else
                                    mVal = Val(MRsval.Rows(0).Item("prprice"))
                                End If
                            End If
                            ' As in the ITEMCODE branch, the listed price replaces any rate
                            ' already on the row, and the chain is recomputed with the row's
                            ' current quantity.
                            DataGridView1.CurrentRow.Cells("rate").Value = mVal
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                            DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                            DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                            DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)

                        End If
                    Else
                        If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    End If

                    If AddMode >= 1 Then
                        itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                        itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                        ShowStock()
                    End If


                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                    ' Reference-code branch: it mirrors the item-code one with the roles swapped.
                    ' The reference code is the key, and the item code is filled in from the
                    ' result.
                    If DataGridView1.CurrentRow.Cells("refitemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    End If
                    ' GetRefItems looks the item up by reference code; its first row must carry
                    ' itemcode, because pricing below depends on that value.
                    Dim GetItems1 As DataTable = GetRefItems(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value))
                    txtMessage.Text = " "

                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    ' The item code is cleared before the lookup, so an unknown reference code
                    ' leaves the row, and later the header box and ShowStock, with an empty item
                    ' code.
                    DataGridView1.CurrentRow.Cells("itemcode").Value = ""

                    If GetItems1.Rows.Count > 0 Then
                        ' In this branch a null refitemcode in the returned row is what counts as
                        ' not found.
                        If IsDBNull(GetItems1.Rows(0)("refitemcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(GetItems1.Rows(0).Item("ItemDesc")) = True, "", GetItems1.Rows(0).Item("ItemDesc"))
                            DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                            If IsDBNull(GetItems1.Rows(0).Item("itemcode")) = True Then
                            Else
                                ' The item code must be written before the price query, which
                                ' reads it back from the cell. A null itemcode leaves it empty,
                                ' and the query then looks up an empty code.
                                DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(GetItems1.Rows(0).Item("itemcode"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("staxpct")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("staxpct").Value = Val(GetItems1.Rows(0).Item("staxpct"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("packsize")) = True Then

                            Else
                                packsize.Text = Val(GetItems1.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("wtpunit")) = True Then

                            Else
                                wtpunit.Text = Val(GetItems1.Rows(0).Item("wtpunit"))
                            End If

                            On Error Resume Next

                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                pkngunit.Text = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            On Error GoTo 0

                            If IsDBNull(GetItems1.Rows(0).Item("unitwt")) = True Then

                            Else
                                unitwt.Text = Val(GetItems1.Rows(0).Item("unitwt"))
                            End If

                            If IsDBNull(GetItems1.Rows(0).Item("unitwidth")) = True Then

                            Else
                                unitwidth.Text = Val(GetItems1.Rows(0).Item("unitwidth"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("unitlength")) = True Then

                            Else
                                unitlength.Text = Val(GetItems1.Rows(0).Item("unitlength"))
                            End If
                            MRsval = Nothing
                            mVal = 0
                            mQuery = "select * from icitemrate a "
                            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                            ' Unlike the lookup, the price is keyed on the item code, not on the
                            ' reference code.
                            mQuery = mQuery & "and a.itemcode='" & MySqlHelper.EscapeString(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) & "' "
                            MRsval = GetData(dsnCompType, dsnCompStr, mQuery)
                            If MRsval.Rows.Count > 0 Then
                                If IsDBNull(MRsval.Rows(0).Item("prprice")) = True Then
                                Else
                                    mVal = Val(MRsval.Rows(0).Item("prprice"))
                                End If
                            End If
                            DataGridView1.CurrentRow.Cells("rate").Value = mVal
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                            DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                            DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                            DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                        End If
                    Else
                        If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    End If
                    If AddMode >= 1 Then
                        itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                        itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                        ShowStock()
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFITEMCODE" Then
                    ' H_REFITEMCODE always opens the reference-code picker, as H_ITEMCODE does for
                    ' item codes, and then repeats the REFITEMCODE handling.
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")

                    ' Kept in step with the REFITEMCODE branch; both must change together.
                    Dim GetItems1 As DataTable = GetRefItems(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value))
                    txtMessage.Text = " "

                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("itemcode").Value = ""

                    If GetItems1.Rows.Count > 0 Then
                        If IsDBNull(GetItems1.Rows(0)("refitemcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            ' A null description becomes an empty string here as well; the item
                            ' code is taken from the lookup result a few lines below.
                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(GetItems1.Rows(0).Item("ItemDesc")) = True, "", GetItems1.Rows(0).Item("ItemDesc"))
                            DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                            If IsDBNull(GetItems1.Rows(0).Item("itemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(GetItems1.Rows(0).Item("itemcode"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("staxpct")) = True Then

                            Else
                                DataGridView1.CurrentRow.Cells("staxpct").Value = Val(GetItems1.Rows(0).Item("staxpct"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("packsize")) = True Then

                            Else
                                packsize.Text = Val(GetItems1.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("wtpunit")) = True Then

                            Else
                                wtpunit.Text = Val(GetItems1.Rows(0).Item("wtpunit"))
                            End If

                            On Error Resume Next

                            If IsDBNull(GetItems1.Rows(0).Item("pkngunit")) = True Then

                            Else
                                pkngunit.Text = Trim(GetItems1.Rows(0).Item("pkngunit"))
                            End If
                            On Error GoTo 0

                            If IsDBNull(GetItems1.Rows(0).Item("unitwt")) = True Then

                            Else
                                unitwt.Text = Val(GetItems1.Rows(0).Item("unitwt"))
                            End If

                            If IsDBNull(GetItems1.Rows(0).Item("unitwidth")) = True Then

                            Else
                                unitwidth.Text = Val(GetItems1.Rows(0).Item("unitwidth"))
                            End If
                            If IsDBNull(GetItems1.Rows(0).Item("unitlength")) = True Then

                            Else
                                unitlength.Text = Val(GetItems1.Rows(0).Item("unitlength"))
                            End If
                            MRsval = Nothing
                            mVal = 0
                            ' Pricing again uses the item code just copied from the reference
                            ' lookup.
                            mQuery = "select * from icitemrate a "
                            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                            mQuery = mQuery & "and a.itemcode='" & MySqlHelper.EscapeString(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) & "' "
                            MRsval = GetData(dsnCompType, dsnCompStr, mQuery)
                            If MRsval.Rows.Count > 0 Then
                                If IsDBNull(MRsval.Rows(0).Item("prprice")) = True Then
                                Else
                                    mVal = Val(MRsval.Rows(0).Item("prprice"))
                                End If
                            End If
                            DataGridView1.CurrentRow.Cells("rate").Value = mVal
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                            DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                            DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                            DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                        End If
                    Else
                        If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    End If
                    If AddMode >= 1 Then
                        itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                        itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                        ShowStock()
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTY" Then
                    ' A negative quantity ends the routine before any recalculation or RefrTotal.
                    ' The message goes into mErrMessage, and txtMessage keeps the blank set at the
                    ' start.
                    If Val(DataGridView1.CurrentRow.Cells("qty").Value) < 0 Then
                        mErrMessage = "Negative Quantity is not allowed!"
                        .CurrentCell.Selected = True
                        Beep()
                        Exit Sub
                    End If
                    ' The row's packing unit chooses the split rule. The match is case-insensitive
                    ' because of UCase, and surrounding spaces are trimmed.
                    Dim mUnit As String = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    mqty1 = 0
                    mqty1 = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    mPackSize = 0
                    mWtPunit = 0
                    ' Pack size and weight per unit come from the form text boxes filled by the
                    ' last item lookup, not from this row.
                    mPackSize = Val(packsize.Text)
                    mWtPunit = Val(wtpunit.Text)
                    mFraction = 0
                    mQtyWt = 0
                    mQtySet = 0
                    mQtyBx = 0
                    mFraction = calcDiv(mWtPunit, mPackSize)

                    Select Case UCase(mUnit)
                        ' SQM: qty is an area. Dividing it by wtpunit gives whole cases plus a
                        ' fraction, and that fraction times packsize gives loose pieces. With
                        ' wtpunit 1.44 and packsize 8, qty 10 gives 10/1.44 = 6.944, so qtyc is 6,
                        ' and 0.944 × 8 = 7.552 pieces, which are stored in qtyp as 8.
                        Case "SQM"
                            mQtyWt = mqty1
                            mQtySet = Math.Round(calcDiv(mQtyWt, mWtPunit), 3)
                            mQtyBx = mQtySet - Int(mQtySet)
                            mQtyBx = Math.Round(mQtyBx * mPackSize, 3)
                            mQtySet = Int(mQtySet)
                        ' PCS and SET put the whole quantity into the piece count and set cases to
                        ' zero, so qty 15 gives qtyc 0 and qtyp 15. A fractional quantity is
                        ' rounded when it is stored as an Integer.
                        Case "PCS"
                            mQtyWt = 0
                            mQtySet = 0
                            mQtyBx = mqty1

                        Case "SET"
                            mQtyWt = 0
                            mQtySet = 0
                            mQtyBx = mqty1

                        ' BOX: with packsize 6, qty 20 gives 20/6 = 3.333, so qtyc is 3, and 0.333
                        ' × 6 = 1.998 pieces, which are stored in qtyp as 2. Any unit not listed
                        ' matches no case and leaves both counts at 0.
                        Case "BOX"
                            mQtyWt = 0
                            mQtySet = Math.Round(calcDiv(mqty1, mPackSize), 3)
                            mQtyBx = mQtySet - Int(mQtySet)
                            mQtyBx = Math.Round(mQtyBx * mPackSize, 3)
                            mQtySet = Int(mQtySet)
                    End Select
                    ' Int above already made the case count whole; the piece count is rounded by
                    ' the Integer assignment here.
                    mQtyQtc = mQtySet
                    mQtyQtp = mQtyBx
                    DataGridView1.CurrentRow.Cells("qtyc").Value = mQtyQtc
                    DataGridView1.CurrentRow.Cells("qtyp").Value = mQtyQtp
                    ' The split does not change qty, so amount uses the quantity as typed, not a
                    ' value rebuilt from qtyc and qtyp.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYC" Then
                    Dim mUnit As String = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    mqty1 = 0
                    ' qty is read first so that a unit matching no case writes the existing total
                    ' back unchanged.
                    mqty1 = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    Dim mQty1c As Decimal = Val(DataGridView1.CurrentRow.Cells("QTYC").Value)
                    Dim mQty1p As Decimal = Val(DataGridView1.CurrentRow.Cells("QTYP").Value)
                    mPackSize = 0
                    mWtPunit = 0
                    mPackSize = Val(packsize.Text)
                    mWtPunit = Val(wtpunit.Text)
                    mFraction = calcDiv(mWtPunit, mPackSize)
                    Select Case UCase(mUnit)
                        Case "SQM"
                            ' SQM: each case adds wtpunit and each piece adds wtpunit/packsize.
                            ' With 1.44 and 8, 6 cases and 8 pieces give 8.64 + 1.44 = 10.08, not
                            ' the 10 typed earlier, because the split rounded the pieces.
                            mqty1 = mQty1c * mWtPunit + mQty1p * mFraction
                        Case "PCS"
                            ' Piece-type units use qtyc × packsize + qtyp, so 3 cases of 6 plus 2
                            ' pieces give 20. For PCS and SET the QTY branch sets qtyc to 0, so
                            ' after a split the total equals qtyp.
                            mqty1 = (mQty1c * mPackSize) + mQty1p
                        Case "SET"
                            mqty1 = (mQty1c * mPackSize) + mQty1p
                        Case "BOX"
                            mqty1 = (mQty1c * mPackSize) + mQty1p
                    End Select
                    ' This routine does not split the new total again; only the money chain below
                    ' is refreshed from it.
                    DataGridView1.CurrentRow.Cells("QTY").Value = mqty1
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYP" Then
                    ' Same rebuild as in the QTYC branch; both cells feed one formula, so editing
                    ' either one gives the same total.
                    Dim mUnit As String = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    mqty1 = 0
                    mqty1 = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    Dim mQty1c As Decimal = Val(DataGridView1.CurrentRow.Cells("QTYC").Value)
                    Dim mQty1p As Decimal = Val(DataGridView1.CurrentRow.Cells("QTYP").Value)
                    mPackSize = 0
                    mWtPunit = 0
                    mPackSize = Val(packsize.Text)
                    mWtPunit = Val(wtpunit.Text)
                    mFraction = calcDiv(mWtPunit, mPackSize)
                    Select Case UCase(mUnit)
                        Case "SQM"
                            mqty1 = mQty1c * mWtPunit + mQty1p * mFraction
                        Case "PCS"
                            mqty1 = (mQty1c * mPackSize) + mQty1p
                        Case "SET"
                            mqty1 = (mQty1c * mPackSize) + mQty1p
                        Case "BOX"
                            mqty1 = (mQty1c * mPackSize) + mQty1p
                    End Select
                    DataGridView1.CurrentRow.Cells("QTY").Value = mqty1
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "RATE" Then
                    ' A negative rate is refused the same way as a negative quantity: the message
                    ' goes to mErrMessage, and the routine exits before the chain and RefrTotal.
                    If Val(DataGridView1.CurrentRow.Cells("rate").Value) < 0 Then
                        mErrMessage = "Negative Rate is not allowed!"
                        .CurrentCell.Selected = True
                        Beep()
                        Exit Sub
                    End If
                    ' A new rate changes every value from amount down.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "AMOUNT" Then
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "DISCPCT" Then

                    ' A new discount percentage recomputes the chain from discamnt onward; amount
                    ' stays as it is.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "DISCAMNT" Then

                    ' A discount amount typed by hand is kept as entered. Only tax, net and
                    ' invoice discount follow it, so discpct can then disagree with discamnt until
                    ' one of the earlier columns is edited again.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "STAXPCT" Then
                    ' A new tax percentage recomputes tax on amount less discount, then net.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "STAXAMNT" Then
                    ' A tax amount typed by hand is kept, and net is rebuilt from it. invdisca
                    ' depends only on amount and invdiscp, so recomputing it here gives the same
                    ' value unless those have changed.
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("invdisca").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * calcDiv(Val(DataGridView1.CurrentRow.Cells("invdiscp").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "NETAMNT" Then

                End If
            End With
            ' RefrTotal runs after every branch that did not exit early, including columns that
            ' have no recalculation of their own.
            RefrTotal()
        End If
    End Sub
End Class
