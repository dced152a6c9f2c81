Imports System.Data.OleDb

Imports System.Drawing.Printing

Imports System.Data.SqlClient


Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form


    
    ''' <summary>
    ''' Recomputes the grid totals and commission shares in the same way as RefrTotal, validates the
    ''' header, then writes the voucher: one header row in glmast and its item lines in ictran, each
    ''' table name suffixed with sYearTag. The header is inserted if it is new and then updated with
    ''' every field. The lines are replaced in three steps: the old ones are marked cancelled, the
    ''' new batch is inserted, and the marked ones are deleted. SQL updates then fill in line
    ''' commission, amtbcomm2, netamnt and qtydsp, followed by GenrGLLink and the period entry. The
    ''' steps share mQuery, mErrMessage, misErrors, CurRec and AddMode. Every failure shows a
    ''' message and exits, leaving the steps already run in the database.
    ''' </summary>
    Private Sub cmdsav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSav.Click
        Dim mChoice As VariantType

        ' The error count is cleared so that the discount check and the header checks below start
        ' counting from nothing.
        misErrors = Nothing
        ' Errors in the recalculation are skipped, as in RefrTotal, so one bad cell leaves a total
        ' short instead of stopping the save. Normal error handling resumes after the totals.
        On Error Resume Next
        tqty.Text = 0
        tamount.Text = 0
        tdiscamnt.Text = 0
        tstaxamnt.Text = 0
        tamtbcomm2.Text = 0
        GNetAmnt.Text = 0
        InvcAmnt.Text = 0
        tcommamnt.Text = 0
        mtranno = 0

        Dim dr As Integer = 0
        For dr = 0 To (DataGridView1.Rows.Count - 1)
            mtranno = mtranno + 1
            DataGridView1.Rows(dr).DefaultCellStyle.BackColor = System.Drawing.Color.White
            ' This is the discount-limit rule from RefrTotal. Here it shows no message per row;
            ' instead each offending row is counted and highlighted, and one message is shown
            ' after the loop. For example, an amount of 1250 with a 10 percent limit allows a
            ' discount of 125, so a discount of 130 is flagged.
            If Val(DataGridView1.Rows(dr).Cells("discamnt").Value) > 0 And sRetailDiscLimit > 0 Then
                Dim vItmDtAmnt As Double = Val(DataGridView1.Rows(dr).Cells("amount").Value)
                Dim vItmDtDscAmnt As Double = Val(DataGridView1.Rows(dr).Cells("discamnt").Value)
                Dim vlimitAmnt As Double = Math.Round(vItmDtAmnt * (sRetailDiscLimit / 100), 0)
                If vItmDtDscAmnt > vlimitAmnt Or Val(DataGridView1.Rows(dr).Cells("discpct").Value) > sRetailDiscLimit Then
                    ' A positive SEditSaleDisc lets discounts over the limit through without being
                    ' highlighted or counted.
                    If SEditSaleDisc <= 0 Then
                        DataGridView1.Rows(dr).DefaultCellStyle.BackColor = System.Drawing.Color.LightPink
                        misErrors = misErrors + 1
                    End If
                End If
            End If
            tqty.Text = Val(tqty.Text) + Val(DataGridView1.Rows(dr).Cells("qty").Value)
            tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(dr).Cells("amount").Value)
            tdiscamnt.Text = Val(tdiscamnt.Text) + Val(DataGridView1.Rows(dr).Cells("discamnt").Value)
            tstaxamnt.Text = Val(tstaxamnt.Text) + Val(DataGridView1.Rows(dr).Cells("staxamnt").Value)
            tamtbcomm2.Text = Val(tamtbcomm2.Text) + Val(DataGridView1.Rows(dr).Cells("amtbcomm2").Value)
        Next dr

        Dim mCommRateDist As Double = Val(commamnt2.Text)
        ' This is the commission per unit of amtbcomm2, used to spread commamnt2 across the lines
        ' in proportion to each line's amtbcomm2.
        Dim vCommRatio As Double = CommModule.Calc_Divide(mCommRateDist, Val(tamtbcomm2.Text))

        Dim dr3 As Integer = 0
        For dr3 = 0 To (DataGridView1.Rows.Count - 1)
            If Val(commamnt2.Text) <= 0 Then
                DataGridView1.Rows(dr3).Cells("commamnt2").Value = 0
            Else
                ' Each share is rounded to whole units and capped at what remains. For example, 10
                ' spread over three lines of 50 gives a ratio of 10/150, so the first two shares
                ' are 3 each and 4 is left.
                Dim mCommamnt2 As Double = Math.Round(Val(DataGridView1.Rows(dr3).Cells("amtbcomm2").Value) * vCommRatio, 0)
                If mCommamnt2 > mCommRateDist Then
                    mCommamnt2 = mCommRateDist
                End If
                ' The last row takes whatever is left, so the shares always add up to commamnt2 (4
                ' in the example above).
                If dr3 = DataGridView1.Rows.Count - 1 Then mCommamnt2 = mCommRateDist

                mCommRateDist = mCommRateDist - mCommamnt2

                DataGridView1.Rows(dr3).Cells("commamnt2").Value = mCommamnt2
            End If
            ' The line net is amtbcomm2 minus that line's commamnt2 share. This is the netamnt
            ' that is written into the insert batch further down.
            DataGridView1.Rows(dr3).Cells("netamnt").Value = Val(DataGridView1.Rows(dr3).Cells("amtbcomm2").Value) - Val(DataGridView1.Rows(dr3).Cells("commamnt2").Value)
            ' This total comes from the line commamnt column, not from the commamnt2 shares. The
            ' value shown here is replaced later by the sum read back from the database.
            tcommamnt.Text = Val(tcommamnt.Text) + Val(DataGridView1.Rows(dr3).Cells("commamnt").Value)
        Next dr3

        ' The invoice total is the line amtbcomm2 total plus cartamnt, plumbchgs, cardchgs and
        ' adjamnt. For example, 1000 + 50 + 0 + 20 - 10 gives 1060. Only ndocamnt has commamnt2
        ' taken off.
        GNetAmnt.Text = Val(tamtbcomm2.Text) + Val(cartamnt.Text)
        GNetAmnt1.Text = Val(GNetAmnt.Text) + Val(plumbchgs.Text)
        GNetAmnt2.Text = Val(GNetAmnt1.Text) + Val(cardchgs.Text)
        InvcAmnt.Text = Val(GNetAmnt2.Text) + Val(adjamnt.Text)
        docamnt.Text = InvcAmnt.Text
        ndocamnt.Text = Val(docamnt.Text) - Val(commamnt2.Text)
        netbalance.Text = Val(InvcAmnt.Text) - Val(tcollamnt.Text)

        On Error GoTo 0
        ' All highlighted rows are reported together in one message, before any header check runs.
        If misErrors > 0 Then
            MsgBox("Please correct highlighted entries, Discount exceeds Limits then save again!")
            Exit Sub
        End If
        ' The due date is the voucher date moved forward by the credit days. With 30 credit days
        ' it is 30 days later, and with blank credit days it is the voucher date itself.
        duedate.Text = Format(vochdate.Value.AddDays(Val(creddays.Text)), "yyyy-MM-dd")

        ' Each check below runs only while no earlier check has failed, so the user sees a single
        ' warning, in this order.
        If misErrors <= 0 And IsDBNull(vochdate.Value) = True Then
            mChoice = MsgBox("Date not properly entered!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Val(tamount.Text) = 0 Then
            mChoice = MsgBox("Amount not exist, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And DataGridView1.Rows.Count <= 0 Then
            mChoice = MsgBox("No Child Transactions exist, save will not process further", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Len(Trim(corrcode.Text)) <= 0 Then
            mChoice = MsgBox("Invalid Party Code, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        ' An account code is required only when its amount is nonzero. A negative amount needs a
        ' code as well, while zero needs none.
        If misErrors <= 0 And Len(Trim(cartcode.Text)) <= 0 And Val(cartamnt.Text) <> 0 Then
            mChoice = MsgBox("Invalid Cartage A/c Code, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Len(Trim(cardcode.Text)) <= 0 And Val(cardchgs.Text) <> 0 Then
            mChoice = MsgBox("Invalid Debit/Credit Card Code since Amount exist, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Len(Trim(plumbcode.Text)) <= 0 And Val(plumbchgs.Text) <> 0 Then
            mChoice = MsgBox("Invalid Plumber Code since Amount exist, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Len(Trim(adjcode.Text)) <= 0 And Val(adjamnt.Text) <> 0 Then
            mChoice = MsgBox("Invalid Adjustment A/c Code, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Len(Trim(commcode2.Text)) <= 0 And Val(commamnt2.Text) <> 0 Then
            mChoice = MsgBox("Invalid Commission 2 Code, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        ' The length is counted on the trimmed text, so spaces or dashes inside the number count
        ' toward the 11 characters.
        If misErrors <= 0 And Len(Trim(telno.Text)) < 11 Then
            mChoice = MsgBox("Invalid Contact Number (should be of 11 digit mobile number atleast), Please correct!", , "WARNING")
            misErrors = misErrors + 1
        End If

        If misErrors <= 0 And Len(Trim(reference.Text)) <= 0 Then
            mChoice = MsgBox("Invalid Reference, Document cannot be Saved!", , "WARNING")
            misErrors = misErrors + 1
        End If

        ' When Mfbrposid is set, a CNIC or an NTN is also required, and either one is enough.
        If Len(Trim(Mfbrposid)) > 0 Then
            If misErrors <= 0 And Len(Trim(telno.Text)) < 11 Then
                mChoice = MsgBox("Invalid Contact Number (should be of 11 digit mobile number atleast), Please correct!", , "WARNING")
                misErrors = misErrors + 1
            End If

            If misErrors <= 0 And Len(Trim(cnicno.Text)) <= 0 And Len(Trim(ntnno.Text)) <= 0 Then
                mChoice = MsgBox("Invalid CNIC/NTN, Document cannot be Saved!", , "WARNING")
                misErrors = misErrors + 1
            End If

        End If

        ' Any failed check returns focus to the date field and stops before anything is written.
        If misErrors > 0 Then
            vochdate.Focus()
            Exit Sub
        End If

        'Here we're checking that Date is locked or open
        Dim mContinue As Boolean
        Dim vDocDate As Date

        vDocDate = vochdate.Value
        ' A false result from ChckPerd stops the save before the database is touched.
        mContinue = ChckPerd(vochdate.Value)
        If mContinue = False Then
            mChoice = MsgBox("Invalid Date", , "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors > 0 Then
            Exit Sub
        End If

        txtMessage.Text = ""
        misErrors = Nothing
        mErrMessage = ""

        ' The salesperson code is copied from the list here as well, because the list's change
        ' handler updates it only while adding or editing.
        spercode.Text = sperdesc.SelectedValue

        Dim mVoucherCode As String

        mVoucherCode = Trim(vochno.Text)
        ' A new voucher shows "**NEW**", which Val reads as 0, so ChckGLVno supplies the number
        ' for this date, type and branch.
        If Val(mVoucherCode) <= 0 Then
            mVoucherCode = ChckGLVno(vochdate.Value, vochtype.Text, brancode.Text)
        End If

        mQuery = "brancode=" & Val(brancode.Text) & " and vochtype=@p0 "
        mQuery = mQuery & "and vochno=@p1 "
        ' The @p0 and @p1 placeholders stand for voucher type and voucher number, here and in
        ' every later statement of this method.
        Dim bRecExist As Boolean = check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery, Trim(vochtype.Text), Trim(mVoucherCode))

        If bRecExist = True Then
            ' An existing header is reused only when the form has a current record (CurRec above
            ' 0). Otherwise a header with this number already exists that the form did not load,
            ' and the save stops.
            If CurRec > 0 Then
            Else
                MsgBox("Record Not Saved, May be some network Issue, Please re-save it")
                Exit Sub
            End If
        Else
            ' Only the key, the cancel fields and the entry user and time are inserted here. The
            ' update below fills in the rest.
            mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,iscancel,cancuser,cancdttm,entruser,entrdttm) "
            mQuery = mQuery & "Values(" & Val(brancode.Text) & ",@p0,"
            mQuery = mQuery & "@p1,"
            mQuery = mQuery & "0,'','','" & sUserId & "','" & Format(Now, "yyyy/MM/dd HH:mm") & "'"
            mQuery = mQuery & ")"

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, Trim(mVoucherCode))
            If Len(Trim(mErrMessage)) <= 0 Then
                vochno.Text = Trim(mVoucherCode)
                ' vbNull is 1, so a save repeated after a later failure finds the header and
                ' passes the CurRec > 0 test instead of stopping.
                CurRec = vbNull
            Else
                MsgBox(mErrMessage)
                Exit Sub
            End If

        End If

        If Val(vochno.Text) <= 0 Then
            MsgBox("Record Not Saved, May be some network Issue, Please re-save it")
            CurRec = vbEmpty
            Exit Sub
        End If

        ' The header is rewritten in full on every save. Some text fields have apostrophes removed
        ' and others have them doubled by QuoteSqlText, so the same input can be stored
        ' differently from one column to another.
        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "Update glmast" & sYearTag & " Set "
            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            mQuery = mQuery & "squoteno='" & Trim(Replace(squoteno.Text, "'", "")) & "',"
            mQuery = mQuery & "corrcode='" & QuoteSqlText(corrcode.Text) & "',"
            mQuery = mQuery & "corrdesc='" & Trim(Replace(corrdesc.Text, "'", "")) & "',"
            mQuery = mQuery & "prtyname='" & Trim(Replace(prtyname.Text, "'", "")) & "',"
            mQuery = mQuery & "address='" & Trim(Replace(address.Text, "'", "")) & "',"
            mQuery = mQuery & "telno='" & Trim(Replace(telno.Text, "'", "")) & "',"
            mQuery = mQuery & "smsno='" & QuoteSqlText(Trim(smsno.Text)) & "',"
            mQuery = mQuery & "ntnno='" & QuoteSqlText(Trim(ntnno.Text)) & "',"
            mQuery = mQuery & "cnicno='" & QuoteSqlText(Trim(cnicno.Text)) & "',"
            mQuery = mQuery & "creddays=" & Val(creddays.Text) & ","
            ' duedate is written as yyyyMMdd, while the on-screen due date uses yyyy-MM-dd.
            mQuery = mQuery & "duedate='" & Format(vochdate.Value.AddDays(Val(creddays.Text)), "yyyyMMdd") & "',"
            mQuery = mQuery & "reference='" & Trim(Replace(reference.Text, "'", "")) & "',"
            mQuery = mQuery & "spercode='" & QuoteSqlText(spercode.Text) & "',"
            mQuery = mQuery & "sperdesc='" & QuoteSqlText(sperdesc.Text) & "',"
            mQuery = mQuery & "commcode2='" & QuoteSqlText(Trim(commcode2.Text)) & "',"
            mQuery = mQuery & "commdesc2='" & QuoteSqlText(Trim(commdesc2.Text)) & "',"
            mQuery = mQuery & "commamnt2=" & Val(commamnt2.Text) & ","
            mQuery = mQuery & "cartcode='" & QuoteSqlText(Trim(cartcode.Text)) & "',"
            mQuery = mQuery & "cartdesc='" & QuoteSqlText(Trim(cartdesc.Text)) & "',"
            mQuery = mQuery & "cartamnt=" & Val(cartamnt.Text) & ","
            mQuery = mQuery & "plumbchgs=" & Val(plumbchgs.Text) & ","
            mQuery = mQuery & "plumbcode='" & QuoteSqlText(Trim(plumbcode.Text)) & "',"
            mQuery = mQuery & "plumbdesc='" & QuoteSqlText(Trim(plumbdesc.Text)) & "',"
            mQuery = mQuery & "InvcAmnt=" & Val(InvcAmnt.Text) & ","
            mQuery = mQuery & "cardcode='" & QuoteSqlText(cardcode.Text) & "',"
            mQuery = mQuery & "carddesc='" & QuoteSqlText(Trim(carddesc.Text)) & "',"
            mQuery = mQuery & "cardchgs=" & Val(cardchgs.Text) & ","
            mQuery = mQuery & "adjcode='" & QuoteSqlText(Trim(adjcode.Text)) & "',"
            mQuery = mQuery & "adjdesc='" & QuoteSqlText(Trim(adjdesc.Text)) & "',"
            mQuery = mQuery & "adjamnt=" & Val(adjamnt.Text) & ","
            mQuery = mQuery & "remarks='" & Trim(Replace(remarks.Text, "'", "")) & "',"
            ' Saving a voucher always clears its cancel flag, cancel user and cancel time.
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            mQuery = mQuery & "updtuser='" & sUserId & "',"
            mQuery = mQuery & "updtdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
            mQuery = mQuery & "where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

        End If
        ' The reference is added to the adtext REFERENCE list only if that exact text is not
        ' already there, so saving again adds no duplicate.
        mQuery = "insert into adtext(texttype,textdesc) select 'REFERENCE','" & Trim(Replace(reference.Text, "'", "")) & "' where "
        mQuery = mQuery & "not exists(select 1 from adtext a where a.texttype='REFERENCE' and a.textdesc='" + Trim(Replace(reference.Text, "'", "")) + "') "
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
        If Len(Trim(mErrMessage)) > 0 Then
            MsgBox(mErrMessage)
            Exit Sub
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' The existing lines are only marked as cancelled at this point. They are deleted
            ' after the new batch has been inserted, so a failed insert can bring them back.
            mQuery = "update ictran" & sYearTag & " set iscancel=1 "
            mQuery = mQuery & "Where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        Dim vunit As String = ""
        Dim vCostRate As Double = 0
        Dim iStr As String = ""

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Line numbers restart at 1 and count only the rows actually written, so skipped rows
            ' leave no gaps in tranno.
            mtranno = 0

            '************************************************************************************************************
            '1. IC QTY

            For dr = 0 To (DataGridView1.Rows.Count - 1)
                ' Rows with no item code are skipped, and so are rows whose quantity is zero, as
                ' checked below.
                If IsDBNull(DataGridView1.Rows(dr).Cells("itemcode").Value) Then
                    GoTo skipitem
                End If
                Dim vqty As Double = 0
                If IsDBNull(DataGridView1.Rows(dr).Cells("qty").Value) Then
                    vqty = 0
                Else
                    vqty = Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value))
                End If
                Dim sItemCode As String = ""
                sItemCode = Trim(DataGridView1.Rows(dr).Cells("itemcode").Value)

                If Len(sItemCode) = 0 Or Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) = 0 Then
                    GoTo skipitem
                End If

                vCostRate = GetCostRate(Val(brancode.Text), sItemCode, Me.vochtype.Text, Me.vochno.Text)

                ' When GetCostRate gives zero or less, the item's propcostrate from icitems is
                ' used instead.
                If vCostRate <= 0 Then
                    Dim sgetstr As String = ""
                    sgetstr = "select isnull(propcostrate,0) as propcostrate from icitems" & sYearTag & " where itemcode='" & QuoteSqlText(sItemCode) & "' "
                    vCostRate = Val(getitem(dsnCompType, dsnCompStr, sgetstr))
                End If

                ' The item's pkngunit from icitems goes into the baseunit column, while the grid's
                ' pkngunit goes into the pkngunit column.
                mQuery = "select pkngunit from icitems" & sYearTag & " where itemcode='" & QuoteSqlText(sItemCode) & "' "
                vunit = getitem(dsnCompType, dsnCompStr, mQuery)

                mtranno = mtranno + 1
                ' Every line insert is appended to one batch string, separated by semicolons, and
                ' the batch runs in a single exec_sql call after the loop. The values below must
                ' stay in the same order as this column list.
                iStr = iStr + "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                iStr = iStr + "vochdate,locacode,itemcode,itemdesc,baseunit,pkngunit,"
                iStr = iStr + "qty,qtyc,qtyp,freeqty,rate,curramnt,exrate,amount,"
                iStr = iStr + "discpct,discamnt,staxpct,staxamnt,othramnt,"
                iStr = iStr + "amtbcomm2,commamnt2,netamnt,"
                iStr = iStr + "commpct,commamnt,qtydsp,"
                iStr = iStr + "stcktran,calccost,costqty,costrate,costamnt,"
                iStr = iStr + "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                iStr = iStr + "pctrcode,pctrdesc,"
                iStr = iStr + "sign,consqty,balqty,"
                iStr = iStr + "trantype,iscancel) "
                iStr = iStr + "Values(" & Val(brancode.Text) & ",@p0,@p1," & mtranno & ","
                iStr = iStr + "'" & Format(vochdate.Value, "yyyy-MM-dd") & "',"

                ' A blank location defaults to 1.
                If IsDBNull(DataGridView1.Rows(dr).Cells("locacode").Value) Then
                    iStr = iStr + "1,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("locacode").Value) & ","
                End If


                iStr = iStr + "'" & QuoteSqlText(sItemCode) & "',"

                If IsDBNull(DataGridView1.Rows(dr).Cells("itemdesc").Value) Then
                    iStr = iStr + "'',"
                Else
                    iStr = iStr + "'" & QuoteSqlText(Trim(DataGridView1.Rows(dr).Cells("itemdesc").Value)) & "',"
                End If

                iStr = iStr + "'" & QuoteSqlText(vunit) & "',"
                iStr = iStr + "'" & QuoteSqlText(DataGridView1.Rows(dr).Cells("pkngunit").Value) & "',"

                If IsDBNull(DataGridView1.Rows(dr).Cells("qty").Value) Then
                    iStr = iStr + "0,"
                Else
                    ' The quantity is stored unsigned. The direction comes from drcrsign, which
                    ' ShowStock multiplies by abs(qty).
                    iStr = iStr + "" & Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("qtyc").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("qtyc").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("qtyp").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("qtyp").Value) & ","
                End If

                ' freeqty is always 0. The two zeros after rate fill curramnt and exrate, and the
                ' zero after staxamnt fills othramnt.
                iStr = iStr + "0,"

                If IsDBNull(DataGridView1.Rows(dr).Cells("rate").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("rate").Value) & ","
                End If


                iStr = iStr + "0,"
                iStr = iStr + "0,"

                If IsDBNull(DataGridView1.Rows(dr).Cells("amount").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("amount").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("discpct").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("discpct").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("discamnt").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("discamnt").Value) & ","
                End If
                If IsDBNull(DataGridView1.Rows(dr).Cells("staxpct").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("staxpct").Value) & ","
                End If


                If IsDBNull(DataGridView1.Rows(dr).Cells("staxamnt").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("staxamnt").Value) & ","
                End If
                iStr = iStr + "0,"

                If IsDBNull(DataGridView1.Rows(dr).Cells("amtbcomm2").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("amtbcomm2").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("commamnt2").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("commamnt2").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("netamnt").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("netamnt").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("commpct").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("commpct").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(dr).Cells("commamnt").Value) Then
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("commamnt").Value) & ","
                End If

                ' qtydsp from the grid is stored only for now. The update after the line steps
                ' overwrites it for uncancelled lines with sign 0.
                iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("qtydsp").Value) & ","

                ' stcktran=1 makes the line count toward stock in ShowStock, and calccost is set
                ' to 1.
                iStr = iStr + "1,"
                iStr = iStr + "1,"

                iStr = iStr + "" & Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) & ","
                iStr = iStr + "" & vCostRate & ","
                ' The cost amount is the unsigned quantity times the cost rate, rounded to 2
                ' decimals. For example, 4 at 12.5 gives 50.
                iStr = iStr + "" & Math.Round(Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) * vCostRate, 2) & ","
                ' An SRT voucher is a debit with sign +1, putting quantity and netamnt in the
                ' debit columns, so it adds stock. Every other type is a credit with sign -1 and
                ' removes stock.
                If vochtype.Text = "SRT" Then
                    iStr = iStr + "'D',1,"
                    iStr = iStr + "" & Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) & ","
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("netamnt").Value) & ","
                    iStr = iStr + "0,"
                    iStr = iStr + "0,"
                Else
                    iStr = iStr + "'C',-1,"
                    iStr = iStr + "0,"
                    iStr = iStr + "0,"
                    iStr = iStr + "" & Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) & ","
                    iStr = iStr + "" & Val(DataGridView1.Rows(dr).Cells("netamnt").Value) & ","
                End If
                ' These values fill pctrcode, pctrdesc, sign, consqty and balqty, with balqty
                ' starting at the full quantity. A sign of 0 is what the later qtydsp update
                ' selects on.
                iStr = iStr + "0,"
                iStr = iStr + "'',"
                iStr = iStr + "0,0," & Math.Abs(Val(DataGridView1.Rows(dr).Cells("qty").Value)) & ","
                iStr = iStr + "'ITEMS',0); "
