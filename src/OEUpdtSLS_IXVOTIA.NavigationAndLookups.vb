' Handles voucher navigation, account and reference lookups, and field checks for a voucher entry
' form. The navigation buttons pick a voucher number from glmast for the current vochtype and
' branch, write it into vochno, and reload through InitReco with AddMode cleared. Each
' account-code field works the same way: a help button or F2 opens HelpShow only while AddMode is
' 1 or more, and leaving the field reads glaccts for the same branch to fill its description or
' warn about a bad code. Every query targets tables suffixed with sYearTag, passes text input
' through SqlText, and converts brancode with Val.
Imports MySql.Data.MySqlClient
Partial Public Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VariantType.Empty is 0, so this clears CurRec and AddMode. InitReco then reloads in a mode
    ''' where every AddMode &gt;= 1 guard in this form is false.
    ''' </summary>
    Private Sub cmdrev_Click(sender As System.Object, e As System.EventArgs) Handles cmdRev.Click
        CurRec = VariantType.Empty : AddMode = VariantType.Empty : Call InitReco()
    End Sub

    ''' <summary>
    ''' Only a non-blank HelpShow selection replaces vochno and reloads the form. A blank or
    ''' cancelled choice leaves the current voucher in place.
    ''' </summary>
    Private Sub cmdFind_Click(sender As System.Object, e As System.EventArgs) Handles cmdFind.Click
        TabControl1.SelectedTab = TabPage1
        Dim mySelection As String = ""
        mySelection = HelpShow("vochno", Me.Name, vochtype.Text, "vochno", brancode.Text, "")
        If Len(Trim(mySelection)) <> 0 Then
            vochno.Text = mySelection
            AddMode = VariantType.Empty : Call InitReco()
        End If
    End Sub

    Private Sub cmdPrev_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrev.Click
        TabControl1.SelectedTab = TabPage1
        Dim tmpVochNo As String = "", temp As DataTable, myCurDate As DateTime
        ' The previous voucher is the largest vochno below the one shown, within the same vochtype
        ' and branch. Val turns a blank or non-numeric brancode into 0, so the query then searches
        ' branch 0.
        mQuery = "select max(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & SqlText(vochtype.Text) & "' and "
        mQuery = mQuery & "vochno<'" & SqlText(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
        ' A nonzero sReportLimitDays restricts navigation to vouchers dated on or after Now minus
        ' that many days. For example, 30 sets the cutoff 30 days back, formatted with sDtQuery,
        ' and vouchers older than that are skipped.
        If sReportLimitDays <> 0 Then myCurDate = Now.AddDays(-sReportLimitDays) : mQuery &= "and vochdate>='" & Format(myCurDate, sDtQuery) & "' "
        temp = getdata(dsnCompType, dsnCompStr, mQuery)
        ' An aggregate over no matching rows still returns one row whose value is NULL. That NULL
        ' becomes "" here, so the next line does nothing and the form stays on the current
        ' voucher.
        If temp.Rows.Count <= 0 Then Exit Sub Else tmpVochNo = IIf(IsDBNull(temp.Rows(0)!vochno), "", temp.Rows(0)!vochno)
        ' On a single-line If, every colon-separated statement belongs to Then. So AddMode and
        ' InitReco change only when a voucher was actually found.
        If Len(Trim(tmpVochNo)) <> 0 Then vochno.Text = tmpVochNo : AddMode = VariantType.Empty : InitReco()
    End Sub

    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click
        TabControl1.SelectedTab = TabPage1
        Dim tmpVochNo As String = "", temp As DataTable, myCurDate As DateTime
        ' This mirrors cmdPrev_Click, using MIN over vouchers greater than the current vochno to
        ' step forward. It applies the same date limit and the same NULL handling.
        mQuery = "select min(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & SqlText(vochtype.Text) & "' and "
        mQuery = mQuery & "vochno>'" & SqlText(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
        If sReportLimitDays <> 0 Then myCurDate = Now.AddDays(-sReportLimitDays) : mQuery &= "and vochdate>='" & Format(myCurDate, sDtQuery) & "' "
        temp = getdata(dsnCompType, dsnCompStr, mQuery)
        If temp.Rows.Count <= 0 Then Exit Sub Else tmpVochNo = IIf(IsDBNull(temp.Rows(0)!vochno), "", temp.Rows(0)!vochno)
        If Len(Trim(tmpVochNo)) <> 0 Then vochno.Text = tmpVochNo : AddMode = VariantType.Empty : InitReco()
    End Sub

    ''' <summary>
    ''' RefrTotal runs only in edit modes. Text set while AddMode is 0, such as values loaded by
    ''' InitReco after navigation, does not trigger a recalculation.
    ''' </summary>
    Private Sub cartamnt_TextChanged(sender As Object, e As System.EventArgs) Handles cartamnt.TextChanged
        If AddMode >= 1 Then Call RefrTotal()
    End Sub

    Private Sub adjamnt_TextChanged(sender As Object, e As System.EventArgs) Handles adjamnt.TextChanged
        If AddMode >= 1 Then Call RefrTotal()
    End Sub

    Private Sub collcash_TextChanged(sender As Object, e As System.EventArgs)
        If AddMode >= 1 Then Call RefrTotal()
    End Sub

    Private Sub collcheq_TextChanged(sender As Object, e As System.EventArgs)
        If AddMode >= 1 Then Call RefrTotal()
    End Sub

    ''' <summary>
    ''' Whatever HelpShow returns replaces corrcode.Text directly. Unlike cmdFind, a blank result is
    ''' not filtered out here.
    ''' </summary>
    Private Sub h_corrcode_Click(sender As System.Object, e As System.EventArgs) Handles h_corrcode.Click
        If AddMode < 1 Then Exit Sub
        corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", brancode.Text, "")
        ' Focus returns to the field, so the returned code is checked by corrcode_LostFocus when
        ' the user moves on.
        corrcode.Focus()
    End Sub

    Private Sub corrcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles corrcode.KeyDown
        If AddMode < 1 Then Exit Sub
        ' Only F2 opens the lookup. All other keys pass through to the text box unchanged.
        If e.KeyCode <> Keys.F2 Then Exit Sub
        corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", brancode.Text, "")
        corrcode.Focus()
    End Sub

    ''' <summary>
    ''' Lookup and auto-fill happen only in edit modes. corrdesc is cleared first, so an unknown or
    ''' blank code never leaves an old description on screen.
    ''' </summary>
    Private Sub corrcode_LostFocus(sender As Object, e As System.EventArgs) Handles corrcode.LostFocus
        If AddMode >= 1 Then
            corrdesc.Text = ""
            If Len(Trim(corrcode.Text)) <> 0 Then
                Dim temp As DataTable
                mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & SqlText(corrcode.Text) & "' "
                temp = getdata(dsnCompType, dsnCompStr, mQuery)
                If temp.Rows.Count >= 1 Then
                    corrdesc.Text = IIf(IsDBNull(temp.Rows(0)!acctdesc), "", temp.Rows(0)!acctdesc)
                    ' Party details are copied from the account only when prtyname is blank, so a
                    ' typed party name and its contact fields are kept. creddays is overwritten
                    ' only when the account has a non-NULL value.
                    If Len(Trim(prtyname.Text)) <= 0 Then
                        prtyname.Text = IIf(IsDBNull(temp.Rows(0)!acctdesc), "", temp.Rows(0)!acctdesc)
                        address.Text = IIf(IsDBNull(temp.Rows(0)!address), "", temp.Rows(0)!address)
                        telno.Text = IIf(IsDBNull(temp.Rows(0)!telno), "", temp.Rows(0)!telno)
                        smsno.Text = IIf(IsDBNull(temp.Rows(0)!smsno), "", temp.Rows(0)!smsno)
                        If Not IsDBNull(temp.Rows(0)!creddays) Then creddays.Text = Val(temp.Rows(0)!creddays)
                    End If
                    ' The due date is recomputed on every valid code, even when party details were
                    ' kept. It is vochdate plus Val(creddays) days: "30" gives thirty days later,
                    ' and a blank creddays gives 0, so the due date equals the voucher date.
                    duedate.Text = Format(vochdate.Value.AddDays(Val(creddays.Text)), "yyyy-MM-dd")
                Else
                    If Len(Trim(corrcode.Text)) <> 0 And AddMode >= 1 Then
                        ' After the message, focus goes back to the code field so the user can
                        ' correct it before continuing.
                        MsgBox("Invalid Code, Please re-enter correct one!") : corrcode.Focus()
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub h_cartcode_Click(sender As System.Object, e As System.EventArgs) Handles h_cartcode.Click
        If AddMode < 1 Then Exit Sub
        cartcode.Text = HelpShow("acctcode", Me.Name, cartcode.Text, "acctcode", brancode.Text, "")
        cartcode.Focus()
    End Sub

    Private Sub cartcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cartcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode <> Keys.F2 Then Exit Sub
        cartcode.Text = HelpShow("acctcode", Me.Name, cartcode.Text, "acctcode", brancode.Text, "")
        cartcode.Focus()
    End Sub

    Private Sub cartcode_LostFocus(sender As Object, e As System.EventArgs) Handles cartcode.LostFocus
        ' Unlike corrcode, this handler looks up the description in every mode, so view mode still
        ' shows it. Only the invalid-code message is limited to edit modes.
        cartdesc.Text = ""
        If Len(Trim(cartcode.Text)) <> 0 Then
            Dim temp As DataTable
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & SqlText(cartcode.Text) & "' "
            temp = getdata(dsnCompType, dsnCompStr, mQuery)
            If temp.Rows.Count >= 1 Then
                cartdesc.Text = IIf(IsDBNull(temp.Rows(0)!acctdesc), "", temp.Rows(0)!acctdesc)
            Else
                If Len(Trim(cartcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!") : cartcode.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub h_adjcode_Click(sender As System.Object, e As System.EventArgs) Handles h_adjcode.Click
        If AddMode < 1 Then Exit Sub
        adjcode.Text = HelpShow("acctcode", Me.Name, adjcode.Text, "acctcode", brancode.Text, "")
        adjcode.Focus()
    End Sub

    Private Sub adjcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles adjcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode <> Keys.F2 Then Exit Sub
        adjcode.Text = HelpShow("acctcode", Me.Name, adjcode.Text, "acctcode", brancode.Text, "")
        adjcode.Focus()
    End Sub

    Private Sub adjcode_LostFocus(sender As Object, e As System.EventArgs) Handles adjcode.LostFocus
        adjdesc.Text = ""
        If Len(Trim(adjcode.Text)) <> 0 Then
            Dim temp As DataTable
            ' This code is trimmed before escaping, so surrounding spaces typed in adjcode do not
            ' affect the match. The other code fields send their text untrimmed.
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & SqlText(Trim(adjcode.Text)) & "' "
            temp = getdata(dsnCompType, dsnCompStr, mQuery)
            If temp.Rows.Count >= 1 Then
                adjdesc.Text = IIf(IsDBNull(temp.Rows(0)!acctdesc), "", temp.Rows(0)!acctdesc)
            Else
                If Len(Trim(adjcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!") : adjcode.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub h_plumbcode_Click(sender As System.Object, e As System.EventArgs) Handles h_plumbcode.Click
        If AddMode < 1 Then Exit Sub
        plumbcode.Text = HelpShow("acctcode", Me.Name, plumbcode.Text, "acctcode", brancode.Text, "")
        plumbcode.Focus()
    End Sub

    Private Sub plumbcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles plumbcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode <> Keys.F2 Then Exit Sub
        plumbcode.Text = HelpShow("acctcode", Me.Name, plumbcode.Text, "acctcode", brancode.Text, "")
        plumbcode.Focus()
    End Sub

    ''' <summary>
    ''' The plumbcode lookup follows the cartcode pattern: the description refreshes in any mode,
    ''' and the warning appears only while editing.
    ''' </summary>
    Private Sub plumbcode_LostFocus(sender As Object, e As System.EventArgs) Handles plumbcode.LostFocus
        plumbdesc.Text = ""
        If Len(Trim(plumbcode.Text)) <> 0 Then
            Dim temp As DataTable
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & SqlText(plumbcode.Text) & "' "
            temp = getdata(dsnCompType, dsnCompStr, mQuery)
            If temp.Rows.Count >= 1 Then
                plumbdesc.Text = IIf(IsDBNull(temp.Rows(0)!acctdesc), "", temp.Rows(0)!acctdesc)
            Else
                If Len(Trim(plumbcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!") : plumbcode.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub h_cardcode_Click(sender As System.Object, e As System.EventArgs) Handles h_cardcode.Click
        If AddMode < 1 Then Exit Sub
        cardcode.Text = HelpShow("acctcode", Me.Name, cardcode.Text, "acctcode", brancode.Text, "")
        cardcode.Focus()
    End Sub

    Private Sub cardcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cardcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode <> Keys.F2 Then Exit Sub
        cardcode.Text = HelpShow("acctcode", Me.Name, cardcode.Text, "acctcode", brancode.Text, "")
        cardcode.Focus()
    End Sub

    ''' <summary>
    ''' The cardcode lookup follows the same pattern. A non-blank code missing from glaccts for this
    ''' branch leaves carddesc empty and, in edit modes, prompts for re-entry.
    ''' </summary>
    Private Sub cardcode_LostFocus(sender As Object, e As System.EventArgs) Handles cardcode.LostFocus
        carddesc.Text = ""
        If Len(Trim(cardcode.Text)) <> 0 Then
            Dim temp As DataTable
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & SqlText(cardcode.Text) & "' "
            temp = getdata(dsnCompType, dsnCompStr, mQuery)
            If temp.Rows.Count >= 1 Then
                carddesc.Text = IIf(IsDBNull(temp.Rows(0)!acctdesc), "", temp.Rows(0)!acctdesc)
            Else
                If Len(Trim(cardcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!") : cardcode.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub h_squoteno_Click(sender As System.Object, e As System.EventArgs) Handles h_squoteno.Click
        If AddMode < 1 Then Exit Sub
        ' The help list depends on vochtype. SRT opens the CSL_SINVNO lookup, and every other type
        ' opens the squoteno lookup. Both return a refno value.
        If vochtype.Text = "SRT" Then
            squoteno.Text = HelpShow("CSL_SINVNO", Me.Name, vochtype.Text, "refno", brancode.Text, "")
        Else
            squoteno.Text = HelpShow("squoteno", Me.Name, vochtype.Text, "refno", brancode.Text, "")
        End If
        squoteno.Focus()
    End Sub

    Private Sub squoteno_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles squoteno.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode <> Keys.F2 Then Exit Sub
        If vochtype.Text = "SRT" Then
            squoteno.Text = HelpShow("CSL_SINVNO", Me.Name, vochtype.Text, "refno", brancode.Text, "")
        Else
            squoteno.Text = HelpShow("squoteno", Me.Name, vochtype.Text, "refno", brancode.Text, "")
        End If
        squoteno.Focus()
    End Sub

    Private Sub squoteno_LostFocus(sender As Object, e As System.EventArgs) Handles squoteno.LostFocus
        ' The reference is only validated, never used to fill fields. A row counts when iscancel
        ' is NULL or at most 0. SRT requires a matching CSL voucher in the same branch, and every
        ' other vochtype requires an SQT voucher. The message appears only in edit modes.
        If Len(Trim(squoteno.Text)) <> 0 Then
            If vochtype.Text = "SRT" Then
                mQuery = "select a.* "
                mQuery &= "from glmast" & sYearTag & " a "
                mQuery &= "where (a.iscancel is null or a.iscancel<=0) "
                mQuery &= "and a.brancode=" & Val(brancode.Text) & " "
                mQuery &= "and a.vochtype='CSL' and a.vochno='" & SqlText(Trim(squoteno.Text)) & "' "
                mQuery &= "order by a.brancode,a.vochtype,a.vochno "
                Dim temp As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                If temp.Rows.Count <= 0 And AddMode >= 1 Then
                    MsgBox("Invalid Ref #, Please re-enter correct one!") : squoteno.Focus()
                End If
            Else
                mQuery = "select a.* "
                mQuery &= "from glmast" & sYearTag & " a "
                mQuery &= "where (a.iscancel is null or a.iscancel<=0) "
                mQuery &= "and a.brancode=" & Val(brancode.Text) & " "
                mQuery &= "and a.vochtype='SQT' and a.vochno='" & SqlText(Trim(squoteno.Text)) & "' "
                mQuery &= "order by a.brancode,a.vochtype,a.vochno "
                Dim temp As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                If temp.Rows.Count <= 0 And AddMode >= 1 Then
                    MsgBox("Invalid Ref #, Please re-enter correct one!") : squoteno.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Concatenating with "" turns a Nothing argument into an empty string before escaping.
    ''' MySqlHelper.EscapeString then escapes quote and backslash characters, so the result can sit
    ''' between the single quotes of the query strings built above.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return MySqlHelper.EscapeString(value & "")
    End Function

End Class
