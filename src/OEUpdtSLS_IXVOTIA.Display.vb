' Shows one voucher on the form and sets which controls can be edited. RefrForm clears the header
' fields; when CurRec points at a record, it refills them from the year-tagged glmast table. It
' then checks for linked DC vouchers, refreshes the account description, sums collected receipts
' from OEMast, and calls PopulateDataGridView and then RefrTotal. ActiForm locks or unlocks
' controls by AddMode (1 or more allows entry) and applies the user's rate and discount rights
' from adusers to grid columns. Both rely on shared form state: AddMode, CurRec, sYearTag,
' brancode, vochtype and vochno.
Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    Private Sub RefrForm()
        ' And binds tighter than Or in VB, so this reads AddMode = Empty (0) Or (AddMode = Null
        ' (1) And CurRec = Empty). With AddMode 0, the fields are cleared whatever CurRec holds.
        If AddMode = VariantType.Empty Or AddMode = VariantType.Null And CurRec = VariantType.Empty Then
            isCancel.Visible = False
            txtMessage.Text = ""
            squoteno.Text = ""
            corrcode.Text = ""
            corrdesc.Text = ""
            prtyname.Text = ""
            address.Text = ""
            telno.Text = ""
            smsno.Text = ""
            ntnno.Text = ""
            cnicno.Text = ""
            reference.Text = ""
            spercode.Text = ""
            sperdesc.Text = ""
            ' Amount fields are reset to 0 rather than blank, so later numeric reads of them see a
            ' number.
            tcommamnt.Text = 0
            tqty.Text = 0
            tamount.Text = 0
            tdiscamnt.Text = 0
            tstaxamnt.Text = 0
            adjcode.Text = ""
            adjdesc.Text = ""
            adjamnt.Text = 0
            InvcAmnt.Text = 0
            GNetAmnt.Text = 0
            cartcode.Text = ""
            cartdesc.Text = ""
            cartamnt.Text = 0
            tcollamnt.Text = 0
            netbalance.Text = 0
            commcode2.Text = ""
            commdesc2.Text = ""
            commamnt2.Text = 0
            cartcode.Text = ""
            carddesc.Text = ""
            cartamnt.Text = 0
            plumbcode.Text = ""
            plumbdesc.Text = ""
            plumbchgs.Text = 0
            cardcode.Text = ""
            carddesc.Text = ""
            cardchgs.Text = 0
            adjcode.Text = ""
            adjdesc.Text = ""
            adjamnt.Text = 0
            remarks.Text = ""
            creddays.Text = 0
            duedate.Text = ""
            ' If CurRec is zero or negative, there is no stored record to load. Only AddMode =
            ' Null (1) marks the voucher as new and stamps today's date; AddMode 0 leaves vochno
            ' and vochdate as they were.
            If CurRec <= 0 Then
                If AddMode = VariantType.Null Then
                    vochno.Text = "**NEW**"
                    ' mCurrDate is formatted with sDTDefaultFMT and parsed back, so the picker
                    ' gets the date in the app's default format.
                    vochdate.Value = CDate(Format(mCurrDate, sDTDefaultFMT))
                End If
            Else
                ' A record is loaded only when a voucher number is already in vochno. The key is
                ' brancode, vochtype and vochno, with single quotes doubled so the text stays
                ' inside the SQL literals.
                If Len(Trim(vochno.Text)) <> 0 Then
                    mQuery = "select a.* "
                    mQuery = mQuery & "from glmast" & sYearTag & " a "
                    mQuery = mQuery & "where a.brancode=" & Val(brancode.Text) & " "
                    mQuery = mQuery & "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
                    mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
                    Dim dtTemp As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    ' Only the first matching row is used. If nothing matches, the fields stay as
                    ' cleared above.
                    If dtTemp.Rows.Count >= 1 Then

                        ' A null or zero/negative iscancel hides the cancelled marker; any
                        ' positive value shows it.
                        isCancel.Visible = If(IsDBNull(dtTemp.Rows(0).Item("iscancel")) = True, False, IIf(dtTemp.Rows(0).Item("iscancel") <= 0, False, True))
                        vochno.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("vochno")) = True, "", dtTemp.Rows(0).Item("vochno"))
                        ' vochdate has no null guard, so a row is assumed to always carry a date.
                        vochdate.Value = CDate(Format(dtTemp.Rows(0).Item("vochdate"), sDTDefaultFMT))
                        squoteno.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("squoteno")) = True, "", dtTemp.Rows(0).Item("squoteno"))
                        corrcode.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("corrcode")) = True, "", dtTemp.Rows(0).Item("corrcode"))
                        corrdesc.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("corrdesc")) = True, "", dtTemp.Rows(0).Item("corrdesc"))
                        prtyname.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("prtyname")) = True, "", dtTemp.Rows(0).Item("prtyname"))
                        address.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("address")) = True, "", dtTemp.Rows(0).Item("address"))
                        telno.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("telno")) = True, "", dtTemp.Rows(0).Item("telno"))
                        smsno.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("smsno")) = True, "", dtTemp.Rows(0).Item("smsno"))
                        ntnno.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("ntnno")) = True, "", dtTemp.Rows(0).Item("ntnno"))
                        cnicno.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("cnicno")) = True, "", dtTemp.Rows(0).Item("cnicno"))
                        spercode.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("spercode")) = True, "", dtTemp.Rows(0).Item("spercode"))
                        sperdesc.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("sperdesc")) = True, "", dtTemp.Rows(0).Item("sperdesc"))

                        commcode2.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("commcode2")) = True, "", dtTemp.Rows(0).Item("commcode2"))
                        commdesc2.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("commdesc2")) = True, "", dtTemp.Rows(0).Item("commdesc2"))
                        commamnt2.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("commamnt2")) = True, 0, dtTemp.Rows(0).Item("commamnt2"))
                        cartcode.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("cartcode")) = True, "", dtTemp.Rows(0).Item("cartcode"))
                        cartdesc.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("cartdesc")) = True, "", dtTemp.Rows(0).Item("cartdesc"))
                        cartamnt.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("cartamnt")) = True, 0, dtTemp.Rows(0).Item("cartamnt"))
                        plumbcode.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("plumbcode")) = True, "", dtTemp.Rows(0).Item("plumbcode"))
                        plumbdesc.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("plumbdesc")) = True, "", dtTemp.Rows(0).Item("plumbdesc"))
                        plumbchgs.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("plumbchgs")) = True, 0, dtTemp.Rows(0).Item("plumbchgs"))
                        cardcode.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("cardcode")) = True, "", dtTemp.Rows(0).Item("cardcode"))
                        cardchgs.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("cardchgs")) = True, 0, dtTemp.Rows(0).Item("cardchgs"))
                        carddesc.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("carddesc")) = True, "", dtTemp.Rows(0).Item("carddesc"))

                        adjcode.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("adjcode")) = True, "", dtTemp.Rows(0).Item("adjcode"))
                        adjdesc.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("adjdesc")) = True, "", dtTemp.Rows(0).Item("adjdesc"))
                        adjamnt.Text = IIf(IsDBNull(dtTemp.Rows(0).Item("adjamnt")) = True, 0, dtTemp.Rows(0).Item("adjamnt"))
                        ' Text columns are cast with CType rather than IIf. A null still gives an
                        ' empty box.
                        If (IsDBNull(dtTemp.Rows(0).Item("remarks")) = True) Then
                            remarks.Text = ""
                        Else
                            remarks.Text = CType(dtTemp.Rows(0).Item("remarks"), String)
                        End If
                        If (IsDBNull(dtTemp.Rows(0).Item("reference")) = True) Then
                            reference.Text = ""
                        Else
                            reference.Text = CType(dtTemp.Rows(0).Item("reference"), String)
                        End If

                        ' A null creddays or duedate leaves the 0 or "" set during clearing,
                        ' because this load runs after the reset in the same branch.
                        If (IsDBNull(dtTemp.Rows(0).Item("creddays")) = True) Then

                        Else
                            creddays.Text = Val(dtTemp.Rows(0).Item("creddays"))
                        End If
                        If (IsDBNull(dtTemp.Rows(0).Item("duedate")) = True) Then

                        Else
                            duedate.Text = CType(dtTemp.Rows(0).Item("duedate"), String)
                        End If

                    End If
                End If
            End If
        End If
        ' From here the code runs in every mode, including new and cleared vouchers.
        Dim dtTemp1 As DataTable
        ' The marker is hidden first, so it shows only when the check below finds a match.
        dcexist.Visible = False
        If Len(Trim(vochno.Text)) <> 0 Then


            ' Searches glmast for an active DC voucher whose sinvtype and sinvno point back to
            ' this voucher in the same branch. Null or non-positive iscancel counts as active.
            mQuery = "sinvtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' "
            mQuery &= "and sinvno='" & Replace(Trim(vochno.Text), "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
            mQuery &= "and vochtype='DC' "
            mQuery &= "and (iscancel is null or iscancel<=0) "
            If check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery) = True Then
                dcexist.Visible = True
            End If
        End If
        ' The account description is re-read from glaccts by corrcode. If no account matches,
        ' corrdesc keeps the loaded or cleared value.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(corrcode.Text, "'", "''") & "' "
        dtTemp1 = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTemp1.Rows.Count >= 1 Then
            corrdesc.Text = IIf(IsDBNull(dtTemp1.Rows(0).Item("acctdesc")) = True, "", dtTemp1.Rows(0).Item("acctdesc"))
        End If
        Dim lCollAmnt As Double = 0
        ' Collections are summed with the sign flipped. Example: rows of 500 and 200, each with
        ' drcrsign -1, sum to -700 and are shown as 700. isnull treats a missing tcollamnt as 0.
        mQuery = "Select sum(isnull(tcollamnt,0)*drcrsign)*-1 as tcollamnt from OEMast" & sYearTag & " where "
        ' The document type searched for is CPV when this voucher's type is SRT, and CRV for any
        ' other type.
        mQuery &= "(iscancel is null or iscancel<=0) and doctype='" & IIf(vochtype.Text = "SRT", "CPV", "CRV") & "' and "
        mQuery &= "refbrancode=" & Val(brancode.Text) & " and refdoctype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and refdocno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
        dtTemp1 = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTemp1.Rows.Count >= 1 Then
            ' SUM over no rows returns null, which keeps lCollAmnt at 0.
            If IsDBNull(dtTemp1.Rows(0).Item("tcollamnt")) = True Then
            Else
                lCollAmnt = Val(dtTemp1.Rows(0).Item("tcollamnt"))
            End If
        End If
        tcollamnt.Text = lCollAmnt
        ' The grid is filled before RefrTotal runs, so the totals are worked out from the current
        ' lines.
        PopulateDataGridView()
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Sets the form for the current AddMode. Values of 1 or more unlock entry; anything less makes
    ''' the voucher view-only.
    ''' </summary>
    Private Sub ActiForm()
        TabControl1.SelectedTab = TabPage1
        ' The date can be changed only in edit mode, and only if the sEdtdateAlow setting is 1 or
        ' more.
        If AddMode >= 1 And sEdtdateAlow >= 1 Then
            vochdate.Enabled = True
        Else
            vochdate.Enabled = False
        End If
        squoteno.ReadOnly = Not (AddMode >= 1)
        corrcode.ReadOnly = Not (AddMode >= 1)
        h_corrcode.Enabled = AddMode >= 1
        sperdesc.Enabled = (AddMode >= 1)
        cartcode.ReadOnly = AddMode < 1
        h_cartcode.Enabled = AddMode >= 1
        cartamnt.ReadOnly = AddMode < 1

        adjcode.ReadOnly = AddMode < 1
        h_adjcode.Enabled = AddMode >= 1
        adjamnt.ReadOnly = AddMode < 1

        commcode2.ReadOnly = AddMode < 1
        h_commcode2.Enabled = AddMode >= 1
        commamnt2.ReadOnly = AddMode < 1

        cardcode.ReadOnly = AddMode < 1
        h_cardcode.Enabled = AddMode >= 1
        cardchgs.ReadOnly = AddMode < 1

        plumbcode.ReadOnly = AddMode < 1
        h_plumbcode.Enabled = AddMode >= 1
        plumbchgs.ReadOnly = AddMode < 1

        cardcode.ReadOnly = AddMode < 1
        h_cardcode.Enabled = AddMode >= 1

        GridStock1.Visible = AddMode >= 1
        remarks.ReadOnly = AddMode < 1
        txtlocacode.Visible = AddMode >= 1
        locacode.Visible = AddMode >= 1
        itemdesc.Visible = AddMode >= 1
        itemcode.Visible = AddMode >= 1

        txtstockqty.Visible = AddMode >= 1
        stockqty.Visible = AddMode >= 1
        txtpkngunit.Visible = AddMode >= 1
        txtpacksize.Visible = AddMode >= 1
        txtwtpunit.Visible = AddMode >= 1
        pkngunit.Visible = AddMode >= 1
        packsize.Visible = AddMode >= 1
        wtpunit.Visible = AddMode >= 1

        corrcode.ReadOnly = Not (AddMode >= 1)
        h_corrcode.Enabled = AddMode >= 1
        ' The account description is always read-only; it is filled from glaccts, not typed.
        corrdesc.ReadOnly = True

        prtyname.ReadOnly = Not (AddMode >= 1)
        address.ReadOnly = Not (AddMode >= 1)
        telno.ReadOnly = Not (AddMode >= 1)
        smsno.ReadOnly = Not (AddMode >= 1)
        ntnno.ReadOnly = Not (AddMode >= 1)
        cnicno.ReadOnly = Not (AddMode >= 1)
        DataGridView1.ReadOnly = Not (AddMode >= 1)

        BAdd1.Enabled = AddMode >= 1
        BDel1.Enabled = AddMode >= 1

        reference.Enabled = AddMode >= 1
        creddays.ReadOnly = Not (AddMode >= 1)
        ' Errors are ignored here. When the grid has no current row, CurrentRow is Nothing and the
        ' cell reads fail, but execution continues to ShowStock.
        On Error Resume Next
        If AddMode >= 1 Then
            locacode.Text = CType(DataGridView1.CurrentRow.Cells("locacode").Value, String)
            itemcode.Text = CType(DataGridView1.CurrentRow.Cells("itemcode").Value, String)
            itemdesc.Text = CType(DataGridView1.CurrentRow.Cells("itemdesc").Value, String)
            Call ShowStock()
        End If
        On Error GoTo 0
        ' The reference box can never be typed into. In edit mode, only its h_reference button is
        ' enabled.
        reference.ReadOnly = True
        h_reference.Enabled = AddMode >= 1

        If AddMode >= 1 Then
            ' The user's row in adusers gives the sale rate and discount rights. If the row or a
            ' column is missing or null, SEditSaleRate or SEditSaleDisc keeps the value it already
            ' had.
            Dim dtAdUs As DataTable = getdata(dsnCompType, dsnCompStr, "select * from adusers where userid='" & Replace(sUserId, "'", "''") & "' ")
            If dtAdUs.Rows.Count <= 0 Then
            Else
                If IsDBNull(dtAdUs.Rows(0).Item("editsalerate")) = True Then
                Else
                    SEditSaleRate = Val(dtAdUs.Rows(0).Item("editsalerate"))
                End If
                If IsDBNull(dtAdUs.Rows(0).Item("editsaledisc")) = True Then
                Else
                    SEditSaleDisc = Val(dtAdUs.Rows(0).Item("editsaledisc"))
                End If
            End If

            ' With no rate right (0 or less), rate and amount are locked and shaded lavender.
            ' Otherwise they are editable on a white background, so the colour always shows the
            ' lock state.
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

            ' The discount columns follow the same rule, driven by SEditSaleDisc.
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

        End If

        ' ButtRefr runs after the editable state is set.
        ButtRefr()
        ' Panel1 is enabled either way. Only outside AddMode 0 does focus move to the date, and
        ' only when the date picker was enabled above.
        If AddMode = VariantType.Empty Then
            Panel1.Enabled = True
        Else
            Panel1.Enabled = True
            If vochdate.Enabled = True Then vochdate.Focus()
        End If

    End Sub

End Class
