' Event handlers for a voucher form that move between saved vouchers and look up account and
' reference codes in the current year's tables. The reverse, find, previous and next handlers set
' vochno (or clear the state), reset AddMode to 0 and call InitReco to reload the form. The corr,
' cart, adj, plumb and card code fields each open a picker from a help button or F2 and check the
' code against glaccts on LostFocus. The squoteno field is checked against glmast. AddMode is the
' shared gate: handlers that change fields stop while it is below 1. All queries are built in the
' shared mQuery and run through getdata with the company connection.
Imports System.io
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VariantType.Empty is 0, so this clears the current record and leaves AddMode at 0. The
    ''' AddMode &lt; 1 checks below then block editing until a mode is set again.
    ''' </summary>
    Private Sub cmdrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRev.Click
        CurRec = VariantType.Empty
        AddMode = VariantType.Empty
        InitReco()

    End Sub
    ''' <summary>
    ''' An empty result from the picker leaves the form unchanged. CInt raises an exception when the
    ''' branch text is not numeric, while the Val calls in the queries give 0 in that case.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim mValue As String = ""

        TabControl1.SelectedTab = TabPage1
        mValue = HelpShow("vochno", Me.Name, vochtype.Text, "vochno", CInt(brancode.Text), "")
        If Len(Trim(mValue)) = 0 Then Exit Sub
        vochno.Text = mValue
        AddMode = VariantType.Empty
        InitReco()
    End Sub

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        Dim RecDt As DataTable
        Dim mVochNo As String = ""

        TabControl1.SelectedTab = TabPage1
        ' Takes the largest voucher number below the current one for the same type and branch. The
        ' values are compared as strings, so with "0003", "0004" and "0007" saved and "0005"
        ' shown, the result is "0004".
        mQuery = "select max(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and "
        mQuery = mQuery & "vochno<'" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
        ' When a limit is set, only vouchers dated within the last sReportLimitDays days can be
        ' reached. For example, a limit of 30 means on or after today minus 30 days.
        If sReportLimitDays <> 0 Then
            Dim d As Date
            d = Now.AddDays(-sReportLimitDays)
            mQuery = mQuery & "and vochdate>='" & Format(d, sDtQuery) & "' "
        End If
        RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
        ' The MAX aggregate returns one row even when nothing matches, with a NULL vochno. The
        ' blank check below is what stops at the first voucher.
        If RecDt.Rows.Count <= 0 Then
            Exit Sub
        End If
        ' IIf evaluates both branches. Reading a DBNull item does not throw, so both branches are
        ' harmless here.
        mVochNo = IIf(IsDBNull(RecDt.Rows(0).Item("vochno")), "", RecDt.Rows(0).Item("vochno"))

        If Len(Trim(mVochNo)) = 0 Then Exit Sub
        vochno.Text = mVochNo
        AddMode = VariantType.Empty
        InitReco()
    End Sub
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim RecDt As DataTable
        Dim mVochNo As String = ""

        TabControl1.SelectedTab = TabPage1
        ' Mirrors cmdPrev with MIN and ">", so "0005" moves to "0007" in the example above. At the
        ' last voucher the result is NULL and nothing changes.
        mQuery = "select min(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and "
        mQuery = mQuery & "vochno>'" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
        If sReportLimitDays <> 0 Then
            Dim d As Date
            d = Now.AddDays(-sReportLimitDays)
            mQuery = mQuery & "and vochdate>='" & Format(d, sDtQuery) & "' "
        End If
        RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
        If RecDt.Rows.Count <= 0 Then
            Exit Sub
        End If
        mVochNo = IIf(IsDBNull(RecDt.Rows(0).Item("vochno")), "", RecDt.Rows(0).Item("vochno"))

        If Len(Trim(mVochNo)) = 0 Then Exit Sub
        vochno.Text = mVochNo
        AddMode = VariantType.Empty
        InitReco()
    End Sub
    ''' <summary>
    ''' The total is recomputed only while editing. Text loaded into the amount boxes while browsing
    ''' does not call RefrTotal.
    ''' </summary>
    Private Sub cartamnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cartamnt.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub
    Private Sub adjamnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles adjamnt.TextChanged
        If AddMode >= 1 Then RefrTotal()
    End Sub
    ''' <summary>
    ''' The picker's result replaces the code as it comes back, unlike cmdFind, which ignores an
    ''' empty result. Focus returns to the field so that leaving it runs the LostFocus check.
    ''' </summary>
    Private Sub h_corrcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_corrcode.Click
        If AddMode < 1 Then Exit Sub
        corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", CInt(brancode.Text), "")
        corrcode.Focus()
    End Sub
    ''' <summary>
    ''' F2 does the same as the help button. Other keys pass through untouched.
    ''' </summary>
    Private Sub corrcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles corrcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If (e.KeyCode <> Keys.F2) Then Exit Sub
        corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", CInt(brancode.Text), "")
        corrcode.Focus()
    End Sub
    ''' <summary>
    ''' Unlike the other code fields, this check is skipped entirely outside edit mode. The
    ''' description is cleared first so that a blank or unknown code leaves no stale text.
    ''' </summary>
    Private Sub corrcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles corrcode.LostFocus
        Dim RecDt As DataTable
        If AddMode < 1 Then Exit Sub
        corrdesc.Text = ""
        If Len(Trim(corrcode.Text)) <> 0 Then
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(corrcode.Text, "'", "''") & "' "
            RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
            If RecDt.Rows.Count >= 1 Then
                corrdesc.Text = IIf(IsDBNull(RecDt.Rows(0).Item("acctdesc")), "", RecDt.Rows(0).Item("acctdesc"))
                ' Party name, address, phone, SMS number and VAT number are copied from the
                ' account only when no party name has been entered yet. A typed party is not
                ' overwritten by changing the code.
                If Len(Trim(prtyname.Text)) <= 0 Then
                    prtyname.Text = IIf(IsDBNull(RecDt.Rows(0).Item("acctdesc")), "", RecDt.Rows(0).Item("acctdesc"))
                    address.Text = IIf(IsDBNull(RecDt.Rows(0).Item("address")), "", RecDt.Rows(0).Item("address"))
                    telno.Text = IIf(IsDBNull(RecDt.Rows(0).Item("telno")), "", RecDt.Rows(0).Item("telno"))
                    smsno.Text = IIf(IsDBNull(RecDt.Rows(0).Item("smsno")), "", RecDt.Rows(0).Item("smsno"))
                    If IsDBNull(RecDt.Rows(0).Item("vatno")) Then
                        vatno.Text = ""
                    Else
                        vatno.Text = RecDt.Rows(0).Item("vatno")
                    End If
                End If
            Else
                ' On an unknown code, the message is shown and focus is sent back to the field, so
                ' the user stays there until a valid code is entered.
                If Len(Trim(corrcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    corrcode.Focus()
                End If
            End If
        End If

    End Sub
    Private Sub h_cartcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_cartcode.Click
        If AddMode < 1 Then Exit Sub
        cartcode.Text = HelpShow("acctcode", Me.Name, cartcode.Text, "acctcode", CInt(brancode.Text), "")
        cartcode.Focus()
    End Sub
    Private Sub cartcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cartcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If (e.KeyCode <> Keys.F2) Then Exit Sub
        cartcode.Text = HelpShow("acctcode", Me.Name, cartcode.Text, "acctcode", CInt(brancode.Text), "")
        cartcode.Focus()
    End Sub
    ''' <summary>
    ''' This runs in any mode, so browsing also refills the description. Only the invalid-code
    ''' message is limited to edit mode.
    ''' </summary>
    Private Sub cartcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cartcode.LostFocus
        Dim RecDt As DataTable
        cartdesc.Text = ""
        If Len(Trim(cartcode.Text)) <> 0 Then
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(cartcode.Text, "'", "''") & "' "
            RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
            If RecDt.Rows.Count >= 1 Then
                cartdesc.Text = IIf(IsDBNull(RecDt.Rows(0).Item("acctdesc")), "", RecDt.Rows(0).Item("acctdesc"))
            Else
                If Len(Trim(cartcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    cartcode.Focus()
                End If
            End If
        End If

    End Sub
    Private Sub h_adjcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_adjcode.Click
        If AddMode < 1 Then Exit Sub
        adjcode.Text = HelpShow("acctcode", Me.Name, adjcode.Text, "acctcode", CInt(brancode.Text), "")
        adjcode.Focus()
    End Sub
    Private Sub adjcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles adjcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If (e.KeyCode <> Keys.F2) Then Exit Sub
        adjcode.Text = HelpShow("acctcode", Me.Name, adjcode.Text, "acctcode", CInt(brancode.Text), "")
        adjcode.Focus()
    End Sub
    Private Sub adjcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles adjcode.LostFocus
        Dim RecDt As DataTable
        adjdesc.Text = ""
        If Len(Trim(adjcode.Text)) <> 0 Then
            ' Here the code is trimmed before the lookup, so " A1" matches account "A1". The cart,
            ' plumb, card and corr lookups use the text as typed.
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(Trim(adjcode.Text), "'", "''") & "' "
            RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
            If RecDt.Rows.Count >= 1 Then
                adjdesc.Text = IIf(IsDBNull(RecDt.Rows(0).Item("acctdesc")), "", RecDt.Rows(0).Item("acctdesc"))
            Else
                If Len(Trim(adjcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    adjcode.Focus()
                End If
            End If
        End If

    End Sub
    Private Sub h_plumbcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_plumbcode.Click
        If AddMode < 1 Then Exit Sub
        plumbcode.Text = HelpShow("acctcode", Me.Name, plumbcode.Text, "acctcode", CInt(brancode.Text), "")
        plumbcode.Focus()
    End Sub
    Private Sub plumbcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles plumbcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If (e.KeyCode <> Keys.F2) Then Exit Sub
        plumbcode.Text = HelpShow("acctcode", Me.Name, plumbcode.Text, "acctcode", CInt(brancode.Text), "")
        plumbcode.Focus()
    End Sub
    ''' <summary>
    ''' Same pattern as cartcode: the description is refreshed in any mode, and the error appears
    ''' only while editing.
    ''' </summary>
    Private Sub plumbcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles plumbcode.LostFocus
        Dim RecDt As DataTable
        plumbdesc.Text = ""
        If Len(Trim(plumbcode.Text)) <> 0 Then
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(plumbcode.Text, "'", "''") & "' "
            RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
            If RecDt.Rows.Count >= 1 Then
                plumbdesc.Text = IIf(IsDBNull(RecDt.Rows(0).Item("acctdesc")), "", RecDt.Rows(0).Item("acctdesc"))
            Else
                If Len(Trim(plumbcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    plumbcode.Focus()
                End If
            End If
        End If

    End Sub
    Private Sub h_cardcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_cardcode.Click
        If AddMode < 1 Then Exit Sub
        cardcode.Text = HelpShow("acctcode", Me.Name, cardcode.Text, "acctcode", CInt(brancode.Text), "")
        cardcode.Focus()

    End Sub
    Private Sub cardcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cardcode.KeyDown
        If AddMode < 1 Then Exit Sub
        If (e.KeyCode <> Keys.F2) Then Exit Sub
        cardcode.Text = HelpShow("acctcode", Me.Name, cardcode.Text, "acctcode", CInt(brancode.Text), "")
        cardcode.Focus()
    End Sub
    ''' <summary>
    ''' Same pattern as cartcode, for the card account and its description.
    ''' </summary>
    Private Sub cardcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cardcode.LostFocus
        Dim RecDt As DataTable
        carddesc.Text = ""
        If Len(Trim(cardcode.Text)) <> 0 Then
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(cardcode.Text, "'", "''") & "' "
            RecDt = getdata(dsnCompType, dsnCompStr, mQuery)
            If RecDt.Rows.Count >= 1 Then
                carddesc.Text = IIf(IsDBNull(RecDt.Rows(0).Item("acctdesc")), "", RecDt.Rows(0).Item("acctdesc"))
            Else
                If Len(Trim(cardcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    cardcode.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' For an SRT voucher the picker lists CSL_SINVNO entries. For any other type it lists squoteno
    ''' entries. Both return the refno column.
    ''' </summary>
    Private Sub h_squoteno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_squoteno.Click
        If AddMode < 1 Then Exit Sub
        If vochtype.Text = "SRT" Then
            squoteno.Text = HelpShow("CSL_SINVNO", Me.Name, vochtype.Text, "refno", CInt(brancode.Text), "")
        Else
            squoteno.Text = HelpShow("squoteno", Me.Name, vochtype.Text, "refno", CInt(brancode.Text), "")
        End If
        squoteno.Focus()
    End Sub
    Private Sub squoteno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles squoteno.KeyDown
        If AddMode < 1 Then Exit Sub
        If (e.KeyCode <> Keys.F2) Then Exit Sub
        If vochtype.Text = "SRT" Then
            squoteno.Text = HelpShow("CSL_SINVNO", Me.Name, vochtype.Text, "refno", CInt(brancode.Text), "")
        Else
            squoteno.Text = HelpShow("squoteno", Me.Name, vochtype.Text, "refno", CInt(brancode.Text), "")
        End If
        squoteno.Focus()
    End Sub
    ''' <summary>
    ''' A blank reference skips the check. For SRT the reference must be a CSL voucher in this
    ''' branch. For other types it must be an SQT voucher.
    ''' </summary>
    Private Sub squoteno_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles squoteno.LostFocus
        Dim xData As DataTable
        If Len(Trim(squoteno.Text)) = 0 Then Exit Sub
        If vochtype.Text = "SRT" Then
            mQuery = "select a.* "
            mQuery = mQuery & "from glmast" & sYearTag & " a "
            ' A voucher counts as active when iscancel is NULL or not above 0, so a cancelled
            ' source document is rejected.
            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
            mQuery = mQuery & "and a.brancode=" & Val(brancode.Text) & " "
            mQuery = mQuery & "and a.vochtype='CSL' and a.vochno='" & Replace(Trim(squoteno.Text), "'", "''") & "' "
            mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
            xData = getdata(dsnCompType, dsnCompStr, mQuery)
            ' The message appears only in edit mode. When browsing, a reference that no longer
            ' matches is left as loaded without a prompt.
            If xData.Rows.Count <= 0 And AddMode >= 1 Then
                MsgBox("Invalid Ref #, Please re-enter correct one!")
                squoteno.Focus()
            End If
        Else
            mQuery = "select a.* "
            mQuery = mQuery & "from glmast" & sYearTag & " a "
            mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
            mQuery = mQuery & "and a.brancode=" & Val(brancode.Text) & " "
            ' Same check as the SRT branch, but against SQT vouchers. Only the vochtype literal
            ' differs.
            mQuery = mQuery & "and a.vochtype='SQT' and a.vochno='" & Replace(Trim(squoteno.Text), "'", "''") & "' "
            mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
            xData = getdata(dsnCompType, dsnCompStr, mQuery)
            If xData.Rows.Count <= 0 And AddMode >= 1 Then
                MsgBox("Invalid Ref #, Please re-enter correct one!")
                squoteno.Focus()
            End If
        End If
    End Sub
End Class