skipitem:
            Next dr
        End If

        '*************************************************************

        If Len(Trim(mErrMessage)) <= 0 Then
            ' With an empty batch nothing is inserted, and the delete step still removes the old
            ' lines.
            If Len(iStr) > 0 Then
                Dim iStrErMesg As String = ""
                iStrErMesg = exec_sql(dsnCompType, dsnCompStr, iStr, vochtype.Text, vochno.Text)
                If Len(Trim(iStrErMesg)) > 0 Then

                    ' If the insert fails, the old lines get their cancel flag cleared so they
                    ' become active again. The error is then shown together with the full batch
                    ' text.
                    mQuery = "update ictran" & sYearTag & " set iscancel=0 "
                    mQuery = mQuery & "Where brancode=" & Val(brancode.Text) & " and  vochtype=@p0 and vochno=@p1 "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                    If Len(Trim(mErrMessage)) > 0 Then
                        MsgBox(mQuery & " - " & mErrMessage)
                        Exit Sub
                    End If

                    MsgBox(iStrErMesg & " - " & iStr)
                    Exit Sub
                End If
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Only the lines marked at the start of the line steps are removed. The new lines were
            ' inserted with iscancel 0.
            mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Commission is cleared on every line, and each line's brandcode is copied from its
            ' item, so the rate lookup below can match on brand.
            mQuery = "update ictran" & sYearTag & " set commpct=0,commamnt=0,brandcode=(select top 1 x.brandcode from "
            mQuery = mQuery & "icitems" & sYearTag & " x where x.itemcode=ictran" & sYearTag & ".itemcode) "
            mQuery = mQuery & "where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

            ' The rate comes from glspercomm for this salesperson, branch and brand. Where no row
            ' matches, the subquery yields null and commpct becomes null.
            mQuery = "update ictran" & sYearTag & " set commpct=(select top 1 a.commpct "
            mQuery = mQuery & "from glspercomm" & sYearTag & " a where a.spercode='" & QuoteSqlText(spercode.Text) & "' and "
            mQuery = mQuery & "a.brancode=" & Val(brancode.Text) & " and a.brandcode=ictran" & sYearTag & ".brandcode) "
            mQuery = mQuery & "where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

            ' Only lines with a nonzero rate and net are recalculated, for example a net of 1000
            ' at 2.5 percent gives 25. Other lines keep the 0 set above. The net used is the one
            ' inserted from the grid, because netamnt is recomputed only afterwards.
            mQuery = "update ictran" & sYearTag & " set commamnt = round(isnull(netamnt,0)*(isnull(commpct,0)/100),2) "
            mQuery = mQuery & "where isnull(commpct,0)<>0 and isnull(netamnt,0)<>0 "
            mQuery = mQuery & "and vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

            tcommamnt.Text = 0
            'Get Commission
            mQuery = "select sum(isnull(commamnt,0)) as commamnt from ictran" & sYearTag & " "
            mQuery = mQuery & "where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            Dim dt As DataTable
            dt = getdata(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)

            If dt.Rows.Count >= 1 Then
                ' The commission total shown now comes from the database sum, replacing the grid
                ' total from the recalculation. A null sum, as when no line has commission, shows
                ' 0.
                tcommamnt.Text = IIf(IsDBNull(dt.Rows(0)("commamnt")) = True, 0, dt.Rows(0)("commamnt"))
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' amtbcomm2 is recomputed in SQL as amount minus discount plus sales tax. For example,
            ' 1000 - 100 + 170 gives 1070. A null amount leaves it null.
            mQuery = "update ictran" & sYearTag & " set amtbcomm2=(amount-isnull(discamnt,0))+isnull(staxamnt,0) "
            mQuery = mQuery & "Where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' netamnt is recomputed from the new amtbcomm2 minus the stored commamnt2 share.
            mQuery = "update ictran" & sYearTag & " set netamnt=(isnull(amtbcomm2,0)-isnull(commamnt2,0)) "
            mQuery = mQuery & "Where vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        ' Each line's qtydsp becomes the sum of qtydsp on uncancelled DC lines whose header points
        ' to this invoice (sinvtype, sinvno) and whose sinvtranno equals the line's tranno.
        ' Because tranno is renumbered on every save, the match follows the new numbering, and
        ' with no matching DC lines the sum is null.
        mQuery = "update ictran" & sYearTag & " set qtydsp = ("
        mQuery = mQuery & "select sum(isnull(a.qtydsp,0)) from ictran" & sYearTag & " a "
        mQuery = mQuery & "left join glmast" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.vochtype='DC' "
        mQuery = mQuery & "and b.sinvtype=ictran" & sYearTag & ".vochtype and b.sinvno=ictran" & sYearTag & ".vochno and a.brancode=ictran" & sYearTag & ".brancode "
        mQuery = mQuery & "and a.itemcode=ictran" & sYearTag & ".itemcode "
        mQuery = mQuery & "and a.sinvtranno=ictran" & sYearTag & ".tranno "
        mQuery = mQuery & ") "
        mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
        mQuery = mQuery & "and vochtype=@p0 and vochno=@p1 and brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery & "and isnull(sign,0)=0 "
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
        If Len(Trim(mErrMessage)) > 0 Then
            MsgBox(mErrMessage)
            Exit Sub
        End If

        ' GenrGLLink runs once the lines are final. Its result is not checked here.
        Call GenrGLLink(brancode.Text, vochtype.Text, vochno.Text)

        ' The voucher's month is added to adperiods in uppercase year-month form if it is not
        ' already listed, so saving again adds nothing.
        mQuery = "insert into adperiods(perioddesc) select '" & UCase(Format(vochdate.Value, "yyyy-MMM")) & "' where not exists(select 1 from adperiods x where x.perioddesc='" + UCase(Format(vochdate.Value, "yyyy-MMM")) + "') "
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
        If Len(Trim(mErrMessage)) > 0 Then
            MsgBox(mErrMessage)
            Exit Sub
        End If

        If Len(Trim(mErrMessage)) > 0 Then
            misErrors = misErrors + 1
            txtMessage.Text = mErrMessage
            MsgBox("Saving Failed ...... " & Trim(mErrMessage))
            Exit Sub
        End If

        ' On success the date is kept in mCurrDate and AddMode goes back to vbEmpty, so the
        ' TextChanged handlers stop recalculating. The form is then refreshed.
        mCurrDate = vochdate.Value
        AddMode = vbEmpty
        CurRec = vbNull
        RefrForm()
        ActiForm()

    End Sub

    ''' <summary>
    ''' Single quotes are doubled so the text can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s. Nothing and DBNull give an empty string.
    ''' </summary>
    Private Function QuoteSqlText(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function

    
End Class
