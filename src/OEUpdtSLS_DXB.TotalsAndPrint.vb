' Recalculates the sales invoice totals from the item grid, spreads the header commission
' commamnt2 across the lines, and derives the chain of invoice, document and balance amounts. It
' also validates the commission account code, shows stock by branch and location for the current
' item, and prints the saved voucher as an HTML preview. Most editing handlers act only while
' AddMode is 1 or more, and each amount field change reruns RefrTotal. The queries are built from
' the year-tagged table names in sYearTag and run through getdata with dsnCompType and dsnCompStr.
Imports System.Data.OleDb
Imports System.Math
Imports System.Web
Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two passes over the grid. The first sums each line's amounts into the total boxes. The
    ''' second splits commamnt2 in proportion to each line's amtbcomm2 and sets the line's net. On
    ''' Error Resume Next skips any failing statement silently, so a bad cell can leave the totals
    ''' partly updated.
    ''' </summary>
    Private Sub RefrTotal()
        On Error Resume Next

        ' Each total is built by adding to its own Text through Val, so it must start at zero or
        ' repeated calls would add up again.
        tqty.Text = 0
        tamount.Text = 0
        tdiscamnt.Text = 0
        tstaxamnt.Text = 0
        tamtbcomm2.Text = 0
        GNetAmnt.Text = 0
        InvcAmnt.Text = 0
        tcommamnt.Text = 0

        ' Ends equal to the number of grid rows.
        mtranno = 0
        For n As Integer = 0 To DataGridView1.Rows.Count - 1
            mtranno = mtranno + 1
            tqty.Text = Val(tqty.Text) + Val(DataGridView1.Rows(n).Cells("qty").Value)
            tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(n).Cells("amount").Value)
            tdiscamnt.Text = Val(tdiscamnt.Text) + Val(DataGridView1.Rows(n).Cells("discamnt").Value)
            tstaxamnt.Text = Val(tstaxamnt.Text) + Val(DataGridView1.Rows(n).Cells("staxamnt").Value)
            tamtbcomm2.Text = Val(tamtbcomm2.Text) + Val(DataGridView1.Rows(n).Cells("amtbcomm2").Value)
        Next

        Dim lTotalAmount As Double
        Dim lCalMultiplr As Double
        lTotalAmount = Val(commamnt2.Text)                    'Dividend
        ' The share ratio is the commission divided by the total before commission. Multiplying a
        ' line's amtbcomm2 by it gives that line's commission.
        lCalMultiplr = Calc_Divide(lTotalAmount, Val(tamtbcomm2.Text))
        Dim ldAmount1 As Double

        For n As Integer = 0 To DataGridView1.Rows.Count - 1
            ' A zero or negative commission clears each line's share instead of spreading it.
            If Val(commamnt2.Text) <= 0 Then
                DataGridView1.Rows(n).Cells("commamnt2").Value = 0
            Else
                ' Each line gets its share of the commission rounded to 2 places, and the last
                ' line takes what is left. Example: commission 10 over lines of 33.33, 33.33 and
                ' 33.34 gives a ratio of 0.1 and shares of 3.33, 3.33 and 3.34.
                ldAmount1 = Math.Round(Val(DataGridView1.Rows(n).Cells("amtbcomm2").Value) * lCalMultiplr, 2)
                ' The clamp stops a rounded share from exceeding what is left, so the running
                ' balance does not go below zero.
                If ldAmount1 > lTotalAmount Then ldAmount1 = lTotalAmount
                If n = DataGridView1.Rows.Count - 1 Then ldAmount1 = lTotalAmount
                lTotalAmount = lTotalAmount - ldAmount1
                DataGridView1.Rows(n).Cells("commamnt2").Value = ldAmount1
            End If
            ' The line net is its amount before commission less its share, e.g. 33.34 - 3.34 =
            ' 30.00.
            DataGridView1.Rows(n).Cells("netamnt").Value = Val(DataGridView1.Rows(n).Cells("amtbcomm2").Value) - Val(DataGridView1.Rows(n).Cells("commamnt2").Value)

            tcommamnt.Text = Val(tcommamnt.Text) + Val(DataGridView1.Rows(n).Cells("commamnt").Value)
        Next

        ' The invoice amount is built in steps. For example, tamtbcomm2 100, cartamnt 5, plumbchgs
        ' 10, cardchgs 2 and adjamnt -1 give 105, 115, 117 and then 116.
        GNetAmnt.Text = Val(tamtbcomm2.Text) + Val(cartamnt.Text)
        GNetAmnt1.Text = Val(GNetAmnt.Text) + Val(plumbchgs.Text)
        GNetAmnt2.Text = Val(GNetAmnt1.Text) + Val(cardchgs.Text)

        InvcAmnt.Text = Val(GNetAmnt2.Text) + Val(adjamnt.Text)

        docamnt.Text = InvcAmnt.Text
        ' ndocamnt takes the header commission off the document amount. netbalance takes the
        ' collected total tcollamnt off the invoice amount.
        ndocamnt.Text = Val(docamnt.Text) - Val(commamnt2.Text)
        netbalance.Text = Val(InvcAmnt.Text) - Val(tcollamnt.Text)

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' The lookup for the commission account is filtered by branch and opens only in add or edit
    ''' mode. F2 below opens the same lookup.
    ''' </summary>
    Private Sub h_commcode2_Click(sender As Object, e As EventArgs) Handles h_commcode2.Click
        If AddMode >= 1 Then
            commcode2.Text = HelpShow("acctcode", Name, commcode2.Text, "acctcode", brancode.Text, "")
            commcode2.Focus()
        End If
    End Sub

    Private Sub commcode2_KeyDown(sender As Object, e As KeyEventArgs) Handles commcode2.KeyDown
        If AddMode >= 1 Then
            If e.KeyCode = Keys.F2 Then
                commcode2.Text = HelpShow("acctcode", Name, commcode2.Text, "acctcode", brancode.Text, "")
                commcode2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The description is cleared first, so a code that is not found leaves it blank. Single quotes
    ''' are doubled to keep the SQL literal intact.
    ''' </summary>
    Private Sub commcode2_LostFocus(sender As Object, e As EventArgs) Handles commcode2.LostFocus
        Dim dtTable As DataTable
        commdesc2.Text = ""
        If Len(Trim(commcode2.Text)) Then
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & commcode2.Text.Replace("'", "''") & "' "
            dtTable = getdata(dsnCompType, dsnCompStr, mQuery)
            If dtTable.Rows.Count >= 1 Then
                commdesc2.Text = IIf(IsDBNull(dtTable.Rows(0).Item("acctdesc")), "", dtTable.Rows(0).Item("acctdesc"))
            ElseIf Len(Trim(commcode2.Text)) <> 0 And AddMode >= 1 Then
                MsgBox("Invalid Code, Please re-enter correct one!")
                commcode2.Focus() : Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like the other amount change handlers, this one recalculates only while AddMode is 1 or
    ''' more, so changes made outside that mode leave the totals as they are.
    ''' </summary>
    Private Sub cartamnt_TextChanged_1(sender As Object, e As EventArgs)
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub sperdesc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles sperdesc.SelectedIndexChanged
        If AddMode >= 1 Then
            spercode.Text = sperdesc.SelectedValue
        End If
    End Sub


    Private Sub plumbchgs_TextChanged(sender As Object, e As EventArgs) Handles plumbchgs.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub cardchgs_TextChanged(sender As Object, e As EventArgs) Handles cardchgs.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub adjamnt_TextChanged_1(sender As Object, e As EventArgs)
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sums the signed quantity, abs(qty) times drcrsign, for the item per branch and location.
    ''' Only uncancelled stock transactions dated on or before the voucher date count, e.g. a
    ''' receipt of 10 with sign 1 and an issue of 4 with sign -1 give 6. The whole result goes to
    ''' GridStock1, and stockqty takes the row for the current branch and location.
    ''' </summary>
    Private Sub ShowStock()
        Dim dtTable As DataTable
        Dim lHoldQty As Integer = 0

        mQuery = "select a.brancode,a.locacode,sum(abs(isnull(a.qty,0))*isnull(a.drcrsign,0)) as costqty "
        mQuery = mQuery & "from ictran" & sYearTag & " a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.stcktran=1 and a.itemcode='" & itemcode.Text.Replace("'", "''") & "' "
        mQuery = mQuery & "and a.vochdate<='" & Format(vochdate.Value, sDtQuery) & "' "
        mQuery = mQuery & "group by a.brancode,a.locacode order by a.brancode,a.locacode "

        dtTable = getdata(dsnCompType, dsnCompStr, mQuery)
        GridStock1.DataSource = dtTable : GridStock1.Refresh()

        ' Stays 0 when no row matches the current branch and location, or when its costqty is
        ' null.
        stockqty.Text = 0
        For n As Integer = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows(n).Item("brancode") = brancode.Text And dtTable.Rows(n).Item("locacode") = Val(locacode.Text) Then
                If IsDBNull(dtTable.Rows(n).Item("costqty")) Then
                Else : stockqty.Text = Val(dtTable.Rows(n).Item("costqty"))
                End If
            End If
        Next

        Dim dtItemTable As DataTable
        dtItemTable = GetItems(Trim(itemcode.Text))
        ' With no item row, or with a null column, the packing fields keep the values they already
        ' had.
        If dtItemTable.Rows.Count <= 0 Then Exit Sub
        If IsDBNull(dtItemTable.Rows(0).Item("pkngunit")) Then
        Else : pkngunit.Text = Trim(dtItemTable.Rows(0).Item("pkngunit"))
        End If
        If IsDBNull(dtItemTable.Rows(0).Item("packsize")) Then
        Else : packsize.Text = Val(dtItemTable.Rows(0).Item("packsize"))
        End If
        If IsDBNull(dtItemTable.Rows(0).Item("wtpunit")) Then
        Else : wtpunit.Text = Val(dtItemTable.Rows(0).Item("wtpunit"))
        End If

    End Sub

    Private Sub cmdext_Click(sender As Object, e As EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    Private Sub commamnt2_TextChanged(sender As Object, e As EventArgs) Handles commamnt2.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub

    ''' <summary>
    ''' In view mode (AddMode = vbEmpty, i.e. 0) the shown record becomes a new voucher: a
    ''' placeholder number, a cleared record pointer and today's date. AddMode is then set to vbNull
    ''' (1), which turns on the handlers gated on AddMode &gt;= 1.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = vbEmpty Then
            vochno.Text = "**NEW**"
            CurRec = vbEmpty
            vochdate.Value = Now
            AddMode = vbNull
        End If
        ActiForm()
    End Sub

    Private Sub h_reference_Click(sender As Object, e As EventArgs) Handles h_reference.Click
        If AddMode >= 1 Then reference.Text = HelpShow("reference", Name, reference.Text, "refdesc", brancode.Text, "")
    End Sub

    Private Sub collonline_TextChanged(sender As Object, e As EventArgs)
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub termsncond_TextChanged(sender As Object, e As EventArgs) Handles termsncond.TextChanged
        ' Shows the trimmed length against 500, e.g. "120 / 500". It only counts and does not cut
        ' the text.
        ntermsncond.Text = Len(Trim(termsncond.Text)) & " / 500"
    End Sub


    Private Sub cmdPrnt_Click(sender As Object, e As EventArgs) Handles cmdPrnt.Click
        ' Destination 3 leads to ConvertToHtmlFileTAX(0), while the picture button's 2 leads to
        ' ConvertToHtmlFileTAX(1).
        RefrPrnt(3)
    End Sub

    Private Sub cmdPrntPict_Click(sender As Object, e As EventArgs) Handles cmdPrntPict.Click
        RefrPrnt(2)
    End Sub

    ''' <summary>
    ''' One query joins the voucher header glmast to its lines in ictran, to the party and
    ''' salesperson accounts in glaccts (aliases c and e), and to the item master and brand. Header
    ''' columns repeat on every line row. Left joins keep the header even when it has no lines, and
    ''' ordering by tranno keeps the lines in entry order.
    ''' </summary>
    Private Sub RefrPrnt(destout As Integer)
        Dim qrystr As String = ""
        Me.Cursor = Cursors.AppStarting

        qrystr = "select a.brancode,a.vochtype,a.vochno,a.vochdate,a.refno,a.refdate,a.remarks,"
        qrystr = qrystr & "a.prtyname as PrtyName,a.address as PrtyAddr,a.telno as PrtyTel,c.strno as PrtyGST,"
        qrystr = qrystr & "a.corrcode as PrtyCode,c.acctdesc as PrtyDesc,a.footer1,a.footer2,"
        qrystr = qrystr & "a.spercode,e.acctdesc as spername,isnull(a.cartamnt,0) as cartamnt,"
        qrystr = qrystr & "b.tranno,b.locacode,b.itemcode as itemcode1,d.itemcode as itempictcode,"
        qrystr = qrystr & "d.refitemcode as itemcode,d.refitemcode,d.itemdesc,d.packsize,b.baseunit,b.pkngunit,"
        qrystr = qrystr & "g.branddesc as itembrand,b.qty,b.qtyc,b.qtyp,b.rate,b.amount,"
        qrystr = qrystr & "b.discpct,b.discamnt,b.staxpct,b.staxamnt,b.amtbcomm2,b.netamnt,"
        qrystr = qrystr & "isnull(b.commpct,0) as commpct,isnull(b.commamnt,0) as commamnt,isnull(b.qtydsp,0) as qtydsp,"
        qrystr = qrystr & "a.cheqno,a.cheqdate,a.cheqbank,isnull(a.tcollamnt,0) as collamnt,"
        qrystr = qrystr & "isnull(a.collcash,0) as collcash,isnull(a.collcheq,0) as collcheq,"
        qrystr = qrystr & "a.adjcode,isnull(a.adjamnt,0) as adjamnt,1 as seqno,'Sales Invoice' as invtype,"
        qrystr = qrystr & "a.squoteno,a.sorderno,a.smsno,a.emailid,a.projcode,a.projdesc,b.pctrcode,b.pctrdesc,"
        qrystr = qrystr & "a.commcode2,a.commdesc2,a.commamnt2,a.commremarks2,"
        qrystr = qrystr & "a.plumbcode,a.plumbdesc,isnull(a.plumbchgs,0) as plumbchgs,"
        qrystr = qrystr & "a.cardcode,a.carddesc,isnull(a.cardchgs,0) as cardchgs,"
        qrystr = qrystr & "a.cardcd,isnull(a.collcard,0) as collcard,a.cardno,a.cardbank,a.onlinecode,a.onlinerefno,a.onlinebank,isnull(a.collonline,0) as collonline "
        qrystr = qrystr & "from (((((glmast" & sYearTag & " a "
        qrystr = qrystr & "left join ictran" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno) "
        qrystr = qrystr & "left join glaccts" & sYearTag & " c on c.brancode=a.brancode and c.acctcode=a.corrcode) "
        qrystr = qrystr & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        qrystr = qrystr & "left join glaccts" & sYearTag & " e on e.brancode=a.brancode and e.acctcode=a.spercode) "
        qrystr = qrystr & "left join icitembrands g on g.brandcode=d.brandcode) "
        ' Cancelled vouchers are left out, so printing one shows the no-data message.
        qrystr = qrystr & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
        qrystr = qrystr & "and a.vochtype='" & vochtype.Text.Replace("'", "''") & "' "
        qrystr = qrystr & "and a.vochno='" & vochno.Text.Replace("'", "''") & "' "
        qrystr = qrystr & "order by a.brancode,a.vochtype,a.vochno,b.tranno "
        ' dtTable is not declared in this method, so the result goes into a class-level field that
        ' the row check below reads.
        dtTable = getdata(dsnCompType, dsnCompStr, qrystr)


        Dim strHTML As String

        If dtTable.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
            Exit Sub
        End If

        Me.Cursor = Cursors.Default

        ' Any destout other than 2 or 3 shows nothing after the query runs.
        If destout = 2 Then

            Me.Cursor = Cursors.Default
            strHTML = ""
            strHTML = ConvertToHtmlFileTAX(1)
            Me.Cursor = Cursors.Default

            Dim frmPrvw As New ShowHTMLRpt
            With frmPrvw
                .WebBrowser1.DocumentText = strHTML
                .ShowDialog()
            End With

        ElseIf destout = 3 Then
            Me.Cursor = Cursors.Default
            strHTML = ""
            strHTML = ConvertToHtmlFileTAX(0)
            Me.Cursor = Cursors.Default

            Dim frmPrvw As New ShowHTMLRpt
            With frmPrvw
                .WebBrowser1.DocumentText = strHTML
                .ShowDialog()
            End With
        End If

    End Sub

End Class
