' Loads one voucher header into the form, decides which fields and buttons the user may touch, and
' escapes text placed inside SQL literals. RefrForm clears or fills the header from glmast, then
' adds the linked-DC flag, the account description, the terms text and the collected amount, and
' finally calls PopulateDataGridView and RefrTotal. ActiForm switches controls between read-only
' and editable from AddMode and the user's rate and discount rights, then calls ButtRefr. Every
' query uses the branch, vochtype and vochno already on the form, and sYearTag is appended to each
' table name to pick that year's table. ButtRefr reads isCancel.Visible and CurRec, so button
' states follow the record RefrForm last loaded.
Imports MySql.Data.MySqlClient

Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    Private Sub RefrForm()
        ' vbEmpty is 0 and vbNull is 1, so this block runs when AddMode is 0, or when AddMode is 1
        ' and CurRec is 0; any other AddMode skips both the reset and the reload and leaves the
        ' fields as they are.
        If AddMode = vbEmpty Or (AddMode = vbNull And CurRec = vbEmpty) Then    'jab page load sy form khula ho or us my koi record na ho
            'initial form values yahn sy bharein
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
            ' Numeric boxes get the number 0, which VB converts to the text "0" so later Val calls
            ' read zero.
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
            ntermsncond.Text = ""
            termsncond.Text = ""

            vatno.Text = ""

            ' When CurRec is 0 or below, a blank "**NEW**" document is prepared only when AddMode
            ' is 1; with AddMode 0 the form just stays cleared.
            If CurRec <= 0 Then
                If AddMode = vbNull Then ' agr record available na ho to aik mukamal blank form khl jye
                    vochno.Text = "**NEW**"
                    vochdate.Value = Format(mCurrDate, sDTDefaultFMT)
                End If
            Else
                ' The caller must already have put the number in vochno; a blank number skips the
                ' load and keeps the cleared values.
                If Len(Trim(vochno.Text)) <> 0 Then

                    'initial form values yahn sy bharein
                    mQuery = "select a.* "
                    mQuery = mQuery + "from glmast" & sYearTag & " a "
                    mQuery = mQuery + "where a.brancode=" & Val(brancode.Text) & " "
                    ' Text values go through SqlText so a quote inside the number cannot end the
                    ' SQL literal early.
                    mQuery = mQuery + "and a.vochtype='" & SqlText(Trim(vochtype.Text)) & "' and a.vochno='" & SqlText(Trim(vochno.Text)) & "' "
                    mQuery = mQuery + "order by a.brancode,a.vochtype,a.vochno "
                    Dim dt As DataTable
                    dt = getdata(dsnCompType, dsnCompStr, mQuery)
                    ' Only the first matching row is used; with no match every field keeps the
                    ' cleared value set above.
                    If dt.Rows.Count >= 1 Then
                        'sub controls py data be refresh karein yahn sy
                        isCancel.Visible = If(IsDBNull(dt.Rows(0).Item("iscancel")), False, IIf(dt.Rows(0).Item("iscancel") <= 0, False, True))
                        vochno.Text = IIf(IsDBNull(dt.Rows(0).Item("vochno")), "", dt.Rows(0).Item("vochno"))
                        ' Unlike the other columns, vochdate has no DBNull check, so the stored
                        ' row must carry a date.
                        vochdate.Value = Format(dt.Rows(0).Item("vochdate"), sDTDefaultFMT)
                        squoteno.Text = IIf(IsDBNull(dt.Rows(0).Item("squoteno")), "", dt.Rows(0).Item("squoteno"))
                        corrcode.Text = IIf(IsDBNull(dt.Rows(0).Item("corrcode")), "", dt.Rows(0).Item("corrcode"))
                        corrdesc.Text = IIf(IsDBNull(dt.Rows(0).Item("corrdesc")), "", dt.Rows(0).Item("corrdesc"))
                        prtyname.Text = IIf(IsDBNull(dt.Rows(0).Item("prtyname")), "", dt.Rows(0).Item("prtyname"))
                        address.Text = IIf(IsDBNull(dt.Rows(0).Item("address")), "", dt.Rows(0).Item("address"))
                        telno.Text = IIf(IsDBNull(dt.Rows(0).Item("telno")), "", dt.Rows(0).Item("telno"))
                        smsno.Text = IIf(IsDBNull(dt.Rows(0).Item("smsno")), "", dt.Rows(0).Item("smsno"))
                        ntnno.Text = IIf(IsDBNull(dt.Rows(0).Item("ntnno")), "", dt.Rows(0).Item("ntnno"))
                        cnicno.Text = IIf(IsDBNull(dt.Rows(0).Item("cnicno")), "", dt.Rows(0).Item("cnicno"))
                        spercode.Text = IIf(IsDBNull(dt.Rows(0).Item("spercode")), "", dt.Rows(0).Item("spercode"))
                        sperdesc.Text = IIf(IsDBNull(dt.Rows(0).Item("sperdesc")), "", dt.Rows(0).Item("sperdesc"))

                        commcode2.Text = IIf(IsDBNull(dt.Rows(0).Item("commcode2")), "", dt.Rows(0).Item("commcode2"))
                        commdesc2.Text = IIf(IsDBNull(dt.Rows(0).Item("commdesc2")), "", dt.Rows(0).Item("commdesc2"))
                        ' Amount columns fall back to 0 rather than "" so the totals still parse
                        ' as numbers.
                        commamnt2.Text = IIf(IsDBNull(dt.Rows(0).Item("commamnt2")), 0, dt.Rows(0).Item("commamnt2"))

                        cartcode.Text = IIf(IsDBNull(dt.Rows(0).Item("cartcode")), "", dt.Rows(0).Item("cartcode"))
                        cartdesc.Text = IIf(IsDBNull(dt.Rows(0).Item("cartdesc")), "", dt.Rows(0).Item("cartdesc"))
                        cartamnt.Text = IIf(IsDBNull(dt.Rows(0).Item("cartamnt")), 0, dt.Rows(0).Item("cartamnt"))


                        plumbcode.Text = IIf(IsDBNull(dt.Rows(0).Item("plumbcode")), "", dt.Rows(0).Item("plumbcode"))
                        plumbdesc.Text = IIf(IsDBNull(dt.Rows(0).Item("plumbdesc")), "", dt.Rows(0).Item("plumbdesc"))
                        plumbchgs.Text = IIf(IsDBNull(dt.Rows(0).Item("plumbchgs")), 0, dt.Rows(0).Item("plumbchgs"))

                        cardcode.Text = IIf(IsDBNull(dt.Rows(0).Item("cardcode")), "", dt.Rows(0).Item("cardcode"))
                        cardchgs.Text = IIf(IsDBNull(dt.Rows(0).Item("cardchgs")), 0, dt.Rows(0).Item("cardchgs"))
                        carddesc.Text = IIf(IsDBNull(dt.Rows(0).Item("carddesc")), "", dt.Rows(0).Item("carddesc"))

                        adjcode.Text = IIf(IsDBNull(dt.Rows(0).Item("adjcode")), "", dt.Rows(0).Item("adjcode"))
                        adjdesc.Text = IIf(IsDBNull(dt.Rows(0).Item("adjdesc")), "", dt.Rows(0).Item("adjdesc"))
                        adjamnt.Text = IIf(IsDBNull(dt.Rows(0).Item("adjamnt")), 0, dt.Rows(0).Item("adjamnt"))


                        If IsDBNull(dt.Rows(0).Item("remarks")) Then
                            remarks.Text = ""
                        Else
                            remarks.Text = dt.Rows(0).Item("remarks")
                        End If
                        If IsDBNull(dt.Rows(0).Item("reference")) Then
                            reference.Text = ""
                        Else
                            reference.Text = dt.Rows(0).Item("reference")
                        End If

                        If IsDBNull(dt.Rows(0).Item("vatno")) Then
                            vatno.Text = ""
                        Else
                            vatno.Text = dt.Rows(0).Item("vatno")
                        End If

                    End If

                End If

            End If
        End If

        ' The flag is hidden first so it never carries over from the document shown before.
        dcexist.Visible = False
        If Len(Trim(vochno.Text)) <> 0 Then
            ' Only the WHERE clause is built here; check_tranexist takes the table name separately
            ' and the clause looks for an uncancelled DC voucher whose sinvtype and sinvno point
            ' at this document.
            mQuery = "sinvtype='" & SqlText(Trim(vochtype.Text)) & "' "
            mQuery = mQuery + "and sinvno='" & SqlText(Trim(vochno.Text)) & "' and brancode=" & Val(brancode.Text) & " "
            mQuery = mQuery + "and vochtype='DC' "
            mQuery = mQuery + "and (iscancel is null or iscancel<=0) "
            If check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery) = True Then
                dcexist.Visible = True
            End If
        End If

        Dim da As DataTable
        ' This lookup runs even when corrcode is blank; a matching account replaces the
        ' description read from the header, otherwise the header's value stays.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & SqlText(corrcode.Text) & "' "
        da = getdata(dsnCompType, dsnCompStr, mQuery)
        If da.Rows.Count >= 1 Then
            corrdesc.Text = IIf(IsDBNull(da.Rows(0).Item("acctdesc")), "", da.Rows(0).Item("acctdesc"))
        End If

        mQuery = "select a.* "
        mQuery = mQuery + "from ADDocsText" & sYearTag & " a "
        mQuery = mQuery + "where a.brancode=" & Val(brancode.Text) & " "
        ' Terms are kept apart from the header, keyed by doctype and docno within the branch.
        mQuery = mQuery + "and a.doctype='" & SqlText(Trim(vochtype.Text)) & "' and a.docno='" & SqlText(Trim(vochno.Text)) & "' "
        da = getdata(dsnCompType, dsnCompStr, mQuery)
        If da.Rows.Count >= 1 Then
            ' When no row or a null column is found, termsncond keeps its current text, which the
            ' reset branch above has already cleared.
            If IsDBNull(da.Rows(0).Item("termsncond")) Then
            Else
                termsncond.Text = da.Rows(0).Item("termsncond")
            End If
        End If
        ' The counter shows the trimmed length against 500, e.g. 120 characters of terms displays
        ' "120 / 500".
        ntermsncond.Text = Len(Trim(termsncond.Text)) & " / 500"
        ' The amount collected against the document: CRV receipts, or CPV payments for SRT.
        tcollamnt.Text = Val(getitem(dsnCompType, dsnCompStr, "select sum(ifnull(tcollamnt,0)*drcrsign)*-1 from oemast" & sYearTag & " where (iscancel is null or iscancel<=0) " _
            & "and doctype=@p0 and refbrancode=@p1 and refdoctype=@p2 and refdocno=@p3", IIf(vochtype.Text = "SRT", "CPV", "CRV"), Val(brancode.Text), Trim(vochtype.Text), Trim(vochno.Text)))

        ' The grid and totals are refreshed last, after every header field above has been set.
        PopulateDataGridView()
        RefrTotal()

    End Sub

    ''' <summary>
    ''' AddMode of 1 or more makes the document editable; below 1 the form is view-only.
    ''' </summary>
    Private Sub ActiForm()

        ' Each call returns the user to the first tab.
        TabControl1.SelectedTab = TabPage1

        ' The date can be changed only while editing and only when sEdtdateAlow is 1 or more.
        If AddMode >= 1 And sEdtdateAlow >= 1 Then
            vochdate.Enabled = True
        Else
            vochdate.Enabled = False
        End If
        squoteno.ReadOnly = IIf(AddMode < 1, True, False)
        corrcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_corrcode.Enabled = IIf(AddMode >= 1, True, False)

        sperdesc.Enabled = IIf(AddMode >= 1, True, False)

        cartcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_cartcode.Enabled = IIf(AddMode >= 1, True, False)
        cartamnt.ReadOnly = IIf(AddMode < 1, True, False)

        adjcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_adjcode.Enabled = IIf(AddMode >= 1, True, False)
        adjamnt.ReadOnly = IIf(AddMode < 1, True, False)

        commcode2.ReadOnly = IIf(AddMode < 1, True, False)
        h_commcode2.Enabled = IIf(AddMode >= 1, True, False)
        commamnt2.ReadOnly = IIf(AddMode < 1, True, False)

        cardcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_cardcode.Enabled = IIf(AddMode >= 1, True, False)
        cardchgs.ReadOnly = IIf(AddMode < 1, True, False)

        plumbcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_plumbcode.Enabled = IIf(AddMode >= 1, True, False)
        plumbchgs.ReadOnly = IIf(AddMode < 1, True, False)

        cardcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_cardcode.Enabled = IIf(AddMode >= 1, True, False)

        ' Stock lookup controls are shown only while editing.
        GridStock1.Visible = IIf(AddMode >= 1, True, False)

        remarks.ReadOnly = IIf(AddMode < 1, True, False)

        txtlocacode.Visible = IIf(AddMode >= 1, True, False)
        locacode.Visible = IIf(AddMode >= 1, True, False)
        itemdesc.Visible = IIf(AddMode >= 1, True, False)
        itemcode.Visible = IIf(AddMode >= 1, True, False)
        txtstockqty.Visible = IIf(AddMode >= 1, True, False)
        stockqty.Visible = IIf(AddMode >= 1, True, False)
        txtpkngunit.Visible = IIf(AddMode >= 1, True, False)
        txtpacksize.Visible = IIf(AddMode >= 1, True, False)
        txtwtpunit.Visible = IIf(AddMode >= 1, True, False)
        pkngunit.Visible = IIf(AddMode >= 1, True, False)
        packsize.Visible = IIf(AddMode >= 1, True, False)
        wtpunit.Visible = IIf(AddMode >= 1, True, False)

        corrcode.ReadOnly = IIf(AddMode < 1, True, False)
        h_corrcode.Enabled = IIf(AddMode >= 1, True, False)
        ' The description is always read-only because RefrForm fills it from the account master.
        corrdesc.ReadOnly = True
        prtyname.ReadOnly = IIf(AddMode < 1, True, False)
        address.ReadOnly = IIf(AddMode < 1, True, False)
        telno.ReadOnly = IIf(AddMode < 1, True, False)
        smsno.ReadOnly = IIf(AddMode < 1, True, False)
        ntnno.ReadOnly = IIf(AddMode < 1, True, False)
        cnicno.ReadOnly = IIf(AddMode < 1, True, False)

        DataGridView1.ReadOnly = IIf(AddMode < 1, True, False)
        BAdd1.Enabled = IIf(AddMode >= 1, True, False)
        BDel1.Enabled = IIf(AddMode >= 1, True, False)

        reference.Enabled = IIf(AddMode >= 1, True, False)


        vatno.ReadOnly = IIf(AddMode < 1, True, False)


        ' 100 SetupGrid1 Code
        On Error Resume Next


        ' Under Resume Next, when the grid has no current row each failing assignment is skipped
        ' and ShowStock still runs.
        If Not AddMode < 1 Then
            locacode.Text = DataGridView1.CurrentRow.Cells("locacode").Value
            itemcode.Text = DataGridView1.CurrentRow.Cells("itemcode").Value
            itemdesc.Text = DataGridView1.CurrentRow.Cells("itemdesc").Value
            ShowStock()
        End If

        ' Normal error handling returns here so later failures in this method are not silently
        ' ignored.
        On Error GoTo 0


        ' The reference box can never be typed into; while editing only h_reference is enabled.
        reference.ReadOnly = True
        h_reference.Enabled = IIf(AddMode >= 1, True, False)

        termsncond.ReadOnly = IIf(AddMode < 1, True, False)

        If Not AddMode < 1 Then
            Dim dt As DataTable
            ' Rights are read fresh from adusers each time the form enters edit mode.
            dt = getdata(dsnCompType, dsnCompStr, "select * from adusers where userid='" & SqlText(sUserId) & "' ")
            ' A missing user row or a null column leaves MEditSaleRate or MEditSaleDisc at
            ' whatever value it already held.
            If dt.Rows.Count <= 0 Then
            Else
                If IsDBNull(dt.Rows(0).Item("editsalerate")) Then
                Else
                    MEditSaleRate = Val(dt.Rows(0).Item("editsalerate"))
                End If
                If IsDBNull(dt.Rows(0).Item("editsaledisc")) Then
                Else
                    MEditSaleDisc = Val(dt.Rows(0).Item("editsaledisc"))
                End If
            End If
            ' Without rate rights the rate and amount cells are locked and tinted Lavender; with
            ' them they are editable and white.
            If Not MEditSaleRate > 0 Then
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
            ' The discount columns follow the same rule, driven by the separate discount right.
            If Not MEditSaleDisc > 0 Then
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
        End If

        ' Buttons are set last, once the controls and the isCancel label reflect the current mode
        ' and record.
        ButtRefr()

        ' Both branches enable Panel1; edit mode differs only in moving focus to the date when it
        ' is enabled.
        If AddMode = vbEmpty Then
            Panel1.Enabled = True
        Else
            Panel1.Enabled = True
            If vochdate.Enabled Then vochdate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Every button except Exit is disabled first, then only those allowed in the current mode are
    ''' switched back on.
    ''' </summary>
    Private Sub ButtRefr()
        cmdNew.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        cmdSav.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        cmdPrnt.Enabled = False
        cmdPrntPict.Enabled = False
        cmdPrev.Enabled = False
        cmdNext.Enabled = False
        cmdCopy.Enabled = False
        cmdColl.Enabled = False
        ' Browse mode: each action needs its Alow flag, and record actions also need CurRec above
        ' 0.
        If AddMode = vbEmpty Then
            cmdNew.Enabled = AlowAdd
            ' E.g. AlowEdt true, CurRec 5 and a visible isCancel label still leave Edit disabled,
            ' because a cancelled document cannot be edited.
            cmdEdt.Enabled = AlowEdt And CurRec > 0 And isCancel.Visible = False
            cmdDel.Enabled = AlowDel And CurRec > 0 And isCancel.Visible = False
            cmdPrnt.Enabled = AlowPrnt And (CurRec > 0 And isCancel.Visible = False)
            cmdPrntPict.Enabled = cmdPrnt.Enabled
            ' Copy needs only a loaded record and stays available even for a cancelled document.
            cmdCopy.Enabled = CurRec > 0

            ' sColAccess needs at least four characters, and only its first three are tested; e.g.
            ' "0100" passes on the second character, so collection is enabled for a loaded,
            ' uncancelled record.
            If Len(sColAccess) > 3 Then
                If Mid(sColAccess, 1, 1) = "1" Or Mid(sColAccess, 2, 1) = "1" Or Mid(sColAccess, 3, 1) = "1" Then
                    cmdColl.Enabled = CurRec > 0 And isCancel.Visible = False
                Else
                End If
            End If

            cmdSav.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            ' In add or edit mode only Save, Revert and Exit are enabled, so the user cannot
            ' navigate or print until the change is saved or reverted.
            cmdSav.Enabled = True
            cmdRev.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Escapes a value for use inside a quoted MySQL string literal; Nothing is treated as "" so
    ''' callers always get a string back.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return MySqlHelper.EscapeString(If(value, ""))
    End Function

End Class
