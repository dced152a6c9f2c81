Imports System.Math
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the sales document on screen in a fixed order. First come the field checks and the
    ''' date check through ChckPerd. Then it writes the header row in glmast, the text row in
    ''' addocstext, the reference in adtext and the item lines in ictran. SQL updates then rebuild
    ''' commission, amtbcomm2, netamnt and qtydsp from the stored lines, followed by GenrGLLink and
    ''' the adperiods entry. Every SQL step runs through exec_sql, and non-blank returned text
    ''' counts as an error. Most failures show a message and return at once, leaving earlier steps
    ''' in place.
    ''' </summary>
    Private Sub cmdsav_Click(sender As System.Object, e As System.EventArgs) Handles cmdSav.Click
        ' Runs before any check, so every check below reads the form as RefrTotal leaves it.
        RefrTotal()
        ' Each check below runs only while no earlier one has failed, so at most one warning is
        ' shown per click.
        misErrors = VariantType.Empty
        '************************************
        Dim bRecExist As Boolean
        ' Receives the item master's pkngunit for the line being built; it is reset before the
        ' loop and overwritten for each written line.
        Dim mBaseUnit As String
        ' Cost rate of the line being built, from GetCostRate or else from propcostrate; it feeds
        ' the costrate and costamnt columns.
        Dim mbillcost As Double
        ' Collects the insert statements for all written lines, so they reach the database in one
        ' exec_sql call.
        Dim mInsertSql As String
        Dim mvchdate As Date

        Dim moption As VariantType

        ' VariantType.Empty is 0, so misErrors starts at zero and this first check always runs;
        ' only a DBNull value from the date box fails it.
        If misErrors <= 0 And IsDBNull(vochdate.Value) Then
            moption = MsgBox("Date not properly entered!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Val reads only the leading number, so an empty box or text such as "abc" gives 0 and
        ' stops the save, while a negative total passes.
        If misErrors <= 0 And Val(tamount.Text) = 0 Then
            moption = MsgBox("Amount not exist, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Only the row count is tested here. Rows with no item code or a zero quantity are dropped
        ' later, so a grid holding only such rows passes this check and the save writes no lines.
        If misErrors <= 0 And DataGridView1.Rows.Count <= 0 Then
            moption = MsgBox("No Child Transactions exist, save will not process further", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Trim makes a code made only of spaces count as empty.
        If misErrors <= 0 And Len(Trim(corrcode.Text)) <= 0 Then
            moption = MsgBox("Invalid Party Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' The cartage, card, plumber, adjustment and commission 2 codes are required only when
        ' their amount is non-zero; Val treats an empty box as zero.
        If misErrors <= 0 And (Len(Trim(cartcode.Text)) <= 0 And Val(cartamnt.Text) <> 0) Then
            ' Example: cartamnt "0" with a blank code passes, while cartamnt "-5" with a blank
            ' code stops, since only inequality with zero is tested.
            moption = MsgBox("Invalid Cartage A/c Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And (Len(Trim(cardcode.Text)) <= 0 And Val(cardchgs.Text) <> 0) Then
            moption = MsgBox("Invalid Debit/Credit Card Code since Amount exist, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And (Len(Trim(plumbcode.Text)) <= 0 And Val(plumbchgs.Text) <> 0) Then
            moption = MsgBox("Invalid Plumber Code since Amount exist, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And (Len(Trim(adjcode.Text)) <= 0 And Val(adjamnt.Text) <> 0) Then
            moption = MsgBox("Invalid Adjustment A/c Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And (Len(Trim(commcode2.Text)) <= 0 And Val(commamnt2.Text) <> 0) Then
            moption = MsgBox("Invalid Commission 2 Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Passes only when the trimmed number is 11 characters or longer.
        If misErrors <= 0 And Len(Trim(telno.Text)) < 11 Then
            ' Length counts every character, so separators count too: "1234-567890" is 11
            ' characters and passes.
            moption = MsgBox("Invalid Contact Number (should be of 11 digit mobile number atleast), Please correct!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' The same trimmed reference, with quotes removed, is later written to glmast and added to
        ' the adtext list.
        If misErrors <= 0 And Len(Trim(reference.Text)) <= 0 Then
            moption = MsgBox("Invalid Reference, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If

        ' Focus goes back to the date box whichever check failed.
        If misErrors > 0 Then
            vochdate.Focus()
            ' Nothing has been written yet when this returns.
            Return
        End If

        '********************************************

        mvchdate = vochdate.Value
        ' bRecExist is reused: here it holds ChckPerd's answer for the date, and later it holds
        ' the results of check_tranexist.
        bRecExist = ChckPerd(vochdate.Value)

        ' A False result from ChckPerd rejects the date, even though every field check has passed.
        If Not bRecExist Then
            moption = MsgBox("Invalid Date", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If

        ' Returns before anything is written; unlike the field checks, this one does not move
        ' focus to the date box.
        If misErrors > 0 Then Return

        ' txtMessage is cleared only once all checks pass, so a failed check leaves any earlier
        ' message on screen.
        txtMessage.Text = ""
        '********************************************

        misErrors = VariantType.Empty
        ' mErrMessage is not local. Clearing it here makes the Len(Trim(mErrMessage)) tests below
        ' start from success rather than from a message left by an earlier save.
        mErrMessage = ""

        Dim moldno As String
        '******************************************
        spercode.Text = sperdesc.SelectedValue
        ' moldno is the number under which the header is looked up and, for a new document,
        ' inserted.
        moldno = Trim(vochno.Text)
        ' A blank or non-numeric number counts as a new document and gets a number for this date,
        ' type and branch.
        If Val(moldno) <= 0 Then
            ' The new number is kept only in moldno; it reaches vochno only when the header insert
            ' for it succeeds.
            moldno = ChckGLVno(vochdate.Value, vochtype.Text, brancode.Text)
        End If

        ' The header key is branch, type and number. brancode passes through Val and is written
        ' unquoted, so "02" becomes 2.
        mQuery = "brancode=" & Val(brancode.Text) & " and vochtype='" & SqlText(Trim(vochtype.Text)) & "' "
        mQuery = mQuery & "and vochno='" & SqlText(Trim(moldno)) & "' "
        ' Every table name gets sYearTag appended, so all reads and writes in this save go to the
        ' same suffixed set of tables.
        bRecExist = check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery)

        ' When the header already exists and CurRec is not positive, the save stops here with
        ' nothing written.
        If bRecExist = True Then
            ' With a positive CurRec, the existing header is kept and overwritten by the update
            ' further down.
            If CurRec <= 0 Then
                MsgBox("Record Not Saved, May be some network Issue, Please re-save it")
                Return
            End If
        Else
            ' Only the key and entry fields are inserted here. The update below fills everything
            ' else, so new and existing documents share one path.
            mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,iscancel,cancuser,cancdttm,entruser,entrdttm) "
            ' The insert carries only the branch, type, number, a zero cancel flag, the user and
            ' the entry time; every other column comes from the update below.
            mQuery = mQuery & "Values(" & Val(brancode.Text) & ",'" & SqlText(vochtype.Text) & "',"
            mQuery = mQuery & "'" & SqlText(Trim(moldno)) & "',"
            mQuery = mQuery & "0,'','','" & sUserId & "',"
            ' Entry time is stored to the minute, in yyyy/MM/dd HH:mm form.
            mQuery = mQuery & "'" & Format(Now, "yyyy/MM/dd HH:mm") & "'"
            mQuery = mQuery & ")"
            ' exec_sql returns text. Throughout this method, blank is taken as success and
            ' anything else is shown as the error.
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) <= 0 Then
                ' vochno takes the new number only after the insert succeeded, and the update and
                ' all later steps key on vochno.
                vochno.Text = Trim(moldno)
                ' VariantType.Null is 1, so CurRec becomes positive, the value the CurRec check
                ' above requires when the header exists.
                CurRec = VariantType.Null
            Else
                MsgBox(mErrMessage)
                Return
            End If
        End If

        ' Stops when no usable number was obtained, for example when ChckGLVno gives blank or
        ' zero.
        If Val(vochno.Text) <= 0 Then
            MsgBox("Record Not Saved, May be some network Issue, Please re-save it")
            ' VariantType.Empty is 0, so a later click that finds this header already present
            ' stops at the CurRec check.
            CurRec = VariantType.Empty
            Return
        End If
        '*******************************************

        If Len(Trim(mErrMessage)) <= 0 Then
            '*************************************
            mQuery = "Update glmast" & sYearTag & " Set "
            ' The three tables get dates in three formats: yyyy/MM/dd here, sdtqueryiso for the
            ' text row and yyyy-MM-dd for the lines.
            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            ' Free-text fields have quotes removed rather than doubled, so stored text can differ
            ' from what was typed. Code fields go through SqlText and keep their quotes.
            mQuery = mQuery & "squoteno='" & Trim(Replace(squoteno.Text, "'", "")) & "',"
            mQuery = mQuery & "corrcode='" & SqlText(corrcode.Text) & "',"
            mQuery = mQuery & "corrdesc='" & Trim(Replace(corrdesc.Text, "'", "")) & "',"
            mQuery = mQuery & "prtyname='" & Trim(Replace(prtyname.Text, "'", "")) & "',"
            mQuery = mQuery & "address='" & Trim(Replace(address.Text, "'", "")) & "',"
            mQuery = mQuery & "telno='" & Trim(Replace(telno.Text, "'", "")) & "',"
            mQuery = mQuery & "smsno='" & Trim(Replace(smsno.Text, "'", "")) & "',"
            mQuery = mQuery & "ntnno='" & Trim(Replace(ntnno.Text, "'", "")) & "',"
            mQuery = mQuery & "cnicno='" & Trim(Replace(cnicno.Text, "'", "")) & "',"
            mQuery = mQuery & "reference='" & Trim(Replace(reference.Text, "'", "")) & "',"

            mQuery = mQuery & "vatno='" & Trim(Replace(vatno.Text, "'", "")) & "',"

            mQuery = mQuery & "spercode='" & SqlText(spercode.Text) & "',"
            ' Unlike the other free-text fields, the salesperson name is only stripped of quotes
            ' and is not trimmed.
            mQuery = mQuery & "sperdesc='" & Replace(sperdesc.Text, "'", "") & "',"
            mQuery = mQuery & "commcode2='" & SqlText(Trim(commcode2.Text)) & "',"
            mQuery = mQuery & "commdesc2='" & Trim(Replace(commdesc2.Text, "'", "")) & "',"
            ' Amounts go in unquoted through Val, so an empty box is stored as 0.
            mQuery = mQuery & "commamnt2=" & Val(commamnt2.Text) & ","
            '*****************
            mQuery = mQuery & "cartcode='" & SqlText(Trim(cartcode.Text)) & "',"
            mQuery = mQuery & "cartdesc='" & Trim(Replace(cartdesc.Text, "'", "")) & "',"
            mQuery = mQuery & "cartamnt=" & Val(cartamnt.Text) & ","

            ' The order of assignments inside a SET list has no effect, so plumbchgs may come
            ' before plumbcode.
            mQuery = mQuery & "plumbchgs=" & Val(plumbchgs.Text) & ","

            mQuery = mQuery & "plumbcode='" & SqlText(Trim(plumbcode.Text)) & "',"
            mQuery = mQuery & "plumbdesc='" & Trim(Replace(plumbdesc.Text, "'", "")) & "',"

            ' InvcAmnt is stored as it stands in its box; this save does not recompute it from the
            ' lines.
            mQuery = mQuery & "InvcAmnt=" & Val(InvcAmnt.Text) & ","

            mQuery = mQuery & "cardcode='" & SqlText(cardcode.Text) & "',"
            mQuery = mQuery & "carddesc='" & Trim(Replace(carddesc.Text, "'", "")) & "',"
            mQuery = mQuery & "cardchgs=" & Val(cardchgs.Text) & ","
            '*****************
            mQuery = mQuery & "adjcode='" & SqlText(Trim(adjcode.Text)) & "',"
            mQuery = mQuery & "adjdesc='" & Trim(Replace(adjdesc.Text, "'", "")) & "',"
            mQuery = mQuery & "adjamnt=" & Val(adjamnt.Text) & ","
            mQuery = mQuery & "remarks='" & Trim(Replace(remarks.Text, "'", "")) & "',"

            ' Saving always clears the cancel flag and cancel details, so re-saving a cancelled
            ' document makes it active again.
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            ' updtuser and updtdttm record who last saved and when, to the minute, while entruser
            ' and entrdttm keep the values of the first save.
            mQuery = mQuery & "updtuser='" & sUserId & "',"
            mQuery = mQuery & "updtdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
            ' The filter uses vochno.Text; for a new document, the insert branch has just copied
            ' the trimmed moldno into it.
            mQuery = mQuery & "where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            ' A failure here returns with the header row in place; if that row was just inserted,
            ' only its key fields are set.
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Return
            End If

        End If

        '*******************************************
        mQuery = "brancode=" & Val(brancode.Text) & " and doctype='" & SqlText(Trim(vochtype.Text)) & "' "
        mQuery = mQuery & "and docno='" & SqlText(Trim(vochno.Text)) & "' "
        ' The text row is keyed by doctype and docno, which carry the same type and number as the
        ' header's vochtype and vochno.
        bRecExist = check_tranexist(dsnCompType, dsnCompStr, "addocstext" & sYearTag & "", mQuery)

        ' An existing row is left as it is and only refreshed by the update below.
        If bRecExist = True Then
        Else
            mQuery = "Insert Into addocstext" & sYearTag & "(brancode,doctype,docno,doctime,iscancel,entruser,entrdttm) "
            mQuery = mQuery & "Values(" & Val(brancode.Text) & ",'" & SqlText(vochtype.Text) & "',"
            mQuery = mQuery & "'" & SqlText(vochno.Text) & "',"
            ' doctime is written only when the row is first inserted, so later saves keep the time
            ' of the first save.
            mQuery = mQuery & "" & Time2Sec(Format(Now, "HH:mm:ss")) & ","

            mQuery = mQuery & "0,'" & sUserId & "',"
            mQuery = mQuery & "'" & Format(Now, "yyyy/MM/dd HH:mm") & "'"
            mQuery = mQuery & ")"
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            ' A failed insert is reported, but the save goes on; only the text update just below
            ' is skipped.
            If Len(Trim(mErrMessage)) <= 0 Then
            Else
                MsgBox(mErrMessage)
            End If
        End If

        '*********************************************
        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "Update addocstext" & sYearTag & " Set "
            ' docdate uses the sdtqueryiso format string rather than a literal pattern.
            mQuery = mQuery & "docdate='" & Format(vochdate.Value, sdtqueryiso) & "',"
            mQuery = mQuery & "termsncond='" & Trim(Replace(termsncond.Text, "'", "")) & "',"

            ' Like the header, the text row is made active again on every save.
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            mQuery = mQuery & "updtuser='" & sUserId & "',"
            mQuery = mQuery & "updtdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' where "
            mQuery = mQuery & "brancode=" & Val(brancode.Text) & " and doctype='" & SqlText(vochtype.Text) & "' and docno='" & SqlText(vochno.Text) & "' "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            ' A failure is shown without returning; the reference insert below overwrites
            ' mErrMessage, so the save goes on.
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
            End If
        End If

        '********************************************
        mQuery = "insert into adtext(texttype,textdesc) select 'REFERENCE','" & Trim(Replace(reference.Text, "'", "")) & "' where "
        ' The not-exists test compares the same trimmed, quote-stripped text that is inserted, so
        ' each reference is listed once; for example, "shop's order" is both stored and matched as
        ' "shops order".
        mQuery = mQuery & "not exists(select 1 from adtext a where a.texttype='REFERENCE' and a.textdesc='" & Trim(Replace(reference.Text, "'", "")) & "') "

        ' adtext carries no sYearTag suffix, so this one list is shared by every suffixed table
        ' set.
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
        If Len(Trim(mErrMessage)) > 0 Then
            MsgBox(mErrMessage)
            ' Returning here leaves the header and text rows saved while the old lines stay
            ' untouched.
            Return
        End If

        ' Because of the return just above, this block always runs. Its first step flags every
        ' existing line of the document iscancel=1. Those old lines stay until the new batch
        ' succeeds and are deleted only then, so a failed batch can restore them.
        If Len(Trim(mErrMessage)) <= 0 Then
            '************************************************
            mQuery = "update ictran" & sYearTag & " set iscancel=1 "
            mQuery = mQuery & "Where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Return
            End If

            ' Reset so that nothing from an earlier save carries into the first line built below.
            mBaseUnit = ""
            mbillcost = 0
            mInsertSql = ""

            If Len(Trim(mErrMessage)) <= 0 Then
                Dim loopcntr As Integer

                ' tranno runs 1, 2, 3... over written rows only, and it is reassigned on every
                ' save. Reordering or skipping grid rows therefore changes which DC lines match in
                ' the qtydsp update below.
                mtranno = 0
                ' Rows are read in grid order, and that order sets tranno.
                For loopcntr = 0 To DataGridView1.Rows.Count - 1
                    ' DBNull item cells are skipped before any other cell is read. A Nothing value
                    ' is caught by the length test below, since Trim turns Nothing into an empty
                    ' string.
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("itemcode").Value) Then Continue For
                    Dim mItmQty As Double = 0
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("qty").Value) Then
                    Else
                        ' Quantities are stored as absolute values; direction comes only from
                        ' drcrtype and drcrsign below.
                        mItmQty = Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value))
                    End If
                    '**************************

                    Dim mitem As String = ""

                    ' Trimmed once here and reused for the cost lookup, the unit lookup and the
                    ' insert.
                    mitem = Trim(DataGridView1.Rows(loopcntr).Cells("itemcode").Value)

                    ' Rows with an empty item code or a zero quantity are skipped and use up no
                    ' tranno.
                    If Len(mitem) = 0 Or Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) = 0.0 Then
                        Continue For
                    End If

                    ' Cost comes from GetCostRate. When that gives zero or less, the item's
                    ' propcostrate is used instead.
                    mbillcost = GetCostRate(Val(brancode.Text), mitem, vochtype.Text, vochno.Text)
                    If mbillcost <= 0 Then
                        Dim mcost As String = ""
                        ' propcostrate is wrapped in isnull, so a NULL rate reads as 0. If the
                        ' text from getitem is not a number, Val also gives 0 and the line is
                        ' written with cost 0.
                        mcost = "select isnull(propcostrate,0) as propcostrate from icitems" & sYearTag & " where itemcode='" & SqlText(mitem) & "' "
                        mbillcost = Val(getitem(dsnCompType, dsnCompStr, mcost))
                    End If
                    ' The item master's pkngunit is written to the line's baseunit column, while
                    ' the grid's own unit goes to pkngunit.
                    mQuery = "select pkngunit from icitems" & sYearTag & " where itemcode='" & SqlText(mitem) & "' "
                    mBaseUnit = getitem(dsnCompType, dsnCompStr, mQuery)

                    ' mtranno is not local, so it is reset before the loop. It rises only here,
                    ' after every skip test has passed; for example, grid rows item, blank, item
                    ' give tranno 1 and 2.
                    mtranno = mtranno + 1

                    ' Every line's insert is appended to one string, ending with "; ", and the
                    ' string is run as a single batch further down. Each value appended below must
                    ' follow the column list in exactly this order.
                    mInsertSql = mInsertSql & "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                    mInsertSql = mInsertSql & "vochdate,locacode,itemcode,itemdesc,baseunit,pkngunit,"
                    mInsertSql = mInsertSql & "qty,qtyc,qtyp,freeqty,rate,curramnt,exrate,amount,"
                    mInsertSql = mInsertSql & "discpct,discamnt,staxpct,staxamnt,othramnt,"
                    mInsertSql = mInsertSql & "amtbcomm2,commamnt2,netamnt,"
                    mInsertSql = mInsertSql & "commpct,commamnt,qtydsp,"
                    mInsertSql = mInsertSql & "stcktran,calccost,costqty,costrate,costamnt,"
                    mInsertSql = mInsertSql & "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                    mInsertSql = mInsertSql & "pctrcode,pctrdesc,"
                    mInsertSql = mInsertSql & "sign,consqty,balqty,"
                    mInsertSql = mInsertSql & "trantype,iscancel) "
                    ' brancode goes in unquoted through Val, while type and number are quoted
                    ' through SqlText, matching the header key.
                    mInsertSql = mInsertSql & "Values(" & Val(brancode.Text) & ",'" & SqlText(vochtype.Text) & "','" & SqlText(vochno.Text) & "'," & mtranno & ","

                    ' Only the date part is written.
                    mInsertSql = mInsertSql & "'" & Format(vochdate.Value, "yyyy-MM-dd") & "',"

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("locacode").Value) Then
                        ' A line with no location is written to location 1.
                        mInsertSql = mInsertSql & "1,"
                    Else
                        ' Val keeps only the leading number, so "3" gives location 3 and a
                        ' non-numeric code gives 0.
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("locacode").Value) & ","
                    End If
                    mInsertSql = mInsertSql & "'" & SqlText(mitem) & "',"

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("itemdesc").Value) Then
                        ' A missing description is written as an empty string rather than NULL.
                        mInsertSql = mInsertSql & "'',"
                    Else
                        mInsertSql = mInsertSql & "'" & Trim(Replace(DataGridView1.Rows(loopcntr).Cells("itemdesc").Value, "'", "")) & "',"
                    End If
                    mInsertSql = mInsertSql & "'" & SqlText(mBaseUnit) & "',"

                    ' pkngunit needs no DBNull test, because QuoteSqlText turns DBNull into an
                    ' empty string.
                    mInsertSql = mInsertSql & "'" & QuoteSqlText(DataGridView1.Rows(loopcntr).Cells("pkngunit").Value) & "',"

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("qty").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        ' qty is stored as an absolute value, as are costqty, drqty or crqty, and
                        ' balqty; an entry of -4 is stored as 4.
                        mInsertSql = mInsertSql & "" & Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("qtyc").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        ' qtyc and qtyp pass through Val without Abs, so they keep any sign typed
                        ' in the grid.
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("qtyc").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("qtyp").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("qtyp").Value) & ","
                    End If

                    ' freeqty is always written as 0.
                    mInsertSql = mInsertSql & "0,"

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("rate").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("rate").Value) & ","
                    End If
                    ' curramnt and exrate are both written as 0.
                    mInsertSql = mInsertSql & "0,"
                    mInsertSql = mInsertSql & "0,"

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("amount").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        ' amount becomes the base for the amtbcomm2 recomputed after the batch.
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("amount").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("discpct").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("discpct").Value) & ","
                    End If
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("discamnt").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("discamnt").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("staxpct").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("staxpct").Value) & ","
                    End If
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("staxamnt").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("staxamnt").Value) & ","
                    End If
                    ' othramnt is always written as 0.
                    mInsertSql = mInsertSql & "0,"
                    '********************
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("amtbcomm2").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        ' The grid's amtbcomm2 is written now, but after the batch it is replaced
                        ' by amount less discamnt plus staxamnt.
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("amtbcomm2").Value) & ","
                    End If
                    '********************
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("commamnt2").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("commamnt2").Value) & ","
                    End If
                    '********************
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("netamnt").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        ' The grid's netamnt is used three times: stored here, copied into
                        ' dramount or cramount, and used as the commission base. Only the stored
                        ' netamnt is later replaced by amtbcomm2 less commamnt2, so dramount and
                        ' cramount keep the grid figure.
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("netamnt").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("commpct").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("commpct").Value) & ","
                    End If
                    If IsDBNull(DataGridView1.Rows(loopcntr).Cells("commamnt").Value) Then
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("commamnt").Value) & ","
                    End If
                    ' After the batch, this value is replaced by the DC sum for active lines with
                    ' sign 0, and every line written here is such a line.
                    mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("qtydsp").Value) & ","
                    ' stcktran and calccost are both written as 1.
                    mInsertSql = mInsertSql & "1,"
                    mInsertSql = mInsertSql & "1,"
                    '************************************************************************************************
                    '***********
                    mInsertSql = mInsertSql & "" & Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) & ","
                    ' Example: qty 3 at cost rate 2.333 gives 6.999, rounded to 7.00 for costamnt.
                    mInsertSql = mInsertSql & "" & mbillcost & ","
                    mInsertSql = mInsertSql & "" & Math.Round(Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) * mbillcost, 2) & ","
                    '***********
                    If vochtype.Text = "SRT" Then
                        ' vochtype must equal "SRT" exactly, case included. With qty 5 and grid
                        ' netamnt 500, SRT writes 'D', 1, drqty 5, dramount 500, crqty 0, cramount
                        ' 0; any other type writes 'C', -1, 0, 0, 5, 500.
                        mInsertSql = mInsertSql & "'D',1,"
                        mInsertSql = mInsertSql & "" & Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) & ","
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("netamnt").Value) & ","
                        mInsertSql = mInsertSql & "0,"
                        mInsertSql = mInsertSql & "0,"
                    Else
                        mInsertSql = mInsertSql & "'C',-1,"
                        mInsertSql = mInsertSql & "0,"
                        mInsertSql = mInsertSql & "0,"
                        mInsertSql = mInsertSql & "" & Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) & ","
                        mInsertSql = mInsertSql & "" & Val(DataGridView1.Rows(loopcntr).Cells("netamnt").Value) & ","
                    End If
                    ' pctrcode 0, empty pctrdesc, then sign 0, consqty 0, and balqty equal to the
                    ' full quantity.
                    mInsertSql = mInsertSql & "0,"
                    mInsertSql = mInsertSql & "'',"
                    mInsertSql = mInsertSql & "0,0," & Abs(Val(DataGridView1.Rows(loopcntr).Cells("qty").Value)) & ","
                    ' Each new line is written active, with iscancel 0, beside the old lines
                    ' flagged 1; the trailing "; " separates statements in the batch.
                    mInsertSql = mInsertSql & "'ITEMS',0); "
                Next
            End If
            If Len(Trim(mErrMessage)) <= 0 Then

                ' When no grid row qualifies, the batch is empty and nothing is inserted, yet the
                ' delete below still removes every earlier line of this document.
                If Len(mInsertSql) > 0 Then
                    ' mSaveErr keeps the batch error apart from mErrMessage, so the restore step
                    ' below can report its own failure separately.
                    Dim mSaveErr As String = ""
                    mSaveErr = exec_sql(dsnCompType, dsnCompStr, mInsertSql)
                    ' A non-empty result means the batch failed: the cancelled lines are set back
                    ' to active, the error and the whole batch text are shown, and the save stops
                    ' before the delete below.
                    If Len(Trim(mSaveErr)) > 0 Then
                        ' Only the iscancel flag is reset in this branch; nothing is deleted.
                        mQuery = "update ictran" & sYearTag & " set iscancel=0 "
                        mQuery = mQuery & "Where brancode=" & Val(brancode.Text) & " and  vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                        If Len(Trim(mErrMessage)) > 0 Then
                            ' When the restore also fails, its statement and error are shown
                            ' instead of the batch text.
                            MsgBox(mQuery & " - " & mErrMessage)
                            Return
                        Else
                            MsgBox(mSaveErr & " - " & mInsertSql)
                            Return
                        End If
                    End If
                End If
            End If


            If Len(Trim(mErrMessage)) <= 0 Then
                ' Only rows still flagged 1, which are the old lines, are removed; the new lines
                ' were written with 0.
                mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
                mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Return
                End If
            End If

            ' The commission steps run in a fixed order: reset and brand refresh, rate lookup,
            ' line amount, then the on-screen total.
            If Len(Trim(mErrMessage)) <= 0 Then
                ' Commission is reset to zero on every line, and each line's brandcode is
                ' refreshed from the item master, before the salesperson's rate is looked up by
                ' brand.
                mQuery = "update ictran" & sYearTag & " set commpct=0,commamnt=0,brandcode=(select top 1 x.brandcode from "
                ' The brand comes from the item master by itemcode. An item missing there gets a
                ' NULL brand, which then matches no commission row.
                mQuery = mQuery & "icitems" & sYearTag & " x where x.itemcode=ictran" & sYearTag & ".itemcode) "
                mQuery = mQuery & "where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Return
                End If

                ' When no salesperson/branch/brand row matches, commpct becomes NULL, which the
                ' next step treats as zero.
                mQuery = "update ictran" & sYearTag & " set commpct=(select top 1 a.commpct "
                ' The rate is matched on the salesperson code taken from sperdesc at the start of
                ' the save, on the branch, and on the line's refreshed brand.
                mQuery = mQuery & "from glspercomm" & sYearTag & " a where a.spercode='" & SqlText(spercode.Text) & "' and "
                mQuery = mQuery & "a.brancode=" & Val(brancode.Text) & " and a.brandcode=ictran" & sYearTag & ".brandcode) "
                mQuery = mQuery & "where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Return
                End If

                ' This uses netamnt as taken from the grid, since netamnt is only recomputed
                ' further down; moving this step after that one changes the commission base.
                ' Example: netamnt 1500 at commpct 2.5 gives 37.50.
                mQuery = "update ictran" & sYearTag & " set commamnt = round(isnull(netamnt,0)*(isnull(commpct,0)/100),2) "
                ' Lines with no rate or no net amount keep the 0 set by the reset.
                mQuery = mQuery & "where isnull(commpct,0)<>0 and isnull(netamnt,0)<>0 "
                mQuery = mQuery & "and vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Return
                Else
                    Dim mdbcommamnt As DataTable

                    ' Set to 0 before the query, so it shows 0 if no row comes back.
                    tcommamnt.Text = 0
                    mQuery = "select sum(isnull(commamnt,0)) as commamnt from ictran" & sYearTag & " "
                    mQuery = mQuery & "where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
                    mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
                    mdbcommamnt = getdata(dsnCompType, dsnCompStr, mQuery)
                    ' A SUM with no GROUP BY returns one row, so this test holds whenever the
                    ' query runs.
                    If mdbcommamnt.Rows.Count >= 1 Then
                        ' The sum is NULL when the document has no lines; tcommamnt then shows 0.
                        tcommamnt.Text = IIf(IsDBNull(mdbcommamnt.Rows(0).Item("commamnt")), 0, mdbcommamnt.Rows(0).Item("commamnt"))
                    End If
                End If
            End If

            '*********************************
            If Len(Trim(mErrMessage)) <= 0 Then

                ' Example: amount 1000, discount 50, tax 95 gives amtbcomm2 1045.
                mQuery = "update ictran" & sYearTag & " set amtbcomm2=(amount-isnull(discamnt,0))+isnull(staxamnt,0) "
                mQuery = mQuery & "Where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
                mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Return
                End If
            End If

            ' Must follow the amtbcomm2 step. Example: amtbcomm2 1045 with a line commamnt2 of 45
            ' gives netamnt 1000; commamnt2 here is the per-line grid value, not the header's.
            If Len(Trim(mErrMessage)) <= 0 Then
                '*********************************

                mQuery = "update ictran" & sYearTag & " set netamnt=(isnull(amtbcomm2,0)-isnull(commamnt2,0)) "
                mQuery = mQuery & "Where vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
                mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                If Len(Trim(mErrMessage)) > 0 Then
                    MsgBox(mErrMessage)
                    Return
                End If

            End If

            '************************************************************
            mQuery = "update ictran" & sYearTag & " set qtydsp = ("
            ' Each active line with sign 0 gets the total qtydsp of matching DC lines. A DC line
            ' matches when it is active, has the same branch and item, has sinvtranno equal to
            ' this line's tranno, and its header's sinvtype and sinvno name this document.
            ' Example: DC lines of 3 and 2 against tranno 1 give qtydsp 5; with no match the SUM
            ' is NULL, and qtydsp becomes NULL.
            mQuery = mQuery & "select sum(isnull(a.qtydsp,0)) from ictran" & sYearTag & " a "
            mQuery = mQuery & "left join glmast" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno "
            ' The conditions on b sit in the WHERE clause, so DC lines whose header is missing are
            ' not counted despite the left join.
            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.vochtype='DC' "

            mQuery = mQuery & "and b.sinvtype=ictran" & sYearTag & ".vochtype and b.sinvno=ictran" & sYearTag & ".vochno "
            mQuery = mQuery & "and a.brancode=ictran" & sYearTag & ".brancode "

            mQuery = mQuery & "and a.itemcode=ictran" & sYearTag & ".itemcode "
            mQuery = mQuery & "and a.sinvtranno=ictran" & sYearTag & ".tranno "
            mQuery = mQuery & ") "
            mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
            mQuery = mQuery & "and vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            ' Lines with a non-zero sign keep their qtydsp.
            mQuery = mQuery & "and isnull(sign,0)=0 "

            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Return
            End If

            '**********************************************************
            GenrGLLink(brancode.Text, vochtype.Text, vochno.Text)

            '*********************************************************************
            mQuery = "insert into adperiods(perioddesc) select '" & UCase(Format(vochdate.Value, "yyyy-MMM")) & "' where "
            ' GenrGLLink runs just before this, and its result is not checked. The period text is
            ' the upper-cased year and month abbreviation from Format with yyyy-MMM, which follows
            ' the current culture; the not-exists clause keeps one adperiods row per such text.
            mQuery = mQuery & "not exists(select 1 from adperiods x where x.perioddesc='" & UCase(Format(vochdate.Value, "yyyy-MMM")) & "') "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            ' A failure here returns after the lines and GenrGLLink have already been processed.
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Return
            End If


            If Len(Trim(mErrMessage)) > 0 Then
                misErrors = misErrors + 1
                txtMessage.Text = mErrMessage
                MsgBox("Saving Failed ...... " & Trim(mErrMessage))
                Return
            End If
        End If

        '***************************************************

        mCurrDate = vochdate.Value
        ' VariantType.Empty is 0, so AddMode becomes 0.
        AddMode = VariantType.Empty
        ' VariantType.Null is 1, so CurRec is set to the positive value the CurRec check looks
        ' for.
        CurRec = VariantType.Null
        '******************************************
        RefrForm()
        ' RefrForm and ActiForm run only once every step has passed; any early return skips both
        ' and leaves the form as typed.
        ActiForm()

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s. Nothing gives an empty string.
    ''' </summary>
    Private Shared Function QuoteSqlText(ByVal value As Object) As String
        ' Convert.ToString also turns DBNull into an empty string, so a DBNull unit cell is
        ' written as ''.
        Return Replace(Convert.ToString(value), "'", "''")
    End Function

End Class
