' Loads the transaction lines of one voucher from the year-suffixed ictran table, joined with
' location and item details, into DataGridView1. It then recomputes two amount columns per row and
' locks or unlocks the rate and discount columns from SEditSaleRate and SEditSaleDisc. The grid's
' event handlers act only while AddMode is at least 1. They route clicks, finished edits and F2 to
' Datagridupdate1, copy the clicked row's location and item into the header fields before
' ShowStock, and call RefrTotal after the user deletes a row.
Imports System.Data.SqlClient

Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows are cleared and SetupGridView1 runs before vochno is checked, so a blank voucher number
    ''' still leaves an empty, freshly set-up grid.
    ''' </summary>
    Sub PopulateDataGridView()
        Dim DtTemp As DataTable
        Dim i As Integer
        Dim ArrRow() As String
        DataGridView1.Rows.Clear()
        SetupGridView1()

        If Len(Trim(vochno.Text)) = 0 Then Exit Sub

        ' Every table name gets the sYearTag suffix. brancode goes through Val, so non-numeric
        ' text becomes 0, and single quotes in the type and number are doubled. Left joins keep
        ' lines whose location or item has no match, with null descriptions, and ordering by
        ' tranno keeps the lines in entry order.
        mQuery = "select a.*,b.locadesc,c.itemdesc,c.refitemcode,c.pkngunit "
        mQuery = mQuery & "from ((ictran" & sYearTag & " a "
        mQuery = mQuery & "left join icloca" & sYearTag & " b on b.brancode=a.brancode and b.locacode=a.locacode) "
        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=a.itemcode) "
        mQuery = mQuery & "where a.brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery & "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' "
        mQuery = mQuery & "and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
        mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno,a.tranno "
        DtTemp = getdata(dsnCompType, dsnCompStr, mQuery)
        For i = 0 To DtTemp.Rows.Count - 1
            ' Lines with a null itemcode are skipped, but the serial in column 0 comes from the
            ' data row index. If the second of three lines is skipped, the grid shows serials 1
            ' and 3.
            If Not IsDBNull(DtTemp.Rows(i).Item("itemcode")) Then
                ' The 26 slots follow the grid's column order, and slots 2, 4, 6 and 9 are left
                ' blank. Null text fields become a single space and null numeric fields become 0.
                ReDim Preserve ArrRow(0 To 25)
                ArrRow(0) = i + 1
                ArrRow(1) = IIf(IsDBNull(DtTemp.Rows(i).Item("locacode")), " ", DtTemp.Rows(i).Item("locacode"))
                ArrRow(2) = ""
                ArrRow(3) = IIf(IsDBNull(DtTemp.Rows(i).Item("itemcode")), " ", DtTemp.Rows(i).Item("itemcode"))
                ArrRow(4) = ""
                ArrRow(5) = IIf(IsDBNull(DtTemp.Rows(i).Item("refitemcode")), " ", DtTemp.Rows(i).Item("refitemcode"))
                ArrRow(6) = ""
                ArrRow(7) = IIf(IsDBNull(DtTemp.Rows(i).Item("itemdesc")), " ", DtTemp.Rows(i).Item("itemdesc"))
                ArrRow(8) = IIf(IsDBNull(DtTemp.Rows(i).Item("pkngunit")), " ", DtTemp.Rows(i).Item("pkngunit"))
                ArrRow(9) = ""
                ArrRow(10) = IIf(IsDBNull(DtTemp.Rows(i).Item("qty")), 0, DtTemp.Rows(i).Item("qty"))
                ArrRow(11) = IIf(IsDBNull(DtTemp.Rows(i).Item("qtyc")), 0, DtTemp.Rows(i).Item("qtyc"))
                ArrRow(12) = IIf(IsDBNull(DtTemp.Rows(i).Item("qtyp")), 0, DtTemp.Rows(i).Item("qtyp"))
                ArrRow(13) = IIf(IsDBNull(DtTemp.Rows(i).Item("rate")), 0, DtTemp.Rows(i).Item("rate"))
                ArrRow(14) = IIf(IsDBNull(DtTemp.Rows(i).Item("amount")), 0, DtTemp.Rows(i).Item("amount"))
                ArrRow(15) = IIf(IsDBNull(DtTemp.Rows(i).Item("discpct")), 0, DtTemp.Rows(i).Item("discpct"))
                ArrRow(16) = IIf(IsDBNull(DtTemp.Rows(i).Item("discamnt")), 0, DtTemp.Rows(i).Item("discamnt"))
                ArrRow(17) = IIf(IsDBNull(DtTemp.Rows(i).Item("staxpct")), 0, DtTemp.Rows(i).Item("staxpct"))
                ArrRow(18) = IIf(IsDBNull(DtTemp.Rows(i).Item("staxamnt")), 0, DtTemp.Rows(i).Item("staxamnt"))
                ArrRow(19) = IIf(IsDBNull(DtTemp.Rows(i).Item("amtbcomm2")), 0, DtTemp.Rows(i).Item("amtbcomm2"))
                ArrRow(20) = IIf(IsDBNull(DtTemp.Rows(i).Item("commamnt2")), 0, DtTemp.Rows(i).Item("commamnt2"))
                ArrRow(21) = IIf(IsDBNull(DtTemp.Rows(i).Item("netamnt")), 0, DtTemp.Rows(i).Item("netamnt"))
                ArrRow(22) = IIf(IsDBNull(DtTemp.Rows(i).Item("commpct")), 0, DtTemp.Rows(i).Item("commpct"))
                ArrRow(23) = IIf(IsDBNull(DtTemp.Rows(i).Item("commamnt")), 0, DtTemp.Rows(i).Item("commamnt"))
                ArrRow(24) = IIf(IsDBNull(DtTemp.Rows(i).Item("qtyret")), 0, DtTemp.Rows(i).Item("qtyret"))
                ArrRow(25) = IIf(IsDBNull(DtTemp.Rows(i).Item("qtydsp")), 0, DtTemp.Rows(i).Item("qtydsp"))

                DataGridView1.Rows.Add(ArrRow)
            End If
        Next i

        ' Each failing statement is skipped and the loop carries on. The stored amtbcomm2 and
        ' netamnt values are overwritten: amount 1000, discamnt 50 and staxamnt 95 give amtbcomm2
        ' 1045, and commamnt2 20 then gives netamnt 1025.
        On Error Resume Next
        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells("amtbcomm2").Value = Val(DataGridView1.Rows(i).Cells("amount").Value) - Val(DataGridView1.Rows(i).Cells("discamnt").Value) + Val(DataGridView1.Rows(i).Cells("staxamnt").Value)
            DataGridView1.Rows(i).Cells("netamnt").Value = Val(DataGridView1.Rows(i).Cells("amtbcomm2").Value) - Val(DataGridView1.Rows(i).Cells("commamnt2").Value)
        Next i
        On Error GoTo 0

        ' A SEditSaleRate of zero or less makes rate and amount read-only and shows them in
        ' lavender. A positive value reopens them in white.
        If SEditSaleRate <= 0 Then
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

        ' Discount percent and amount follow the same rule, driven by SEditSaleDisc.
        If SEditSaleDisc <= 0 Then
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
    End Sub


    ''' <summary>
    ''' Errors are suppressed here, so a missing current row or an empty cell just leaves the header
    ''' fields as they were.
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        On Error Resume Next
        If AddMode >= 1 Then
            locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
            itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
            itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
            ShowStock()
        End If
        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' Handling this event keeps the grid's default error dialog from appearing when a cell value
    ''' cannot be converted.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' A click passes False as the third argument to Datagridupdate1, while a finished edit passes
    ''' True.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If AddMode >= 1 Then Datagridupdate1(e.RowIndex, False, False)
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If AddMode >= 1 Then Datagridupdate1(e.RowIndex, False, True)
    End Sub

    ''' <summary>
    ''' F2 always passes row 0 with the second argument True, whatever row is current.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If AddMode >= 1 Then
            Select Case e.KeyCode
                Case Keys.F2
                    Datagridupdate1(0, True, False)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' After a user deletes a row, the totals are recalculated from the remaining rows.
    ''' </summary>
    Private Sub DataGridView1_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        RefrTotal()
    End Sub
End Class
