' Loads the lines of one voucher into DataGridView1 and handles the grid's events.
' PopulateDataGridView reads the ictran rows for the branch, voucher type and voucher number on
' the form, joined with the location and item tables. It fills the grid, recomputes each row's
' amtbcomm2 and netamnt, and locks or unlocks the rate and discount columns according to
' MEditSaleRate and MEditSaleDisc. When AddMode is at least 1, clicks, finished edits and F2 are
' passed to Datagridupdate1, and a row deleted by the user leads to RefrTotal.
Imports System.Drawing
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Math
Imports MySql.Data.MySqlClient
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    Private Sub PopulateDataGridView()
        Dim dt As System.Data.DataTable
        Dim i, z As Integer
        Dim row() As String
        Dim j As Integer
        Dim row1() As String
        Dim k, TotRows As Integer
        ' The grid is cleared and set up again before the voucher-number check, so a blank voucher
        ' still leaves a set-up but empty grid.
        DataGridView1.Rows.Clear()
        Call SetupGridView1()
        If Len(Trim(vochno.Text)) = 0 Then Exit Sub

        ' Add the selected columns to the SELECT query
        i = 0
        ' Table names take the sYearTag suffix. The left joins keep a transaction row even when
        ' its location or item is missing, and the missing text then shows as a single space.
        ' Quotes are doubled in vochtype and vochno, and Val turns non-numeric branch text into 0.
        mQuery = "select a.*,b.locadesc,c.itemdesc,c.refitemcode,c.pkngunit "
        mQuery = mQuery + "from ((ictran" & sYearTag & " a "
        mQuery = mQuery + "left join icloca" & sYearTag & " b on b.brancode=a.brancode and b.locacode=a.locacode) "
        mQuery = mQuery + "left join icitems" & sYearTag & " c on c.itemcode=a.itemcode) "
        mQuery = mQuery + "where a.brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery + "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
        mQuery = mQuery + "order by a.brancode,a.vochtype,a.vochno,a.tranno "
        dt = getdata(dsnCompType, dsnCompStr, mQuery)

        ' Execute the SELECT command and put it into the DataGridView
        For i = 0 To dt.Rows.Count - 1
            ' Rows with a null itemcode are skipped, but the serial number in row(0) still uses i
            ' + 1, so skipped rows leave gaps (1, 3, ...).
            If IsDBNull(dt.Rows(i).Item("itemcode")) = True Then
            Else
                ' The 26 values, indexes 0 to 25, are added by position, so their order must match
                ' the grid's column order.
                ReDim row(25)
                row(0) = i + 1
                row(1) = IIf(IsDBNull(dt.Rows(i).Item("locacode")) = True, " ", dt.Rows(i).Item("locacode"))
                row(2) = ""
                row(3) = IIf(IsDBNull(dt.Rows(i).Item("itemcode")) = True, " ", dt.Rows(i).Item("itemcode"))
                row(4) = ""
                row(5) = IIf(IsDBNull(dt.Rows(i).Item("refitemcode")) = True, " ", dt.Rows(i).Item("refitemcode"))
                row(6) = ""
                row(7) = IIf(IsDBNull(dt.Rows(i).Item("itemdesc")) = True, " ", dt.Rows(i).Item("itemdesc"))
                row(8) = IIf(IsDBNull(dt.Rows(i).Item("pkngunit")) = True, " ", dt.Rows(i).Item("pkngunit"))
                row(9) = ""
                ' Null numeric fields become 0 so that the Val arithmetic below always has a
                ' number to work with.
                row(10) = IIf(IsDBNull(dt.Rows(i).Item("qty")) = True, 0, dt.Rows(i).Item("qty"))
                row(11) = IIf(IsDBNull(dt.Rows(i).Item("qtyc")) = True, 0, dt.Rows(i).Item("qtyc"))
                row(12) = IIf(IsDBNull(dt.Rows(i).Item("qtyp")) = True, 0, dt.Rows(i).Item("qtyp"))
                row(13) = IIf(IsDBNull(dt.Rows(i).Item("rate")) = True, 0, dt.Rows(i).Item("rate"))
                row(14) = IIf(IsDBNull(dt.Rows(i).Item("amount")) = True, 0, dt.Rows(i).Item("amount"))
                row(15) = IIf(IsDBNull(dt.Rows(i).Item("discpct")) = True, 0, dt.Rows(i).Item("discpct"))
                row(16) = IIf(IsDBNull(dt.Rows(i).Item("discamnt")) = True, 0, dt.Rows(i).Item("discamnt"))
                row(17) = IIf(IsDBNull(dt.Rows(i).Item("staxpct")) = True, 0, dt.Rows(i).Item("staxpct"))
                row(18) = IIf(IsDBNull(dt.Rows(i).Item("staxamnt")) = True, 0, dt.Rows(i).Item("staxamnt"))
                row(19) = IIf(IsDBNull(dt.Rows(i).Item("amtbcomm2")) = True, 0, dt.Rows(i).Item("amtbcomm2"))
                row(20) = IIf(IsDBNull(dt.Rows(i).Item("commamnt2")) = True, 0, dt.Rows(i).Item("commamnt2"))
                row(21) = IIf(IsDBNull(dt.Rows(i).Item("netamnt")) = True, 0, dt.Rows(i).Item("netamnt"))
                row(22) = IIf(IsDBNull(dt.Rows(i).Item("commpct")) = True, 0, dt.Rows(i).Item("commpct"))
                row(23) = IIf(IsDBNull(dt.Rows(i).Item("commamnt")) = True, 0, dt.Rows(i).Item("commamnt"))
                row(24) = IIf(IsDBNull(dt.Rows(i).Item("qtyret")) = True, 0, dt.Rows(i).Item("qtyret"))
                row(25) = IIf(IsDBNull(dt.Rows(i).Item("qtydsp")) = True, 0, dt.Rows(i).Item("qtydsp"))
                Me.DataGridView1.Rows.Add(row)
            End If
        Next
        ' An error in any statement of the recalculation is skipped, and the loop goes on.
        On Error Resume Next
        TotRows = DataGridView1.Rows.Count - 1
        For k = 0 To TotRows
            ' The stored values are replaced: amtbcomm2 = amount - discamnt + staxamnt, and
            ' netamnt = amtbcomm2 - commamnt2. For example, 1000 - 50 + 95 gives 1045, and with
            ' commamnt2 = 20 the netamnt is 1025.
            DataGridView1.Rows(k).Cells("amtbcomm2").Value = Val(DataGridView1.Rows(k).Cells("amount").Value) - Val(DataGridView1.Rows(k).Cells("discamnt").Value) + Val(DataGridView1.Rows(k).Cells("staxamnt").Value)
            DataGridView1.Rows(k).Cells("netamnt").Value = Val(DataGridView1.Rows(k).Cells("amtbcomm2").Value) - Val(DataGridView1.Rows(k).Cells("commamnt2").Value)
        Next
        On Error GoTo 0

        ' A value of zero or less makes rate and amount read-only and shades them Lavender. A
        ' positive value reopens them with a white background.
        If MEditSaleRate <= 0 Then
            DataGridView1.Columns.Item("rate").ReadOnly = True
            DataGridView1.Columns.Item("amount").ReadOnly = True
            DataGridView1.Columns.Item("rate").DefaultCellStyle.BackColor = Color.Lavender
            DataGridView1.Columns.Item("amount").DefaultCellStyle.BackColor = Color.Lavender
        Else
            DataGridView1.Columns.Item("rate").ReadOnly = False
            DataGridView1.Columns.Item("amount").ReadOnly = False
            DataGridView1.Columns.Item("rate").DefaultCellStyle.BackColor = Color.White
            DataGridView1.Columns.Item("amount").DefaultCellStyle.BackColor = Color.White
        End If
        ' The discount columns follow the same rule, driven by MEditSaleDisc.
        If MEditSaleDisc <= 0 Then
            DataGridView1.Columns.Item("discpct").ReadOnly = True
            DataGridView1.Columns.Item("discamnt").ReadOnly = True
            DataGridView1.Columns.Item("discpct").DefaultCellStyle.BackColor = Color.Lavender
            DataGridView1.Columns.Item("discamnt").DefaultCellStyle.BackColor = Color.Lavender
        Else
            DataGridView1.Columns.Item("discpct").ReadOnly = False
            DataGridView1.Columns.Item("discamnt").ReadOnly = False
            DataGridView1.Columns.Item("discpct").DefaultCellStyle.BackColor = Color.White
            DataGridView1.Columns.Item("discamnt").DefaultCellStyle.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Only works when AddMode is at least 1. It copies the current row's location, item and
    ''' description into the entry fields, then calls ShowStock. Any error, such as no current row,
    ''' is skipped.
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        On Error Resume Next
        If AddMode < 1 Then Exit Sub
        locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
        itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
        itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
        ShowStock()
        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' Cancels the operation that raised the data error.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Passes the clicked row's index to Datagridupdate1 with the third argument False. The
    ''' CellEndEdit handler differs only by passing True.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If AddMode < 1 Then Exit Sub
        Datagridupdate1(e.RowIndex, False, False)
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If AddMode < 1 Then Exit Sub
        Datagridupdate1(e.RowIndex, False, True)
    End Sub


    ''' <summary>
    ''' F2 calls Datagridupdate1 with row 0 and the second argument True, whichever row is selected.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If AddMode < 1 Then Exit Sub
        Select Case e.KeyCode
            Case Windows.Forms.Keys.F2
                Datagridupdate1(0, True, False)
        End Select
    End Sub
    ''' <summary>
    ''' This handler has no AddMode check, so RefrTotal runs after every deletion made by the user.
    ''' </summary>
    Private Sub DataGridView1_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        RefrTotal()
    End Sub

End Class
