' Recalculates and validates one line of the sales grid after a cell is edited or a lookup key is
' pressed, always working on DataGridView1's current row. Datagridupdate1 first sets which price
' and discount columns may be edited. Then, in add mode with an editable, non-empty grid, it can
' open a lookup for the current column, and it branches on that column's name to check codes
' against the database, fill in item details and price, convert between total, qtyc and qtyp
' quantities, and rebuild the row's money columns. The form-level packsize and wtpunit text boxes
' carry the last looked-up item's packing figures into the later quantity conversions. RefrTotal
' closes every pass through the guarded block.
Imports MySql.Data.MySqlClient
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    'Datagrid Update
    Private Sub Datagridupdate1(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        ' Column locks are applied on every call, before the add-mode guard below and whatever its
        ' result. A MEditSaleRate of 0 or less makes rate and amount read-only and tints them
        ' Lavender; a positive value reopens them on White. Only the column's default style
        ' changes, so a cell whose own style sets a back colour keeps that colour.
        If MEditSaleRate <= 0 Then
            DataGridView1.Columns("rate").ReadOnly = True
            DataGridView1.Columns("amount").ReadOnly = True
            DataGridView1.Columns("rate").DefaultCellStyle.BackColor = Color.Lavender
            DataGridView1.Columns("amount").DefaultCellStyle.BackColor = Color.Lavender
        Else
            DataGridView1.Columns("rate").ReadOnly = False
            DataGridView1.Columns("amount").ReadOnly = False
            DataGridView1.Columns("rate").DefaultCellStyle.BackColor = Color.White
            DataGridView1.Columns("amount").DefaultCellStyle.BackColor = Color.White
        End If

        ' The discount pair follows the same rule, driven by MEditSaleDisc. Because discpct and
        ' discamnt are locked together, neither discount entry branch below can be reached by
        ' editing when the flag is 0 or less.
        If MEditSaleDisc <= 0 Then
            DataGridView1.Columns("discpct").ReadOnly = True
            DataGridView1.Columns("discamnt").ReadOnly = True
            DataGridView1.Columns("discpct").DefaultCellStyle.BackColor = Color.Lavender
            DataGridView1.Columns("discamnt").DefaultCellStyle.BackColor = Color.Lavender
        Else
            DataGridView1.Columns("discpct").ReadOnly = False
            DataGridView1.Columns("discamnt").ReadOnly = False
            DataGridView1.Columns("discpct").DefaultCellStyle.BackColor = Color.White
            DataGridView1.Columns("discamnt").DefaultCellStyle.BackColor = Color.White
        End If
        ' All later work needs AddMode of at least 1, an editable grid and at least one row.
        ' Otherwise only the column locks above take effect and RefrTotal is not called. VB's And
        ' evaluates every operand, so all three tests always run.
        If AddMode >= 1 And DataGridView1.ReadOnly = False And DataGridView1.RowCount > 0 Then
            Dim frmPickDate As ADPickDate
            ' A single space, not an empty string, is the cleared state of the message box here,
            ' matching the resets used in the branches below.
            txtMessage.Text = " "
            ' When the caller reports a lookup key, a dialog for the current column opens first.
            ' The validation block further down then runs in the same call, on whatever value the
            ' dialog left in the cell.
            If MIs_HelpKey = True Then
                With DataGridView1
                    If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                        ' HelpShow's return value replaces the cell outright, so whatever it
                        ' returns when no code is chosen becomes the cell value.
                        DataGridView1.CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(brancode.Text), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "REFDATE" Then
                        ' SelectPickDate and sPickDate are shared with the picker form. Clearing
                        ' the flag before the dialog opens keeps an earlier pick from being
                        ' written again if this dialog is closed without a choice.
                        SelectPickDate = False
                        frmPickDate = New ADPickDate
                        With frmPickDate
                            .ShowDialog()
                            ' The form is disposed as soon as ShowDialog returns, so the chosen
                            ' date is read from the shared fields and not from the form.
                            .Dispose()
                        End With
                        If SelectPickDate = True Then
                            ' The date is stored as an eight-digit year, month, day string, which
                            ' sorts and compares in the same order as the dates themselves.
                            DataGridView1.CurrentRow.Cells.Item("REFDATE").Value = Format((sPickDate), "yyyyMMdd")
                        End If
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "PROJCODE" Then
                        DataGridView1.CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                        DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        ' This lookup only fills the cell. The ITEMCODE branch below reloads
                        ' description, unit and price only if the caller passed MIsEdit as true,
                        ' because a value from the lookup is not a question mark.
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PKNGUNIT" Then
                        ' The packing-unit lookup is keyed on unitcode but passes unitdesc as its
                        ' fourth argument, whereas the other lookups pass the same name in both
                        ' places.
                        DataGridView1.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                        DataGridView1.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    End If
                    ' Focus goes back to the grid after any dialog, so editing resumes in the same
                    ' cell.
                    .Focus()
                End With
            End If
            ' From here each branch reacts to the current column's name, upper-cased so the test
            ' does not depend on how the column was named. Columns with an H_ prefix open a lookup
            ' unconditionally and then check the result, while plain columns check what was typed.
            ' A column that matches no branch falls straight through to RefrTotal.
            With DataGridView1
                'Location Code
                If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                    ' sYearTag is appended to the table name, so the location is checked in the
                    ' year-specific table. Both brancode and locacode go through Val, so a blank
                    ' or non-numeric entry compares as 0.
                    mQuery = "Select * from icloca" & sYearTag & " "
                    mQuery &= "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                    ' Cancelled and inactive locations are excluded, and a null flag counts as
                    ' neither.
                    mQuery &= "and (inactive is null or inactive<=0) "
                    mQuery &= "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                    Dim DT As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    ' Every code check in this method follows one rule: finding no row is an error
                    ' only when the cell holds non-blank text, so an empty cell passes silently.
                    ' The message, cell selection and beep only warn; they do not clear or restore
                    ' the rejected value.
                    If DT.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        ' A found row whose code is null counts as invalid only when the caller's
                        ' M_RowIndex is not the grid's last row. A found row with a real code
                        ' needs no further action for locations.
                        If IsDBNull(DT.Rows(0).Item("locacode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                    End If
                    'Help Location Code
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_LOCACODE" Then
                    ' Unlike the LOCACODE lookup above, this lookup passes brancode.Text as typed
                    ' rather than through Val.
                    DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", brancode.Text, "")
                    ' This query has no inactive filter, unlike the LOCACODE branch, so an
                    ' inactive location passes the check here.
                    mQuery = "Select * from icloca" & sYearTag & " "
                    mQuery &= "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                    mQuery &= "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                    Dim DT As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    ' The help-column branches report through mErrMessage and leave txtMessage as
                    ' it was set at the top of the guard.
                    mErrMessage = " "
                    If DT.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(DT.Rows(0).Item("locacode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                    'CHECK CODE
                    If DataGridView1.CurrentRow.Cells("itemcode").Value = "?" Then
                        ' Typing a question mark as the item code opens the item lookup and forces
                        ' MIsEdit. The details below are then refreshed even when the caller did
                        ' not ask for it.
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                        MIsEdit = True
                    End If
                    ' sperdesc's selected value is copied into spercode on each item-code pass,
                    ' whether or not the item is reloaded.
                    spercode.Text = sperdesc.SelectedValue
                    ' Item details and price are reloaded only when MIsEdit is true. Otherwise the
                    ' row keeps its current rate and tax, and only the money chain below is
                    ' recalculated.
                    If MIsEdit = True Then
                        Dim dt As DataTable
                        mQuery = "Select a.* "
                        mQuery &= "from icitems" & sYearTag & " a "
                        ' As with locations, a null iscancel or inactive flag counts as not set,
                        ' so such items are accepted.
                        mQuery &= "where (a.iscancel is null or a.iscancel<=0) "
                        mQuery &= "and (a.inactive is null or a.inactive<=0) "
                        ' Single quotes are doubled so that a code containing an apostrophe stays
                        ' inside the SQL literal. Prefixing an empty string turns a Nothing cell
                        ' value into an empty string before Replace runs.
                        mQuery &= "and a.itemcode='" & Replace("" & DataGridView1.CurrentRow.Cells("itemcode").Value, "'", "''") & "' "
                        dt = getdata(dsnCompType, dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        ' itemdesc is blanked before the result is checked, so a failed lookup
                        ' does not leave the previous item's description on the row.
                        DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                        If dt.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dt.Rows(0).Item("itemcode")) = True Then
                                ' As with locations, a found item whose code is null is an error
                                ' only away from the last row. The description then stays blank
                                ' from the reset above.
                                If Len(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    txtMessage.Text = "Invalid Code, please enter a valid one!"
                                    .CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                ' refitemcode and itemdesc are set to empty first and overwritten
                                ' only when the database value is not null, so a null column
                                ' clears the cell. pkngunit, packsize and wtpunit are instead left
                                ' unchanged when null.
                                DataGridView1.CurrentRow.Cells.Item("refitemcode").Value = ""
                                If IsDBNull(dt.Rows(0).Item("refitemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells.Item("refitemcode").Value = Trim(dt.Rows(0).Item("refitemcode"))
                                End If
                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dt.Rows(0).Item("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dt.Rows(0).Item("itemdesc"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dt.Rows(0).Item("pkngunit"))
                                    ' The unit also goes to the form-level pkngunit text box,
                                    ' alongside packsize and wtpunit below.
                                    pkngunit.Text = Trim(dt.Rows(0).Item("pkngunit"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("packsize")) = True Then
                                Else
                                    ' packsize and wtpunit are held only in form-level text boxes,
                                    ' not in the row. The QTY, QTYC and QTYP branches read them
                                    ' from there, so they hold the figures of whichever item was
                                    ' looked up most recently, on any row.
                                    packsize.Text = Val(dt.Rows(0).Item("packsize"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dt.Rows(0).Item("wtpunit"))
                                End If
                                ' Both values default to 0, so an item with no rate row for this
                                ' branch gets a rate and tax percentage of 0. That replaces any
                                ' figure already in the row.
                                Dim mStaxPct As Double = 0, mprice As Double = 0
                                ' Unlike the item table, the rate table name has no year tag. It
                                ' is filtered by branch and by the item code now in the cell,
                                ' trimmed and with quotes doubled.
                                mQuery = "select * from icitemrate a "
                                mQuery &= "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                                mQuery &= "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value), "'", "''") & "' "
                                Dim DTp = getdata(dsnCompType, dsnCompStr, mQuery)
                                ' If several rate rows match, only the first one returned is used.
                                If DTp.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(DTp.Rows(0).Item("whprice")) = True Then
                                    Else
                                        mprice = Val(DTp.Rows(0).Item("whprice"))
                                    End If
                                    If IsDBNull(DTp.Rows(0).Item("staxpct")) = True Then
                                    Else
                                        mStaxPct = Val(DTp.Rows(0).Item("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = mStaxPct
                                DataGridView1.CurrentRow.Cells("rate").Value = mprice
                            End If
                        End If
                    End If
                    ' The money chain always runs in this order, and each step reads the cell
                    ' written by the step before: amount = qty × rate to 2 places; discamnt =
                    ' amount × discpct/100 to whole units; staxamnt = (amount − discamnt) ×
                    ' staxpct/100; amtbcomm2 = amount − discamnt + staxamnt; netamnt = amtbcomm2 −
                    ' commamnt2; commamnt = netamnt × commpct/100. Example with qty 10, rate 12.5,
                    ' discpct 5, staxpct 17, commamnt2 0, commpct 2, taking Calc_Divide(5, 100) as
                    ' 0.05: 125, then 6.25 rounds to 6, 20.23, 139.23, 139.23 and 2.78.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    ' Math.Round without a mode rounds halves to even, so a discount of 2.5
                    ' becomes 2 and one of 3.5 becomes 4.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    ' This method reads commamnt2 but never writes it. commamnt is then taken on
                    ' the net figure, after commamnt2 has already been subtracted.
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    ' The row's location, item code and description are copied into the header
                    ' text boxes before ShowStock is called, so those boxes already show the
                    ' current row when it runs.
                    locacode.Text = DataGridView1.CurrentRow.Cells.Item("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells.Item("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells.Item("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_ITEMCODE" Then
                    ' The lookup runs unconditionally and MIsEdit is forced to true, so the test
                    ' on the next line always passes and the item is always reloaded.
                    DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    MIsEdit = True
                    If MIsEdit = True Then
                        ' GetItems takes the place of the inline query in the ITEMCODE branch. The
                        ' fill-in after it matches that branch, except that errors go to
                        ' mErrMessage.
                        Dim dtItems = GetItems(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)
                        mErrMessage = " "
                        If dtItems.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)) > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dtItems.Rows(0).Item("itemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    mErrMessage = "Invalid Code, please enter a valid one!"
                                    .CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                DataGridView1.CurrentRow.Cells.Item("refitemcode").Value = ""
                                If IsDBNull(dtItems.Rows(0).Item("refitemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells.Item("refitemcode").Value = Trim(dtItems.Rows(0).Item("refitemcode"))
                                End If
                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dtItems.Rows(0).Item("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dtItems.Rows(0).Item("itemdesc"))
                                End If
                                If IsDBNull(dtItems.Rows(0).Item("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItems.Rows(0).Item("pkngunit"))
                                    pkngunit.Text = Trim(dtItems.Rows(0).Item("pkngunit"))
                                End If
                                If IsDBNull(dtItems.Rows(0).Item("packsize")) = True Then
                                Else
                                    packsize.Text = Val(dtItems.Rows(0).Item("packsize"))
                                End If
                                If IsDBNull(dtItems.Rows(0).Item("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dtItems.Rows(0).Item("wtpunit"))
                                End If
                                Dim mStaxPct As Double = 0, mprice As Double = 0
                                mQuery = "select * from icitemrate a "
                                mQuery &= "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                                mQuery &= "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value), "'", "''") & "' "
                                Dim DTp = getdata(dsnCompType, dsnCompStr, mQuery)
                                If DTp.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(DTp.Rows(0).Item("whprice")) = True Then
                                    Else
                                        mprice = Val(DTp.Rows(0).Item("whprice"))
                                    End If
                                    If IsDBNull(DTp.Rows(0).Item("staxpct")) = True Then
                                    Else
                                        mStaxPct = Val(DTp.Rows(0).Item("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = mStaxPct
                                DataGridView1.CurrentRow.Cells("rate").Value = mprice
                            End If
                        End If
                    End If
                    ' The chain runs even when the lookup fails, using whatever rate and tax
                    ' percentage the row already holds.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    locacode.Text = DataGridView1.CurrentRow.Cells.Item("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells.Item("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells.Item("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                    'CHECK CODE
                    If DataGridView1.CurrentRow.Cells("refitemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                        MIsEdit = True
                    End If
                    spercode.Text = sperdesc.SelectedValue
                    If MIsEdit = True Then
                        Dim dt As DataTable
                        mQuery = "Select a.* "
                        mQuery &= "from icitems" & sYearTag & " a "
                        mQuery &= "where (a.iscancel is null or a.iscancel<=0) "
                        mQuery &= "and (a.inactive is null or a.inactive<=0) "
                        ' If several items share the same reference code, the first row returned
                        ' is the one used.
                        mQuery &= "and a.refitemcode='" & Replace("" & DataGridView1.CurrentRow.Cells("refitemcode").Value, "'", "''") & "' "
                        dt = getdata(dsnCompType, dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                        If dt.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells.Item("refitemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            ' Here the null test is on refitemcode, the column the search used.
                            ' The last-row exception works as in the other checks.
                            If IsDBNull(dt.Rows(0).Item("refitemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells.Item("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    txtMessage.Text = "Invalid Code, please enter a valid one!"
                                    .CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                ' itemcode is cleared and then refilled from the found item,
                                ' because the rate lookup a few lines down is keyed on the
                                ' itemcode in the cell and not on the reference code.
                                DataGridView1.CurrentRow.Cells.Item("itemcode").Value = ""
                                If IsDBNull(dt.Rows(0).Item("itemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells.Item("itemcode").Value = Trim(dt.Rows(0).Item("itemcode"))
                                End If
                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dt.Rows(0).Item("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dt.Rows(0).Item("itemdesc"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dt.Rows(0).Item("pkngunit"))
                                    pkngunit.Text = Trim(dt.Rows(0).Item("pkngunit"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("packsize")) = True Then
                                Else
                                    packsize.Text = Val(dt.Rows(0).Item("packsize"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dt.Rows(0).Item("wtpunit"))
                                End If
                                Dim mStaxPct As Double = 0, mprice As Double = 0
                                mQuery = "select * from icitemrate a "
                                mQuery &= "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                                ' The rate query reads the itemcode just copied from the found
                                ' item, so the price and tax belong to that item.
                                mQuery &= "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value), "'", "''") & "' "
                                Dim DTp = getdata(dsnCompType, dsnCompStr, mQuery)
                                If DTp.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(DTp.Rows(0).Item("whprice")) = True Then
                                    Else
                                        mprice = Val(DTp.Rows(0).Item("whprice"))
                                    End If
                                    If IsDBNull(DTp.Rows(0).Item("staxpct")) = True Then
                                    Else
                                        mStaxPct = Val(DTp.Rows(0).Item("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = mStaxPct
                                DataGridView1.CurrentRow.Cells("rate").Value = mprice
                            End If
                        End If
                    End If
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    locacode.Text = DataGridView1.CurrentRow.Cells.Item("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells.Item("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells.Item("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFITEMCODE" Then
                    ' Unlike REFITEMCODE, this branch always opens the lookup and forces MIsEdit,
                    ' so the fill-in below always runs. Like REFITEMCODE, and unlike the other H_
                    ' branches, it reports through txtMessage.
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    MIsEdit = True
                    spercode.Text = sperdesc.SelectedValue
                    If MIsEdit = True Then
                        Dim dt As DataTable
                        mQuery = "Select a.* "
                        mQuery &= "from icitems" & sYearTag & " a "
                        mQuery &= "where (a.iscancel is null or a.iscancel<=0) "
                        mQuery &= "and (a.inactive is null or a.inactive<=0) "
                        mQuery &= "and a.refitemcode='" & Replace("" & DataGridView1.CurrentRow.Cells("refitemcode").Value, "'", "''") & "' "
                        dt = getdata(dsnCompType, dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                        If dt.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells.Item("refitemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dt.Rows(0).Item("refitemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells.Item("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    txtMessage.Text = "Invalid Code, please enter a valid one!"
                                    .CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                DataGridView1.CurrentRow.Cells.Item("itemcode").Value = ""
                                If IsDBNull(dt.Rows(0).Item("itemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells.Item("itemcode").Value = Trim(dt.Rows(0).Item("itemcode"))
                                End If
                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dt.Rows(0).Item("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dt.Rows(0).Item("itemdesc"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dt.Rows(0).Item("pkngunit"))
                                    pkngunit.Text = Trim(dt.Rows(0).Item("pkngunit"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("packsize")) = True Then
                                Else
                                    packsize.Text = Val(dt.Rows(0).Item("packsize"))
                                End If
                                If IsDBNull(dt.Rows(0).Item("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dt.Rows(0).Item("wtpunit"))
                                End If
                                Dim mStaxPct As Double = 0, mprice As Double = 0
                                mQuery = "select * from icitemrate a "
                                mQuery &= "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
                                mQuery &= "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells.Item("itemcode").Value), "'", "''") & "' "
                                Dim DTp = getdata(dsnCompType, dsnCompStr, mQuery)
                                If DTp.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(DTp.Rows(0).Item("whprice")) = True Then
                                    Else
                                        mprice = Val(DTp.Rows(0).Item("whprice"))
                                    End If
                                    If IsDBNull(DTp.Rows(0).Item("staxpct")) = True Then
                                    Else
                                        mStaxPct = Val(DTp.Rows(0).Item("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = mStaxPct
                                DataGridView1.CurrentRow.Cells("rate").Value = mprice
                            End If
                        End If
                    End If
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    locacode.Text = DataGridView1.CurrentRow.Cells.Item("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells.Item("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells.Item("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_PKNGUNIT" Then
                    ' Only the lookup runs for this column. The chosen unit is neither checked nor
                    ' used to recalculate quantities here.
                    DataGridView1.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", brancode.Text, "")
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_PCTRCODE" Then
                    ' The profit-center lookup is followed by a check against glprofctrs. That
                    ' table has no year tag and no branch filter, and the code is compared as a
                    ' number through Val.
                    DataGridView1.CurrentRow.Cells("pctrcode").Value = HelpShow("pctrcode", Me.Name, "", "pctrcode", brancode.Text, "")
                    'Profit Center
                    mQuery = "Select * from glprofctrs "
                    mQuery &= "where (iscancel is null or iscancel<=0) "
                    mQuery &= "and pctrcode=" & Val(DataGridView1.CurrentRow.Cells("pctrcode").Value) & " "
                    Dim dtl As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If dtl.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtl.Rows(0).Item("pctrcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            ' IIf evaluates both of its arguments; both are plain reads here. A
                            ' null description becomes an empty string.
                            DataGridView1.CurrentRow.Cells("pctrdesc").Value = IIf(IsDBNull(dtl.Rows(0).Item("pctrdesc")) = True, "", dtl.Rows(0).Item("pctrdesc"))
                        End If
                    End If
                    'Qty
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTY" Then
                    ' Editing the total quantity splits it, according to the row's packing unit,
                    ' into a whole part stored in qtyc and a remainder in pieces stored in qtyp.
                    ' The split uses the form-level packsize and wtpunit. For a unit that no case
                    ' matches, both Decimal locals keep their starting 0, and 0 is written to both
                    ' cells.
                    Dim mPkngUnit As String
                    mPkngUnit = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    Dim mQty As Decimal = 0
                    ' Val reads the leading number of the cell text, so a blank or non-numeric
                    ' quantity counts as 0.
                    mQty = Val(DataGridView1.CurrentRow.Cells.Item("QTY").Value)
                    Dim mPackSize As Decimal, mWtperUnit As Decimal
                    ' A blank or non-numeric packsize or wtpunit text also reads as 0, and that 0
                    ' is what goes to calcDiv as the divisor.
                    mPackSize = Val(packsize.Text)
                    mWtperUnit = Val(wtpunit.Text)
                    Dim mTypeC As Integer, mTypeP As Integer
                    Dim mQtyP As Decimal, mQtyC As Decimal
                    Dim mAfterDot As Decimal, mAfterDotQty As Decimal
                    mAfterDotQty = calcDiv(mWtperUnit, mPackSize)
                    ' The unit is trimmed and upper-cased before matching, so "box " and "BOX"
                    ' both take the BOX case.
                    Select Case UCase(mPkngUnit)
                        Case "SQM" 'OK
                            mAfterDot = mQty
                            ' For SQM the quantity is divided by wtpunit and kept to 3 decimals.
                            ' The whole part becomes qtyc, and the fraction times packsize becomes
                            ' qtyp. Example with wtpunit 1.44, packsize 10 and qty 5, taking
                            ' calcDiv as plain division: 5 / 1.44 gives 3.472, so qtyc is 3 and
                            ' qtyp is 4.72, stored as 5.
                            mQtyC = Math.Round(calcDiv(mAfterDot, mWtperUnit), 3)
                            ' Int takes the floor, so for a negative quantity the whole part
                            ' rounds down and the fraction stays positive; for example, −2.5 gives
                            ' −3 and 0.5.
                            mQtyP = mQtyC - Int(mQtyC)
                            mQtyP = Math.Round(mQtyP * mPackSize, 3)
                            mQtyC = Int(mQtyC)
                        Case "PCS" 'OK
                            ' PCS and SET keep the whole quantity in qtyp with qtyc at 0, so no
                            ' pack conversion happens for them.
                            mAfterDot = 0
                            mQtyC = 0
                            mQtyP = mQty
                        Case "SET" 'OK
                            mAfterDot = 0
                            mQtyC = 0
                            mQtyP = mQty
                        Case "BOX" 'OK
                            mAfterDot = 0
                            ' BOX divides the quantity by packsize. With packsize 12 and qty 30,
                            ' 2.5 gives qtyc 2 and qtyp 0.5 × 12 = 6.
                            mQtyC = Math.Round(calcDiv(mQty, mPackSize), 3)
                            mQtyP = mQtyC - Int(mQtyC)
                            mQtyP = Math.Round(mQtyP * mPackSize, 3)
                            mQtyC = Int(mQtyC)
                    End Select
                    ' Convert.ToInt32 on a Decimal rounds to the nearest integer, with halves
                    ' going to even; it does not truncate. mQtyC is already whole, but a
                    ' remainder of 3.6 pieces is stored in qtyp as 4, and 2.5 as 2.
                    mTypeC = Convert.ToInt32(mQtyC)
                    mTypeP = Convert.ToInt32(mQtyP)
                    ' Only qtyc and qtyp are written. qty itself stays as typed, and the money
                    ' chain below uses it.
                    DataGridView1.CurrentRow.Cells.Item("qtyc").Value = mTypeC
                    DataGridView1.CurrentRow.Cells.Item("qtyp").Value = mTypeP
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYC" Then
                    ' Editing either part rebuilds the total quantity from qtyc and qtyp and then
                    ' reruns the money chain. This branch and the QTYP branch do the same
                    ' calculation.
                    Dim mPkngUnit As String
                    mPkngUnit = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    Dim mQty As Decimal = 0, mQtyC As Decimal = 0, mQtyP As Decimal = 0
                    mQty = Val(DataGridView1.CurrentRow.Cells.Item("QTY").Value)
                    mQtyC = Val(DataGridView1.CurrentRow.Cells.Item("QTYC").Value)
                    mQtyP = Val(DataGridView1.CurrentRow.Cells.Item("QTYP").Value)
                    Dim mPackSize As Decimal, mWtperUnit As Decimal
                    mPackSize = Val(packsize.Text)
                    mWtperUnit = Val(wtpunit.Text)
                    Dim mBeforeDotP As Decimal, mBeforeDotC As Decimal
                    Dim mAfterDot As Decimal, mAfterDotQty As Decimal
                    mAfterDotQty = calcDiv(mWtperUnit, mPackSize)
                    Select Case UCase(mPkngUnit)
                        Case "SQM"
                            ' For SQM each unit of qtyc counts as wtpunit and each piece as
                            ' wtpunit / packsize. Example with wtpunit 1.44, packsize 10, qtyc 3
                            ' and qtyp 5, taking calcDiv as plain division: 4.32 + 0.72 = 5.04.
                            mQty = (mQtyC * mWtperUnit) + (mQtyP * mAfterDotQty)
                        Case "PCS"
                            ' PCS, SET and BOX all compute qtyc × packsize + qtyp; for example,
                            ' packsize 12, qtyc 2 and qtyp 6 give 30. For PCS and SET the QTY
                            ' branch leaves qtyc at 0, but a qtyc typed here is still multiplied
                            ' by packsize.
                            mQty = Val(mQtyC) * mPackSize
                            mQty = mQty + mQtyP
                        Case "SET"
                            mQty = Val(mQtyC) * mPackSize
                            mQty = mQty + mQtyP
                        Case "BOX"
                            mQty = Val(mQtyC) * mPackSize
                            mQty = mQty + mQtyP
                    End Select
                    ' For a unit that no case matches, mQty keeps the value read from the cell, so
                    ' qty is written back unchanged and only the money chain moves.
                    DataGridView1.CurrentRow.Cells.Item("QTY").Value = mQty
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYP" Then
                    ' Same rebuild as the QTYC branch, so a change to either part gives the same
                    ' total quantity.
                    Dim mPkngUnit As String
                    mPkngUnit = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    Dim mQty As Decimal = 0, mQtyC As Decimal = 0, mQtyP As Decimal = 0
                    mQty = Val(DataGridView1.CurrentRow.Cells.Item("QTY").Value)
                    mQtyC = Val(DataGridView1.CurrentRow.Cells.Item("QTYC").Value)
                    mQtyP = Val(DataGridView1.CurrentRow.Cells.Item("QTYP").Value)
                    Dim mPackSize As Decimal, mWtperUnit As Decimal
                    mPackSize = Val(packsize.Text)
                    mWtperUnit = Val(wtpunit.Text)
                    Dim mBeforeDotP As Decimal, mBeforeDotC As Decimal
                    Dim mAfterDot As Decimal, mAfterDotQty As Decimal
                    mAfterDotQty = calcDiv(mWtperUnit, mPackSize)
                    Select Case UCase(mPkngUnit)
                        Case "SQM"
                            mQty = (mQtyC * mWtperUnit) + (mQtyP * mAfterDotQty)
                        Case "PCS"
                            mQty = Val(mQtyC) * mPackSize
                            mQty = mQty + mQtyP
                        Case "SET"
                            mQty = Val(mQtyC) * mPackSize
                            mQty = mQty + mQtyP
                        Case "BOX"
                            mQty = Val(mQtyC) * mPackSize
                            mQty = mQty + mQtyP
                    End Select
                    DataGridView1.CurrentRow.Cells.Item("QTY").Value = mQty
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "RATE" Then
                    ' A new rate reruns the whole chain from amount, so an amount typed earlier on
                    ' this row is replaced by qty × rate.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    'Amount
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "AMOUNT" Then
                    ' A typed amount is kept, and the discount, tax, net and commission follow it.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    ' Example: a typed amount of 200 with discpct 7.5 gives discamnt 15, and tax
                    ' is then taken on 185.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    'Disc Pct
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "DISCPCT" Then
                    ' The percentage drives the discount: discamnt is recalculated from it before
                    ' the rest of the chain. The limit check that follows applies whatever the
                    ' branch code, unlike the check in the DISCAMNT branch.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    ' The check runs only when a positive discount results and sRetailDiscLimit, a
                    ' percentage, is above 0. A limit of 0 or less turns the check off.
                    If Val(DataGridView1.CurrentRow.Cells("discamnt").Value) > 0 And sRetailDiscLimit > 0 Then
                        Dim sDiscAmnt As Double
                        Dim sAmount As Double, sDiscLimit As Double
                        sAmount = Val(DataGridView1.CurrentRow.Cells("amount").Value)
                        sDiscAmnt = Val(DataGridView1.CurrentRow.Cells("discamnt").Value)
                        ' The allowed amount is rounded to whole units, the same way as discamnt.
                        ' With amount 1000 and a limit of 10, sDiscLimit is 100: discpct 12 gives
                        ' 120 and is refused, while discpct 10 gives 100 and passes.
                        sDiscLimit = Math.Round(sAmount * (sRetailDiscLimit / 100), 0)

                        ' Either test on its own refuses the entry. With amount 10 and a limit of
                        ' 10, discpct 10.4 gives a discamnt of 1, which equals the allowed 1, but
                        ' the entry is still refused because 10.4 is above 10.
                        If sDiscAmnt > sDiscLimit Or Val(DataGridView1.CurrentRow.Cells("discpct").Value) > sRetailDiscLimit Then
                            txtMessage.Text = "Sorry your discount exceeds limit percentage!"
                            ' MsgBox blocks until it is dismissed, so the row still shows the
                            ' refused figures while the box is open; they are reset after it
                            ' closes.
                            MsgBox("Sorry your discount exceeds limit percentage!")
                            .CurrentCell.Selected = True
                            Beep()
                            ' A refusal clears both discount cells and reruns the chain without a
                            ' discount. The row returns to its undiscounted totals, not to any
                            ' earlier discount.
                            DataGridView1.CurrentRow.Cells("discpct").Value = 0
                            DataGridView1.CurrentRow.Cells("discamnt").Value = 0
                            DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                            DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                            DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                        End If
                    End If
                    '=== Start Date - 5/24/2024 Retail Discount Limit ===
                    'Disc Amount
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "DISCAMNT" Then
                    ' Here the limit applies only to brancode 1 and 2. Because discpct is tested
                    ' as well, a row whose existing percentage is already above the limit is reset
                    ' even when the typed amount is within it. A typed amount within the limit is
                    ' kept as entered; discpct is not recalculated from it, but the tax, net and
                    ' commission follow it.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    ' The limit is computed, rounded and enforced in the same way as in the
                    ' DISCPCT branch. For example, with amount 500 and a limit of 10 the allowed
                    ' amount is 50, so a typed 60 is refused.
                    If (Val(brancode.Text) = 1 Or Val(brancode.Text) = 2) And Val(DataGridView1.CurrentRow.Cells("discamnt").Value) > 0 And sRetailDiscLimit > 0 Then
                        Dim sDiscAmnt As Double
                        Dim sAmount As Double, sDiscLimit As Double
                        sAmount = Val(DataGridView1.CurrentRow.Cells("amount").Value)
                        sDiscAmnt = Val(DataGridView1.CurrentRow.Cells("discamnt").Value)
                        sDiscLimit = Math.Round(sAmount * (sRetailDiscLimit / 100), 0)

                        If sDiscAmnt > sDiscLimit Or Val(DataGridView1.CurrentRow.Cells("discpct").Value) > sRetailDiscLimit Then
                            txtMessage.Text = "Sorry your discount exceeds limit percentage!"
                            MsgBox("Sorry your discount exceeds limit percentage!")
                            .CurrentCell.Selected = True
                            Beep()
                            DataGridView1.CurrentRow.Cells("discpct").Value = 0
                            DataGridView1.CurrentRow.Cells("discamnt").Value = 0
                            DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                            DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                            DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                            DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                        End If
                    End If
                    '=== End Date - 5/24/2024 Retail Discount Limit ===
                    'Stax Pct
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "STAXPCT" Then
                    ' Tax is recalculated from the new percentage on the discounted amount, and
                    ' amtbcomm2, netamnt and commamnt follow. The netamnt that remains is the one
                    ' written after amtbcomm2.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    'Stax Amount
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "STAXAMNT" Then
                    ' A typed tax amount is kept, and staxpct is not recalculated from it. The
                    ' totals after it are rebuilt around the typed figure.
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                    'Netamnt
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "NETAMNT" Then
                    ' A typed net amount is not kept. netamnt is rebuilt as amount − discamnt +
                    ' staxamnt − commamnt2, and commamnt follows from that rebuilt figure.
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 2)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 2)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                    ' A question mark opens the profit-center lookup before the code is checked.
                    ' Any other typed value goes straight to the check, whereas the H_PCTRCODE
                    ' branch always opens the lookup.
                    If DataGridView1.CurrentRow.Cells("PCTRCODE").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    End If
                    'Profit Center
                    mQuery = "Select * from glprofctrs "
                    mQuery &= "where (iscancel is null or iscancel<=0) "
                    mQuery &= "and pctrcode=" & Val(DataGridView1.CurrentRow.Cells("pctrcode").Value) & " "
                    ' The code is compared as a number and results are handled as in the
                    ' H_PCTRCODE branch: errors go to mErrMessage, and pctrdesc is filled in when
                    ' a row is found.
                    Dim DTP As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If DTP.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(DTP.Rows(0).Item("pctrcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            DataGridView1.CurrentRow.Cells("pctrdesc").Value = IIf(IsDBNull(DTP.Rows(0).Item("pctrdesc")) = True, "", DTP.Rows(0).Item("pctrdesc"))
                        End If
                    End If
                End If
            End With
            ' RefrTotal runs after every branch, and also when the current column matches none, so
            ' the totals it refreshes follow each edit made while the guard holds.
            RefrTotal()
        End If
    End Sub


End Class
