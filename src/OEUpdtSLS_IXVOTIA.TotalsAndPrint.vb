' Keeps a sales invoice form's totals in step with its item grid, checks a commission account
' code, sends an SMS receipt, shows stock for an item and prints the invoice. RefrTotal is the
' hub: the plumbing, card and commamnt2 boxes call it on change while AddMode is 1 or more, and it
' rewrites every line's commamnt2 and netamnt before building the invoice amount and balance.
' Account and stock lookups go through getdata with SQL built from the form's fields and the
' sYearTag suffix. Printing reloads the voucher from the database by branch, type and number, so
' it shows stored rows rather than the grid.
Imports System.Data.OleDb
Imports System.Drawing.Printing



Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes two passes over the grid. The first checks discounts and sums the columns into the
    ''' total boxes. The second spreads the header commission commamnt2 over the lines in proportion
    ''' to amtbcomm2. The header amounts are then chained into InvcAmnt and the balance.
    ''' </summary>
    Private Sub RefrTotal()
        ' Any failing statement, such as a missing column, is skipped and the rest still runs, so
        ' the totals can be partial instead of raising an error.
        On Error Resume Next
        ' The totals are built by adding to their own Text, so they must start at zero on every
        ' call. Otherwise a repeated call would double them.
        tqty.Text = 0 : tamount.Text = 0 : tdiscamnt.Text = 0 : tstaxamnt.Text = 0 : tamtbcomm2.Text = 0
        GNetAmnt.Text = 0 : InvcAmnt.Text = 0 : tcommamnt.Text = 0
        Dim scomamnt2 As Double, ascomamnt2 As Double
        Dim nrow, nrow1 As Integer
        Dim pctamnt, lamt, lamnt As Double
        Dim amnt, amtbcomm2 As Double

        ' mtranno ends up equal to the number of grid rows.
        mtranno = 0
        For nrow = 0 To DataGridView1.Rows.Count - 1
            mtranno = mtranno + 1

            ' Every row is reset to white first, so a line whose discount has been brought back
            ' within the limit loses its earlier pink.
            DataGridView1.Rows(nrow).DefaultCellStyle.BackColor = System.Drawing.Color.White
            If Val(DataGridView1.Rows(nrow).Cells("discamnt").Value) > 0 And sRetailDiscLimit > 0 Then
                lamt = Val(DataGridView1.Rows(nrow).Cells("amount").Value)
                amnt = Val(DataGridView1.Rows(nrow).Cells("discamnt").Value)
                ' The allowed discount is the line amount times the limit, rounded to whole units.
                ' For example, an amount of 1000 with a limit of 10 gives 100, so a discamnt of
                ' 150 is flagged. A discpct above the limit is flagged whatever the amount.
                pctamnt = Math.Round((lamt * (sRetailDiscLimit / 100)), 0)
                If amnt > pctamnt Or Val(DataGridView1.Rows(nrow).Cells("discpct").Value) > sRetailDiscLimit Then
                    ' The check applies only when SEditSaleDisc is 0 or less. The warning appears
                    ' only in add or edit mode, but the pink marking happens in any mode.
                    If SEditSaleDisc <= 0 Then
                        If AddMode >= 1 Then
                            MsgBox("Sorry your discount exceeds limit percentage!")
                            Beep()
                        End If

                        DataGridView1.Rows(nrow).DefaultCellStyle.BackColor = System.Drawing.Color.LightPink

                    End If
                End If
            End If

            tqty.Text = Val(tqty.Text) + Val(DataGridView1.Rows(nrow).Cells("qty").Value)
            tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(nrow).Cells("amount").Value)
            tdiscamnt.Text = Val(tdiscamnt.Text) + Val(DataGridView1.Rows(nrow).Cells("discamnt").Value)
            tstaxamnt.Text = Val(tstaxamnt.Text) + Val(DataGridView1.Rows(nrow).Cells("staxamnt").Value)
            tamtbcomm2.Text = Val(tamtbcomm2.Text) + Val(DataGridView1.Rows(nrow).Cells("amtbcomm2").Value)

        Next
        scomamnt2 = Val(commamnt2.Text)
        ' ascomamnt2 is the factor each line's amtbcomm2 is multiplied by below to get its
        ' commission share.
        ascomamnt2 = CommModule.Calc_Divide(scomamnt2, Val(tamtbcomm2.Text))
        For nrow1 = 0 To DataGridView1.Rows.Count - 1
            ' A commamnt2 of zero or less clears every line's share.
            If Val(commamnt2.Text) <= 0 Then
                DataGridView1.Rows(nrow1).Cells("commamnt2").Value = 0
            Else
                ' Each share is rounded to whole units and capped at what remains, and the last
                ' line takes what is left, so the shares add up to commamnt2. For example, 10
                ' spread over three lines of 50 gives 3, 3 and 4.
                lamnt = Math.Round(Val(DataGridView1.Rows(nrow1).Cells("amtbcomm2").Value) * ascomamnt2, 0)
                If lamnt > scomamnt2 Then lamnt = scomamnt2
                If nrow1 = DataGridView1.Rows.Count - 1 Then lamnt = scomamnt2
                scomamnt2 = scomamnt2 - lamnt
                DataGridView1.Rows(nrow1).Cells("commamnt2").Value = lamnt
            End If


            ' A line's net is its amount before commission less its share. For example, 50 with a
            ' share of 3 gives 47.
            DataGridView1.Rows(nrow1).Cells("netamnt").Value = Val(DataGridView1.Rows(nrow1).Cells("amtbcomm2").Value) - Val(DataGridView1.Rows(nrow1).Cells("commamnt2").Value)
            ' The tcommamnt total comes from the line-level commamnt column, not from the
            ' commamnt2 shares set above.
            tcommamnt.Text = Val(tcommamnt.Text) + Val(DataGridView1.Rows(nrow1).Cells("commamnt").Value)
        Next nrow1
        ' Each stage adds one header charge to the one before it. For example, a line total of
        ' 1000 with cartage 50, plumbing 0, card 20 and adjustment -10 gives an InvcAmnt of 1060.
        GNetAmnt.Text = Val(tamtbcomm2.Text) + Val(cartamnt.Text)
        GNetAmnt1.Text = Val(GNetAmnt.Text) + Val(plumbchgs.Text)
        GNetAmnt2.Text = Val(GNetAmnt1.Text) + Val(cardchgs.Text)
        InvcAmnt.Text = Val(GNetAmnt2.Text) + Val(adjamnt.Text)

        docamnt.Text = InvcAmnt.Text
        ' ndocamnt is the document amount with the header commission taken off.
        ndocamnt.Text = Val(docamnt.Text) - Val(commamnt2.Text)

        ' netbalance is what remains unpaid after the collected amount in tcollamnt.
        netbalance.Text = Val(InvcAmnt.Text) - Val(tcollamnt.Text)

        ' Restores normal error handling, so later code in the form raises errors again.
        On Error GoTo 0
    End Sub
    Private Sub h_commcode2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_commcode2.Click
        ' The lookup opens only in add or edit mode. The F2 key below does the same, so both paths
        ' fill commcode2 from HelpShow's return value.
        If AddMode >= 1 Then
            commcode2.Text = HelpShow("acctcode", Me.Name, commcode2.Text, "acctcode", brancode.Text, "")
            commcode2.Focus()
        End If

    End Sub

    Private Sub commcode2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles commcode2.KeyDown
        If AddMode >= 1 Then
            If e.KeyCode = Keys.F2 Then
                commcode2.Text = HelpShow("acctcode", Me.Name, commcode2.Text, "acctcode", brancode.Text, "")
                commcode2.Focus()
            End If
        End If
    End Sub

    Private Sub commcode2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles commcode2.LostFocus

        Dim dtTable As DataTable
        ' The description is cleared first, so a blank or unknown code never keeps the previous
        ' account's name.
        commdesc2.Text = ""
        If Not Len(Trim(commcode2.Text)) = 0 Then
            ' Single quotes are doubled so the code stays inside the SQL string literal. The
            ' lookup is limited to the current branch's accounts.
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(commcode2.Text, "'", "''") & "' "
            dtTable = getdata(dsnCompType, dsnCompStr, mQuery)

            If dtTable.Rows.Count >= 1 Then
                commdesc2.Text = IIf(IsDBNull(dtTable.Rows(0)("acctdesc")), "", dtTable.Rows(0)("acctdesc"))

            Else
                ' An unknown code warns and returns focus only in add or edit mode. In view mode
                ' it just leaves the description empty.
                If Not Len(Trim(commcode2.Text)) = 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    commcode2.Focus()
                    Exit Sub
                End If
            End If
        End If


    End Sub

    Private Sub cartamnt_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub sperdesc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sperdesc.SelectedIndexChanged
        If AddMode >= 1 Then
            ' The salesperson code follows the combo's SelectedValue, so the combo must be bound
            ' with a value member for spercode to be filled.
            spercode.Text = sperdesc.SelectedValue
        End If

    End Sub

    Private Sub plumbchgs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles plumbchgs.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub cardchgs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cardchgs.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub adjamnt_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()

    End Sub

    Private Sub cmdSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSMS.Click

        Dim rmessage As String, sReply As VariantType
        Dim sQuery, mask, mobile, msg, response As String


        ' Both the phone number and the mask must be filled before any message is built.
        If Len(Trim(smsno.Text)) <= 0 Then
            MsgBox("SMS Number not available!") : Exit Sub
        End If
        If Len(Trim(maskname.Text)) <= 0 Then
            MsgBox("Please Select a valid Mask!") : Exit Sub
        End If

        rmessage = ""
        rmessage = "Thankyou for shopping @ IXVOTIA Home. Inv# " & Trim(vochno.Text) & " Rs." & Trim(InvcAmnt.Text) & " "
        rmessage = rmessage & " Payment Rec Rs." & Trim(tcollamnt.Text)
        ' The balance part is added only when netbalance is nonzero, so a fully paid invoice
        ' reports just the amount and the payment.
        If Val(netbalance.Text) <> 0 Then rmessage = rmessage & " Balance Rs. " & Trim(netbalance.Text)
        rmessage = rmessage & " Follow us on FB/H2OHOME WWW.H2OHOME.COM.PK"
        sReply = MsgBox("Send SMS ? ", vbYesNo, "Question")
        If sReply = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            mobile = "" : mask = "" : msg = ""
            mobile = Trim(smsno.Text)
            mask = Trim(maskname.Text)
            msg = rmessage
            response = ""

            ' The reply text from ADSMS.SendSMS is shown as it is, whether the send succeeded or
            ' failed.
            response = ADSMS.SendSMS(mobile, mask, msg)
            Me.Cursor = Cursors.Default
            MsgBox(response)
        End If


    End Sub

    Private Sub ShowStock()
        Dim ikount As Integer = 0
        ' Stock is summed per branch and location as abs(qty) times drcrsign. For example,
        ' receipts of 10 with sign 1 and an issue of 3 with sign -1 give 7. Cancelled rows, rows
        ' whose stcktran is not 1 and rows dated after vochdate are left out.
        mQuery = "select a.brancode,a.locacode,sum(abs(isnull(a.qty,0))*isnull(a.drcrsign,0)) as costqty "
        mQuery = mQuery & "from ictran" & sYearTag & " a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.stcktran=1 and a.itemcode='" & Replace(itemcode.Text, "'", "''") & "' "
        mQuery = mQuery & "and a.vochdate<='" & Format(vochdate.Value, sDtQuery) & "' "
        mQuery = mQuery & "group by a.brancode,a.locacode order by a.brancode,a.locacode "

        Dim dtStk As DataTable
        dtStk = getdata(dsnCompType, dsnCompStr, mQuery)
        GridStock1.DataSource = dtStk
        GridStock1.Refresh()
        stockqty.Text = 0

        ' The grid shows every location, but stockqty takes only the row matching this form's
        ' branch and location. A null sum there leaves it at 0.
        For i As Integer = 0 To dtStk.Rows.Count - 1
            If dtStk.Rows(i).Item("brancode") = brancode.Text And dtStk.Rows(i).Item("locacode") = Val(locacode.Text) Then
                If IsDBNull(dtStk.Rows(i).Item("costqty")) Then
                    Continue For
                Else
                    stockqty.Text = Val(dtStk.Rows(i).Item("costqty"))
                End If
            End If
        Next

        Dim dtTable As DataTable
        dtTable = GetItems(Trim(itemcode.Text))
        If dtTable.Rows.Count <= 0 Then Exit Sub
        ' Packing fields are overwritten only when the item row has a value, so null columns keep
        ' whatever the boxes held before.
        If IsDBNull(dtTable.Rows(0).Item("pkngunit")) Then  Else pkngunit.Text = Trim(dtTable.Rows(0).Item("pkngunit"))
        If IsDBNull(dtTable.Rows(0).Item("packsize")) Then  Else packsize.Text = Val(dtTable.Rows(0).Item("packsize"))
        If IsDBNull(dtTable.Rows(0).Item("wtpunit")) Then  Else wtpunit.Text = Val(dtTable.Rows(0).Item("wtpunit"))

    End Sub
    Private Sub cmdext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    Private Sub commamnt2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles commamnt2.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        TabControl1.SelectedTab = TabPage1
        ' AddMode of vbEmpty (0) means viewing. The copy then starts a new voucher dated now with
        ' the current contents, and setting AddMode to vbNull (1) turns on the add-mode
        ' recalculation and lookups.
        If AddMode = vbEmpty Then
            vochno.Text = "**NEW**" : CurRec = vbEmpty
            vochdate.Value = Now
            AddMode = vbNull
        End If

        ActiForm()

    End Sub


    Private Sub h_reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_reference.Click
        If AddMode >= 1 Then
            reference.Text = HelpShow("reference", Me.Name, reference.Text, "refdesc", brancode.Text, "")
        End If
    End Sub

    Private Sub tcollamnt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcollamnt.TextChanged

    End Sub

    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        Call RefrPrnt(3)
    End Sub

    Private Sub cmdPrntPict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrntPict.Click
        Call RefrPrnt(2)

    End Sub
    Private Sub RefrPrnt(ByVal destout As Integer)

        Dim sQuery As String, sQuery1 As String, sQuery2 As String
        'destout 2-html,3-quick prnt
        Dim HTML1 As String, sHTMLStr As String, sAddress As String, rphead As String, dtTable2 As DataTable

        sQuery2 = ""
        Me.Cursor = Cursors.AppStarting
        ' The item code printed is the item's refitemcode. The grid item code comes back as
        ' itemcode1 and the master code as itempictcode.
        sQuery2 = "select a.brancode,a.vochtype,a.vochno,a.vochdate,a.refno,a.refdate,a.remarks,"
        sQuery2 += "a.prtyname as PrtyName,a.address as PrtyAddr,a.telno as PrtyTel,c.strno as PrtyGST,"
        sQuery2 += "a.corrcode as PrtyCode,c.acctdesc as PrtyDesc,a.footer1,a.footer2,"
        sQuery2 += "a.spercode,e.acctdesc as spername,isnull(a.cartamnt,0) as cartamnt,"
        sQuery2 += "b.tranno,b.locacode,b.itemcode as itemcode1,d.itemcode as itempictcode,"
        sQuery2 += "d.refitemcode as itemcode,d.refitemcode,d.itemdesc,d.packsize,b.baseunit,b.pkngunit,"
        sQuery2 += "g.branddesc as itembrand,b.qty,b.qtyc,b.qtyp,b.rate,b.amount,"
        sQuery2 += "b.discpct,b.discamnt,b.staxpct,b.staxamnt,b.amtbcomm2,b.netamnt,"
        sQuery2 += "isnull(b.commpct,0) as commpct,isnull(b.commamnt,0) as commamnt,isnull(b.qtydsp,0) as qtydsp,"
        sQuery2 += "a.cheqno,a.cheqdate,a.cheqbank,isnull(a.tcollamnt,0) as collamnt,"
        sQuery2 += "isnull(a.collcash,0) as collcash,isnull(a.collcheq,0) as collcheq,"
        sQuery2 += "a.adjcode,isnull(a.adjamnt,0) as adjamnt,1 as seqno,'Sales Invoice' as invtype,"
        sQuery2 += "a.squoteno,a.sorderno,a.smsno,a.emailid,a.projcode,a.projdesc,b.pctrcode,b.pctrdesc,"
        sQuery2 += "a.commcode2,a.commdesc2,a.commamnt2,a.commremarks2,"
        sQuery2 += "a.plumbcode,a.plumbdesc,isnull(a.plumbchgs,0) as plumbchgs,"
        sQuery2 += "a.cardcode,a.carddesc,isnull(a.cardchgs,0) as cardchgs,"
        sQuery2 += "a.cardcd,isnull(a.collcard,0) as collcard,a.cardno,a.cardbank,a.onlinecode,a.onlinerefno,a.onlinebank,isnull(a.collonline,0) as collonline "
        sQuery2 += "from (((((glmast" & sYearTag & " a "
        ' The lines are left-joined, and the cancel test on them uses isnull, so a voucher with no
        ' lines still returns its header row.
        sQuery2 += "left join ictran" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno) "
        sQuery2 += "left join glaccts" & sYearTag & " c on c.brancode=a.brancode and c.acctcode=a.corrcode) "
        sQuery2 += "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        sQuery2 += "left join glaccts" & sYearTag & " e on e.brancode=a.brancode and e.acctcode=a.spercode) "
        sQuery2 += "left join icitembrands g on g.brandcode=d.brandcode) "
        sQuery2 += "where (a.iscancel is null or a.iscancel<=0) and isnull(b.iscancel,0)<=0 and a.brancode=" & Val(brancode.Text) & " "
        sQuery2 += "and a.vochtype='" & Replace(vochtype.Text, "'", "''") & "' "
        sQuery2 += "and a.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        sQuery2 += "order by a.brancode,a.vochtype,a.vochno,b.tranno "
        ' dtTable is not declared in this method, so the result is kept outside it where other
        ' members of the form can read it.
        dtTable = getdata(dsnCompType, dsnCompStr, sQuery2)

        ' An empty result shows a message and stops, so no report window opens for a voucher that
        ' is cancelled or not saved.
        If dtTable.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria") : Exit Sub
        End If

        sAddress = "" : rphead = "" : sQuery1 = ""
        sQuery1 = "Select * from adbranches where brancode=" & Val(brancode.Text) & " "
        dtTable2 = getdata(dsnCompType, dsnCompStr, sQuery1)
        If dtTable2.Rows.Count > 0 Then
            If IsDBNull(dtTable2.Rows(0).Item("address")) Then Else sAddress = Trim(dtTable2.Rows(0).Item("address"))
            If IsDBNull(dtTable2.Rows(0).Item("telno")) Then Else sAddress = sAddress & " " & Trim(dtTable2.Rows(0).Item("telno"))
        End If

        Me.Cursor = Cursors.Default
        rphead = Trim(sBranDesc) & " : " & sBranTelno
        ' Both outputs render HTML from ConvertToHtmlFileTAX and show it in a modal ShowHTMLRpt
        ' browser. Only the layout argument differs: 1 for output 2 and 0 for output 3. Any other
        ' destout does nothing.
        If destout = 2 Then

            Me.Cursor = Cursors.Default
            HTML1 = ""
            HTML1 = ConvertToHtmlFileTAX(1) 'desktop
            Me.Cursor = Cursors.Default
            Dim objHTML As New ShowHTMLRpt
            With objHTML
                .WebBrowser1.DocumentText = HTML1
                .ShowDialog()
            End With

        ElseIf destout = 3 Then

            Me.Cursor = Cursors.Default
            sHTMLStr = ""
            sHTMLStr = ConvertToHtmlFileTAX(0) 'Laser or thermal prntr
            Me.Cursor = Cursors.Default
            Dim objHTML As New ShowHTMLRpt
            With objHTML
                .WebBrowser1.DocumentText = sHTMLStr
                .ShowDialog()
            End With
        End If
    End Sub

End Class
