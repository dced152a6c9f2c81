' Keeps one line of a sales grid consistent after the user edits or looks up a cell.
' Datagridupdate1 first locks or unlocks the rate and discount columns from two permission values.
' Then, only in add/edit mode on a writable, non-empty grid, it dispatches on the current column's
' name. Code columns are checked against database tables, and item lookups fill description, unit,
' pack data, price and tax. Quantity columns convert between a total qty and the qtyc/qtyp counts,
' and each money edit reruns a fixed chain from amount down to commission. Results go to the row's
' cells, to the form text boxes that ShowStock and the quantity branches read, and to txtMessage
' or mErrMessage, and RefrTotal runs at the end.
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called with the index of the row being worked on, whether the help key started the call, and
    ''' whether an item or reference code should be looked up. MIsEdit is ByVal, so the branches
    ''' that set it to True change only this call's copy. M_RowIndex is used only to spare the last
    ''' row (index Rows.Count - 1) from the null-code warning: with 5 rows, index 4 gets no warning
    ''' on that path.
    ''' </summary>
    Private Sub Datagridupdate1(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        ' The column locks run on every call, before the AddMode test, so they also apply while
        ' the grid is only being viewed. A SEditSaleRate of zero or below makes rate and amount
        ' read-only and tints them lavender; any positive value makes them editable and white.
        If SEditSaleRate <= 0 Then
            Me.DataGridView1.Columns.Item("rate").ReadOnly = True
            Me.DataGridView1.Columns.Item("amount").ReadOnly = True
            Me.DataGridView1.Columns.Item("rate").DefaultCellStyle.BackColor = Color.Lavender
            Me.DataGridView1.Columns.Item("amount").DefaultCellStyle.BackColor = Color.Lavender
        Else
            Me.DataGridView1.Columns.Item("rate").ReadOnly = False
            Me.DataGridView1.Columns.Item("amount").ReadOnly = False
            Me.DataGridView1.Columns.Item("rate").DefaultCellStyle.BackColor = Color.White
            Me.DataGridView1.Columns.Item("amount").DefaultCellStyle.BackColor = Color.White
        End If
        ' The same rule applies to the discount pair, driven by SEditSaleDisc. The discount limit
        ' warnings in the DISCPCT and DISCAMNT branches also need SEditSaleDisc <= 0, so a user
        ' with a positive value gets editable discount columns and no limit warning.
        If SEditSaleDisc <= 0 Then
            Me.DataGridView1.Columns.Item("discpct").ReadOnly = True
            Me.DataGridView1.Columns.Item("discamnt").ReadOnly = True
            Me.DataGridView1.Columns.Item("discpct").DefaultCellStyle.BackColor = Color.Lavender
            Me.DataGridView1.Columns.Item("discamnt").DefaultCellStyle.BackColor = Color.Lavender
        Else
            Me.DataGridView1.Columns.Item("discpct").ReadOnly = False
            Me.DataGridView1.Columns.Item("discamnt").ReadOnly = False
            Me.DataGridView1.Columns.Item("discpct").DefaultCellStyle.BackColor = Color.White
            Me.DataGridView1.Columns.Item("discamnt").DefaultCellStyle.BackColor = Color.White
        End If

        ' Everything after this needs AddMode of 1 or more, a grid that is not read-only, and at
        ' least one row. Otherwise the method ends after the column locks, and RefrTotal is not
        ' called. VB's And evaluates all three tests. txtMessage is reset to a single space so an
        ' old warning does not stay on screen while the new cell is handled.
        If (AddMode >= 1) And (Not Me.DataGridView1.ReadOnly) And DataGridView1.RowCount > 0 Then
            txtMessage.Text = " "
            ' With the help key, a lookup window is opened for the current column, and its return
            ' value is written into the matching cell of the current row. Column names are
            ' compared in upper case, so the grid's own casing does not matter. The second With
            ' block below then runs for the same column, so a code picked here is validated in the
            ' same call. For ITEMCODE and REFITEMCODE, the item lookup there also needs MIsEdit to
            ' be True, unless the picked value is a single ?.
            If MIs_HelpKey = True Then
                With DataGridView1
                    If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                        ' HelpShow's result replaces the cell value as returned. brancode.Text is
                        ' passed through Val, so a blank or non-numeric branch box becomes 0.
                        DataGridView1.CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(brancode.Text), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "REFDATE" Then
                        ' SelectPickDate is reset before the dialog opens, so a True left over
                        ' from an earlier pick cannot make a dialog closed without a choice write
                        ' a date. After ShowDialog returns, SelectPickDate and sPickDate decide
                        ' whether and what to write.
                        SelectPickDate = False
                        Dim frmPickDate As New ADPickDate
                        With frmPickDate
                            .ShowDialog()
                            ' A form shown with ShowDialog is not disposed when it closes, so it
                            ' is disposed here once the modal call has returned.
                            .Dispose()
                        End With

                        If SelectPickDate = True Then
                            ' The chosen date is stored as eight-digit text in year, month, day
                            ' order, so the REFDATE cell holds a string rather than a DateTime.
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
                        ' The packing-unit lookup asks HelpShow with unitcode and unitdesc rather
                        ' than the column's own name, and its result goes into pkngunit.
                        DataGridView1.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                        ' The value chosen here is then checked by the PCTRCODE branch of the
                        ' second pass, which also fills pctrdesc on a match.
                        DataGridView1.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    End If
                    ' Focus goes back to the grid after the lookup or date window, so editing
                    ' continues in the same cell.
                    .Focus()
                End With
            End If
            ' The second pass runs whether or not the help key was used. The current column's name
            ' picks one branch, and only the first match runs. Columns not listed change nothing
            ' here, but RefrTotal still runs afterwards.
            With DataGridView1
                If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                    ' Location codes are numeric: the cell goes through Val, so "A7" becomes 0 and
                    ' "7B" becomes 7. Only locations of this branch that are neither cancelled nor
                    ' inactive match, and a null iscancel or inactive counts as not set. sYearTag
                    ' is appended to the table name, so the query reads the year-tagged icloca
                    ' table.
                    mQuery = "Select * from icloca" & sYearTag & " " _
                            & "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " " _
                            & "and (inactive is null or inactive<=0) " _
                            & "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                    Dim dtLoca As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    ' No match gives a warning only when the cell holds non-blank text, so an
                    ' empty location passes silently. The warning selects the cell and beeps but
                    ' leaves the value in place, and nothing here stops the user moving on.
                    If dtLoca.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            DataGridView1.CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        ' A found row whose locacode is null is also treated as invalid, except on
                        ' the last row. With 5 rows and M_RowIndex 4, no warning is given.
                        If IsDBNull(dtLoca.Rows(0)("locacode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_LOCACODE" Then
                    ' H_LOCACODE opens the location lookup without the help key, writes into
                    ' locacode, and then checks the result. Unlike the LOCACODE branch, its query
                    ' has no inactive filter. Its warning goes to mErrMessage, so txtMessage keeps
                    ' the single space set at the start.
                    DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", brancode.Text, "")
                    mQuery = "Select * from icloca" & sYearTag & " " _
                            & "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " " _
                            & "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                    Dim dtLoca As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If dtLoca.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            DataGridView1.CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtLoca.Rows(0)("locacode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then


                    ' Typing a single ? in itemcode opens the item lookup and forces the master
                    ' lookup below, even when the caller passed MIsEdit False. The comparison is
                    ' exact, so " ?" or "??" is treated as a code.
                    If DataGridView1.CurrentRow.Cells("itemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                        MIsEdit = True
                    End If
                    ' The value selected in sperdesc is copied into spercode.Text each time this
                    ' branch runs, whether or not an item is looked up.
                    spercode.Text = sperdesc.SelectedValue
                    ' Without MIsEdit or a ? lookup, the item master is not read. Description,
                    ' unit, price and tax stay as they are, and only the amount chain and
                    ' ShowStock run.
                    If MIsEdit = True Then
                        ' The code is sent as a quoted literal. The & "" turns a Nothing cell into
                        ' an empty string, and each single quote is doubled, so AB'12 is sent as
                        ' AB''12. Only active, non-cancelled items in the year-tagged icitems
                        ' table match, and only the first returned row is read.
                        mQuery = "Select a.* " _
                                & "from icitems" & sYearTag & " a " _
                                & "where (a.iscancel is null or a.iscancel<=0) " _
                                & "and (a.inactive is null or a.inactive<=0) " _
                                & "and a.itemcode='" & Replace(DataGridView1.CurrentRow.Cells("itemcode").Value & "", "'", "''") & "' "
                        Dim dtItem As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        ' itemdesc is blanked before the result is known. An unknown code
                        ' therefore leaves the row with a one-space description while the old
                        ' price, tax and unit stay.
                        DataGridView1.CurrentRow.Cells("itemdesc").Value = " "

                        ' An unknown non-blank code sets the warning, selects the cell and beeps.
                        ' A blank code gives no warning. In both cases the fields below are not
                        ' touched.
                        If dtItem.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            ' A match whose itemcode is null gets the same warning unless this is
                            ' the last row, and again fills nothing.
                            If IsDBNull(dtItem.Rows(0)("itemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    txtMessage.Text = "Invalid Code, please enter a valid one!"
                                    DataGridView1.CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                ' Fields are copied from the first matching row. refitemcode and
                                ' itemdesc are cleared first, so a null in the database empties
                                ' them. pkngunit, packsize and wtpunit have no clearing step, so a
                                ' null there keeps the previous value.
                                DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                                If IsDBNull(dtItem.Rows(0)("refitemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(dtItem.Rows(0)("refitemcode"))
                                End If


                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dtItem.Rows(0)("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dtItem.Rows(0)("itemdesc"))
                                End If

                                ' pkngunit goes to both the cell and the pkngunit text box. The
                                ' packsize and wtpunit boxes filled next are what the QTY, QTYC
                                ' and QTYP branches read, so they describe the item last looked
                                ' up, which need not be the row being edited.
                                If IsDBNull(dtItem.Rows(0)("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0)("pkngunit"))
                                    pkngunit.Text = Trim(dtItem.Rows(0)("pkngunit"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("packsize")) = True Then
                                Else
                                    ' Val turns the stored value into a number, so text such as
                                    ' "12 pcs" would become 12.
                                    packsize.Text = Val(dtItem.Rows(0)("packsize"))
                                End If
                                If IsDBNull(dtItem.Rows(0)("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dtItem.Rows(0)("wtpunit"))
                                End If

                                ' Price and tax start at 0 and are replaced only from a rate row.
                                ' An item with no rate for this branch therefore gets rate 0 and
                                ' staxpct 0, overwriting whatever the row held.
                                Dim dblstax As Double = 0
                                Dim dblprice As Double = 0
                                ' icitemrate has no year tag and is filtered by branch and item
                                ' code, so prices are per branch. whprice becomes the rate, and
                                ' only the first row is read if several match.
                                mQuery = "select * from icitemrate a " _
                                        & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " " _
                                        & "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), "'", "''") & "' "
                                Dim dtRate As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)

                                If dtRate.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(dtRate.Rows(0)("whprice")) = True Then
                                    Else
                                        dblprice = Val(dtRate.Rows(0)("whprice"))
                                    End If

                                    If IsDBNull(dtRate.Rows(0)("staxpct")) = True Then
                                    Else
                                        dblstax = Val(dtRate.Rows(0)("staxpct"))
                                    End If
                                End If
                                ' These two cells are written even when SEditSaleRate has made
                                ' rate read-only, because ReadOnly only stops the user typing, not
                                ' code assignments.
                                DataGridView1.CurrentRow.Cells("staxpct").Value = dblstax
                                DataGridView1.CurrentRow.Cells("rate").Value = dblprice

                            End If
                        End If
                    End If

                    ' The money chain must run in this order, since each line reads cells the line
                    ' before just wrote: amount = qty × rate; discamnt from amount and discpct;
                    ' staxamnt on amount minus discount; amtbcomm2 = amount − discount + tax;
                    ' netamnt = amtbcomm2 − commamnt2; and commamnt from netamnt and commpct. Each
                    ' step is rounded to whole units by Math.Round, which rounds halves to even.
                    ' So qty 3 at rate 12.5 gives 37.5, stored as 38, while 2.5 would be stored as
                    ' 2.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    ' The row's existing discpct is reapplied to the new amount. If
                    ' Calc_Divide(10, 100) yields 0.1, an amount of 250 with 10 percent gives a
                    ' discamnt of 25.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    ' Tax is charged on the discounted amount. Continuing the example, staxpct 17
                    ' on 250 − 25 = 225 gives 38.25, stored as 38, taking Calc_Divide(17, 100) as
                    ' 0.17.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    ' In the example, amtbcomm2 = 250 − 25 + 38 = 263.
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    ' commamnt2 is only read in this method, never written, so whatever it already
                    ' holds is subtracted. With 0, the net stays 263.
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    ' commamnt is worked out last from the net and does not feed back into
                    ' netamnt. If Calc_Divide(2, 100) yields 0.02, commpct 2 on 263 gives 5.26,
                    ' stored as 5.
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)


                    ' The location, item code and description are copied into the form's text
                    ' boxes just before ShowStock, so anything it reads from those boxes matches
                    ' this row.
                    locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value

                    ShowStock()

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_ITEMCODE" Then

                    ' H_ITEMCODE opens the item lookup directly and sets MIsEdit to True, so the
                    ' lookup that follows is not skipped. It reads the item through GetItems
                    ' instead of an inline query and does not blank itemdesc first. Its warnings
                    ' go to mErrMessage rather than txtMessage.
                    DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    MIsEdit = True
                    If MIsEdit = True Then
                        ' The result of GetItems is read with the same column names as the inline
                        ' item query, and only its first row is used.
                        Dim dtItem As DataTable = GetItems(DataGridView1.CurrentRow.Cells("itemcode").Value)
                        mErrMessage = " "

                        If dtItem.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dtItem.Rows(0)("itemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    mErrMessage = "Invalid Code, please enter a valid one!"
                                    DataGridView1.CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                                If IsDBNull(dtItem.Rows(0)("refitemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(dtItem.Rows(0)("refitemcode"))
                                End If


                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dtItem.Rows(0)("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dtItem.Rows(0)("itemdesc"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0)("pkngunit"))
                                    pkngunit.Text = Trim(dtItem.Rows(0)("pkngunit"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("packsize")) = True Then
                                Else
                                    packsize.Text = Val(dtItem.Rows(0)("packsize"))
                                End If
                                If IsDBNull(dtItem.Rows(0)("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dtItem.Rows(0)("wtpunit"))
                                End If
                                Dim dblstax As Double = 0
                                Dim dblprice As Double = 0
                                mQuery = "select * from icitemrate a " _
                                        & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " " _
                                        & "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), "'", "''") & "' "
                                Dim dtRate As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)

                                If dtRate.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(dtRate.Rows(0)("whprice")) = True Then
                                    Else
                                        dblprice = Val(dtRate.Rows(0)("whprice"))
                                    End If

                                    If IsDBNull(dtRate.Rows(0)("staxpct")) = True Then
                                    Else
                                        dblstax = Val(dtRate.Rows(0)("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = dblstax
                                DataGridView1.CurrentRow.Cells("rate").Value = dblprice


                            End If
                        End If
                    End If
                    ' The money chain and text box copy here are the same as in the ITEMCODE
                    ' branch; the worked figures there apply.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                    locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then


                    ' REFITEMCODE works from the reference code instead. A single ? opens its
                    ' lookup and forces the master lookup below.
                    If DataGridView1.CurrentRow.Cells("refitemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                        MIsEdit = True
                    End If
                    spercode.Text = sperdesc.SelectedValue
                    If MIsEdit = True Then
                        ' The quoting and filters are the same as in the item lookup, but the
                        ' match is on refitemcode. If several items carry the same reference code,
                        ' only the first returned row is used.
                        mQuery = "Select a.* " _
                                & "from icitems" & sYearTag & " a " _
                                & "where (a.iscancel is null or a.iscancel<=0) " _
                                & "and (a.inactive is null or a.inactive<=0) " _
                                & "and a.refitemcode='" & Replace(DataGridView1.CurrentRow.Cells("refitemcode").Value & "", "'", "''") & "' "
                        Dim dtItem As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        DataGridView1.CurrentRow.Cells("itemdesc").Value = " "

                        ' When the reference code matches nothing, itemcode, rate and staxpct keep
                        ' their previous values, and the amount chain below still runs on them.
                        If dtItem.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            ' Here the null test is on the found row's refitemcode, with the same
                            ' last-row exception.
                            If IsDBNull(dtItem.Rows(0)("refitemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    txtMessage.Text = "Invalid Code, please enter a valid one!"
                                    DataGridView1.CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                ' itemcode is replaced by the matched item's code and is cleared
                                ' first, so a null gives an empty code. The price query below then
                                ' uses this new itemcode, not the code the row held before.
                                DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                                If IsDBNull(dtItem.Rows(0)("itemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(dtItem.Rows(0)("itemcode"))
                                End If

                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dtItem.Rows(0)("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dtItem.Rows(0)("itemdesc"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0)("pkngunit"))
                                    pkngunit.Text = Trim(dtItem.Rows(0)("pkngunit"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("packsize")) = True Then
                                Else
                                    packsize.Text = Val(dtItem.Rows(0)("packsize"))
                                End If
                                If IsDBNull(dtItem.Rows(0)("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dtItem.Rows(0)("wtpunit"))
                                End If

                                Dim dblstax As Double = 0
                                Dim dblprice As Double = 0
                                mQuery = "select * from icitemrate a " _
                                        & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " " _
                                        & "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), "'", "''") & "' "
                                Dim dtRate As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)

                                If dtRate.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(dtRate.Rows(0)("whprice")) = True Then
                                    Else
                                        dblprice = Val(dtRate.Rows(0)("whprice"))
                                    End If

                                    If IsDBNull(dtRate.Rows(0)("staxpct")) = True Then
                                    Else
                                        dblstax = Val(dtRate.Rows(0)("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = dblstax
                                DataGridView1.CurrentRow.Cells("rate").Value = dblprice

                            End If
                        End If
                    End If

                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)


                    locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFITEMCODE" Then

                    ' H_REFITEMCODE opens the reference lookup directly, forces MIsEdit, and then
                    ' repeats the REFITEMCODE steps, including the txtMessage warnings.
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    MIsEdit = True
                    spercode.Text = sperdesc.SelectedValue
                    If MIsEdit = True Then
                        mQuery = "Select a.* " _
                                & "from icitems" & sYearTag & " a " _
                                & "where (a.iscancel is null or a.iscancel<=0) " _
                                & "and (a.inactive is null or a.inactive<=0) " _
                                & "and a.refitemcode='" & Replace(DataGridView1.CurrentRow.Cells("refitemcode").Value & "", "'", "''") & "' "
                        Dim dtItem As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                        txtMessage.Text = " "
                        DataGridView1.CurrentRow.Cells("itemdesc").Value = " "

                        If dtItem.Rows.Count <= 0 Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(dtItem.Rows(0)("refitemcode")) = True Then
                                If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                    txtMessage.Text = "Invalid Code, please enter a valid one!"
                                    DataGridView1.CurrentCell.Selected = True
                                    Beep()
                                End If
                            Else
                                DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                                If IsDBNull(dtItem.Rows(0)("itemcode")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(dtItem.Rows(0)("itemcode"))
                                End If

                                DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                                If IsDBNull(dtItem.Rows(0)("itemdesc")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(dtItem.Rows(0)("itemdesc"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("pkngunit")) = True Then
                                Else
                                    DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0)("pkngunit"))
                                    pkngunit.Text = Trim(dtItem.Rows(0)("pkngunit"))
                                End If

                                If IsDBNull(dtItem.Rows(0)("packsize")) = True Then
                                Else
                                    packsize.Text = Val(dtItem.Rows(0)("packsize"))
                                End If
                                If IsDBNull(dtItem.Rows(0)("wtpunit")) = True Then
                                Else
                                    wtpunit.Text = Val(dtItem.Rows(0)("wtpunit"))
                                End If

                                Dim dblstax As Double = 0
                                Dim dblprice As Double = 0
                                mQuery = "select * from icitemrate a " _
                                        & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " " _
                                        & "and a.itemcode='" & Replace(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), "'", "''") & "' "
                                Dim dtRate As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)

                                If dtRate.Rows.Count <= 0 Then
                                Else
                                    If IsDBNull(dtRate.Rows(0)("whprice")) = True Then
                                    Else
                                        dblprice = Val(dtRate.Rows(0)("whprice"))
                                    End If

                                    If IsDBNull(dtRate.Rows(0)("staxpct")) = True Then
                                    Else
                                        dblstax = Val(dtRate.Rows(0)("staxpct"))
                                    End If
                                End If
                                DataGridView1.CurrentRow.Cells("staxpct").Value = dblstax
                                DataGridView1.CurrentRow.Cells("rate").Value = dblprice

                            End If
                        End If
                    End If

                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)

                    locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
                    itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
                    itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
                    ShowStock()
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_PKNGUNIT" Then

                    ' Only the unit cell is set from the lookup. No validation or recalculation
                    ' happens here, and qtyc and qtyp are not reconverted for the new unit.
                    DataGridView1.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", brancode.Text, "")
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_PCTRCODE" Then
                    ' pctrcode is treated as numeric through Val. glprofctrs is neither
                    ' year-tagged nor filtered by branch. A valid code fills pctrdesc, and
                    ' warnings go to mErrMessage.
                    DataGridView1.CurrentRow.Cells("pctrcode").Value = HelpShow("pctrcode", Me.Name, "", "pctrcode", brancode.Text, "")
                    mQuery = "Select * from glprofctrs " _
                                & "where (iscancel is null or iscancel<=0) " _
                                & "and pctrcode=" & Val(DataGridView1.CurrentRow.Cells("pctrcode").Value) & " "

                    Dim dtPctr As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If dtPctr.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            DataGridView1.CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtPctr.Rows(0)("pctrcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If

                        Else
                            ' IIf evaluates both arguments before choosing, which does no harm
                            ' here because both are plain reads. A null description becomes an
                            ' empty string.
                            DataGridView1.CurrentRow.Cells("pctrdesc").Value = IIf(IsDBNull(dtPctr.Rows(0)("pctrdesc")) = True, "", dtPctr.Rows(0)("pctrdesc"))
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTY" Then
                    ' Editing QTY splits the total into whole packs (qtyc) and a remainder (qtyp)
                    ' according to the row's packing unit, which is trimmed and compared in upper
                    ' case. Units other than SQM, PCS, SET and BOX leave both counts at 0.
                    Dim mPkngUnit As String = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    Dim mqty As Decimal = 0
                    mqty = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    Dim mPackSize As Decimal = 0
                    Dim mWtpUnit As Decimal = 0
                    ' Pack size and weight per unit come from the text boxes filled by the last
                    ' item lookup, not from this row's cells.
                    mPackSize = Val(packsize.Text)
                    mWtpUnit = Val(wtpunit.Text)
                    Dim mQtyP As Decimal = 0
                    Dim mQtyC As Decimal = 0
                    Dim mStockSQtyQ As Decimal = 0
                    Dim mStockSWtQ As Decimal = 0
                    mStockSWtQ = calcDiv(mWtpUnit, mPackSize)
                    Select Case UCase(mPkngUnit)
                        Case "SQM"
                            ' SQM divides qty by wtpunit. Reading calcDiv as a plain quotient,
                            ' wtpunit 1.44 and packsize 8 with qty 10 give 6.944 after rounding to
                            ' 3 places. So qtyc is 6, and the fraction 0.944 × 8 = 7.552 becomes
                            ' qtyp.
                            mStockSWtQ = mqty
                            mQtyC = Math.Round(calcDiv(mStockSWtQ, mWtpUnit), 3)
                            mQtyP = mQtyC - Int(mQtyC)
                            mQtyP = Math.Round((mQtyP * mPackSize), 3)
                            mQtyC = Int(mQtyC)
                        ' PCS and SET put the whole quantity into qtyp and set qtyc to 0, so no
                        ' packs are formed whatever the pack size.
                        Case "PCS"
                            mStockSWtQ = 0
                            mQtyC = 0
                            mQtyP = mqty
                        Case "SET"
                            mStockSWtQ = 0
                            mQtyC = 0
                            mQtyP = mqty
                        ' BOX divides qty by packsize. Again reading calcDiv as a quotient, qty 20
                        ' with packsize 8 gives 2.5, so qtyc is 2 and qtyp is 0.5 × 8 = 4.
                        Case "BOX"
                            mStockSWtQ = 0
                            mQtyC = Math.Round(calcDiv(mqty, mPackSize), 3)
                            mQtyP = mQtyC - Int(mQtyC)
                            mQtyP = Math.Round((mQtyP * mPackSize), 3)
                            mQtyC = Int(mQtyC)
                    End Select
                    ' Convert.ToInt32 on a Decimal rounds to the nearest whole number, with halves
                    ' to even. So the SQM example's 7.552 is stored as 8, and a 2.5 would be
                    ' stored as 2. qtyc is already whole after Int.
                    Dim qtyc As Integer = Convert.ToInt32(mQtyC)
                    Dim qtyp As Integer = Convert.ToInt32(mQtyP)
                    DataGridView1.CurrentRow.Cells("qtyc").Value = qtyc
                    DataGridView1.CurrentRow.Cells("qtyp").Value = qtyp
                    ' QTY itself is not changed, and the money chain runs from it as in the
                    ' ITEMCODE branch.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYC" Then
                    ' Editing qtyc rebuilds QTY from the two counts, the reverse of the QTY split.
                    ' For SQM, qty = qtyc × wtpunit + qtyp × (wtpunit / packsize), with calcDiv
                    ' read as a quotient. With 1.44 and 8, qtyc 6 and qtyp 8 give 8.64 + 1.44 =
                    ' 10.08, not the 10 the split started from, because qtyp was rounded.
                    Dim mPkngUnit As String = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    Dim mqty, mQtyC, mQtyP As Decimal
                    Dim mPackSize, mWtpUnit As Decimal
                    Dim mStockSQty, mStockSWtQ As Decimal
                    mqty = 0
                    mqty = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    mQtyC = Val(DataGridView1.CurrentRow.Cells("QTYC").Value)
                    mQtyP = Val(DataGridView1.CurrentRow.Cells("QTYP").Value)
                    mPackSize = Val(packsize.Text)
                    mWtpUnit = Val(wtpunit.Text)

                    mStockSQty = 0
                    mStockSWtQ = 0
                    mStockSWtQ = calcDiv(mWtpUnit, mPackSize)

                    Select Case UCase(mPkngUnit)
                        Case "SQM"
                            mqty = (mQtyC * mWtpUnit) + (mQtyP * mStockSWtQ)
                        Case "PCS"
                            ' PCS, SET and BOX all rebuild qty as qtyc × packsize + qtyp, so qtyc
                            ' 2 and qtyp 4 with packsize 8 give 20.
                            mqty = (Val(mQtyC) * mPackSize)
                            mqty = mqty + mQtyP
                        Case "SET"
                            mqty = (Val(mQtyC) * mPackSize)
                            mqty = mqty + mQtyP
                        Case "BOX"
                            mqty = (Val(mQtyC) * mPackSize)
                            mqty = mqty + mQtyP
                    End Select
                    ' For any other unit, mqty keeps the QTY value read above, so QTY is written
                    ' back unchanged before the money chain runs.
                    DataGridView1.CurrentRow.Cells("QTY").Value = mqty
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYP" Then
                    ' QTYP uses exactly the same rebuild as QTYC, so either count can be edited
                    ' and QTY follows.
                    Dim mPkngUnit As String = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    Dim mqty, mQtyC, mQtyP As Decimal
                    Dim mPackSize, mWtpUnit As Decimal
                    Dim mStockSQty, mStockSWtQ As Decimal
                    mqty = 0
                    mqty = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    mQtyC = Val(DataGridView1.CurrentRow.Cells("QTYC").Value)
                    mQtyP = Val(DataGridView1.CurrentRow.Cells("QTYP").Value)
                    mPackSize = Val(packsize.Text)
                    mWtpUnit = Val(wtpunit.Text)

                    mStockSQty = 0
                    mStockSWtQ = 0
                    mStockSWtQ = calcDiv(mWtpUnit, mPackSize)

                    Select Case UCase(mPkngUnit)
                        Case "SQM"
                            mqty = (mQtyC * mWtpUnit) + (mQtyP * mStockSWtQ)
                        Case "PCS"
                            mqty = (Val(mQtyC) * mPackSize)
                            mqty = mqty + mQtyP
                        Case "SET"
                            mqty = (Val(mQtyC) * mPackSize)
                            mqty = mqty + mQtyP
                        Case "BOX"
                            mqty = (Val(mQtyC) * mPackSize)
                            mqty = mqty + mQtyP
                    End Select
                    DataGridView1.CurrentRow.Cells("QTY").Value = mqty
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "RATE" Then
                    ' A typed rate reruns the whole chain from amount, so the row's discount, tax
                    ' and commission percents are applied to the new amount.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 0)
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "AMOUNT" Then
                    ' A typed amount is kept, and the discount, tax, net and commission follow it.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "DISCPCT" Then
                    ' discpct is turned into a rounded discamnt first, so the limit check below
                    ' compares that rounded amount.
                    DataGridView1.CurrentRow.Cells("discamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("discpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                    ' The limit check runs only when there is a discount and sRetailDiscLimit is
                    ' positive, so a limit of 0 or below turns it off. The limit amount is rounded
                    ' like the rest: an amount of 1000 with a limit of 5 gives 50, so discpct 6
                    ' (discamnt 60) is flagged. A percent above the limit is flagged even when its
                    ' rounded amount is not above the limit amount.
                    If Val(DataGridView1.CurrentRow.Cells("discamnt").Value) > 0 And sRetailDiscLimit > 0 Then
                        Dim mtotalamount As Double = Val(DataGridView1.CurrentRow.Cells("amount").Value)
                        Dim mLimitAmount As Double
                        Dim dbldiscamount As Double = Val(DataGridView1.CurrentRow.Cells("discamnt").Value)
                        mLimitAmount = Math.Round(mtotalamount * (sRetailDiscLimit / 100), 0)
                        If dbldiscamount > mLimitAmount Or Val(DataGridView1.CurrentRow.Cells("discpct").Value) > sRetailDiscLimit Then
                            ' The warning is shown only when SEditSaleDisc is 0 or below. It shows
                            ' a message box, sets txtMessage and turns the whole row light pink,
                            ' but the discount stays in the cell. Nothing in this method turns the
                            ' row back from pink.
                            If SEditSaleDisc <= 0 Then
                                txtMessage.Text = "Sorry your discount exceeds limit percentage!"
                                MsgBox("Sorry your discount exceeds limit percentage!")
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                                DataGridView1.CurrentRow.DefaultCellStyle.BackColor = Color.LightPink
                            End If
                        End If
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "DISCAMNT" Then
                    ' The tax, net and commission follow the typed discamnt. It is checked only for
                    ' branches 1 and 2; a typed discpct is checked for every branch.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                    ' Besides the branch test, this uses the same limit arithmetic as the DISCPCT
                    ' check. It compares both the typed amount and the row's discpct, which this
                    ' branch does not recompute from the typed discamnt.
                    If (Val(brancode.Text) = 1 Or Val(brancode.Text) = 2) And Val(DataGridView1.CurrentRow.Cells("discamnt").Value) > 0 And sRetailDiscLimit > 0 Then
                        Dim mtotalamount As Double = Val(DataGridView1.CurrentRow.Cells("amount").Value)
                        Dim mLimitAmount As Double
                        Dim dbldiscamount As Double = Val(DataGridView1.CurrentRow.Cells("discamnt").Value)
                        mLimitAmount = Math.Round(mtotalamount * (sRetailDiscLimit / 100), 0)
                        If dbldiscamount > mLimitAmount Or Val(DataGridView1.CurrentRow.Cells("discpct").Value) > sRetailDiscLimit Then
                            If SEditSaleDisc <= 0 Then
                                txtMessage.Text = "Sorry your discount exceeds limit percentage!"
                                MsgBox("Sorry your discount exceeds limit percentage!")
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                                DataGridView1.CurrentRow.DefaultCellStyle.BackColor = Color.LightPink
                            End If
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "STAXPCT" Then
                    ' A typed tax percent reruns the chain from staxamnt and leaves amount and
                    ' discount as they are.
                    DataGridView1.CurrentRow.Cells("staxamnt").Value = Math.Round((Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value)) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("staxpct").Value), 100), 0)
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "STAXAMNT" Then
                    ' A typed tax amount is kept, and only the totals after it are rebuilt.
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "NETAMNT" Then
                    ' A typed netamnt is not kept. It is recomputed from amount, discount, tax and
                    ' commamnt2, so with the example figures any typed value returns to 263. Only
                    ' commamnt then follows the recomputed net.
                    DataGridView1.CurrentRow.Cells("amtbcomm2").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) - Val(DataGridView1.CurrentRow.Cells("discamnt").Value) + Val(DataGridView1.CurrentRow.Cells("staxamnt").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amtbcomm2").Value) - Val(DataGridView1.CurrentRow.Cells("commamnt2").Value), 0)
                    DataGridView1.CurrentRow.Cells("commamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("netamnt").Value) * Calc_Divide(Val(DataGridView1.CurrentRow.Cells("commpct").Value), 100), 0)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                    ' A single ? in PCTRCODE opens the pctrcode lookup first. The code is then
                    ' validated as in H_PCTRCODE, and a match fills pctrdesc.
                    If DataGridView1.CurrentRow.Cells("PCTRCODE").Value = "?" Then DataGridView1.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    mQuery = "Select * from glprofctrs " _
                                    & "where (iscancel is null or iscancel<=0) " _
                                    & "and pctrcode=" & Val(DataGridView1.CurrentRow.Cells("pctrcode").Value) & " "
                    Dim pCtrCodeDT As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    mErrMessage = " "
                    If pCtrCodeDT.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 Then
                            mErrMessage = "Invalid Code, please enter a valid one!"
                            DataGridView1.CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(pCtrCodeDT.Rows(0)("pctrcode")) = True Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("pctrcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                mErrMessage = "Invalid Code, please enter a valid one!"
                                DataGridView1.CurrentCell.Selected = True
                                Beep()
                            End If

                        Else
                            DataGridView1.CurrentRow.Cells("pctrdesc").Value = IIf(IsDBNull(pCtrCodeDT.Rows(0)("pctrdesc")) = True, "", pCtrCodeDT.Rows(0)("pctrdesc"))
                        End If
                    End If
                End If
            End With
            ' RefrTotal runs once after whichever branch ran, including when the column matched
            ' none, but only inside the AddMode test.
            RefrTotal()
        End If
    End Sub

End Class
