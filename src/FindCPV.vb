' A lookup form that lists slip records of one document type in one branch and hands the chosen
' document number back to its caller through shared module variables. Find_Now builds a SQL query
' from the filter boxes, joins customer account names and the referenced voucher amount, and binds
' the result to the grid. The query runs on load when auto refresh starts checked, on the Find
' button, and on each filter edit while auto refresh is checked. Double-clicking a row stores the
' selection in HelpModule and closes the form.
Imports OEUPDTSLS_IXVOTIA.DLLModule, OEUPDTSLS_IXVOTIA.HelpModule, OEUPDTSLS_IXVOTIA.DBFunctions
Public Class FindCPV
    Dim misErrors As VariantType
    Dim mFindQuery As String
    Dim mErrMessage As String
    Dim dtFindHelpData As DataTable
    Dim mTopFindNumbers As String = stopfindnumbers
    ''' <summary>
    ''' Set to 1 after the first query, so only that query gets the mTopFindNumbers text inserted
    ''' after its select keyword.
    ''' </summary>
    Dim mTopFindSw As Integer = 0
    ''' <summary>
    ''' The key is read from WParam, so modifiers are ignored and Shift+Enter also moves focus
    ''' forward. Returning True marks the key as handled, so the form never sees that Enter.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim iKeyCode As Keys = CType(msg.WParam.ToInt32(), System.Windows.Forms.Keys)
        Select Case iKeyCode
            Case Keys.Enter
                ' The match is on the exact runtime type name, so a control derived from TextBox
                ' under another class name falls through to the default handling.
                Select Case Me.ActiveControl.GetType.Name.Trim.ToUpper
                    Case "TextBox".ToUpper
                        SendKeys.Send("{tab}")
                        Return True
                    Case "ComboBox".ToUpper
                        SendKeys.Send("{tab}")
                        Return True
                    Case "DateTimePicker".ToUpper
                        SendKeys.Send("{tab}")
                        Return True
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)
                End Select
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function
    Private Sub GLTranlist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then Call Find_Now()
    End Sub

    Private Sub GLTranlist_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Find_Now()
        With FindGrid.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            If Not .Font.Bold Then .Font = New Font(FindGrid.Font, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
        With FindGrid
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
            .CellBorderStyle = DataGridViewCellBorderStyle.[Single]
            .GridColor = Color.Black
            .RowHeadersVisible = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With
        ' The query is rebuilt from scratch on every call, so earlier filters never carry over.
        mFindQuery = "select a.DocNo,a.DocDate,"
        mFindQuery = mFindQuery & "a.corrcode as CustomerCode,c.acctdesc as CustomerName,a.RefDocNo,d.InvcAmnt,a.TCollAmnt "
        mFindQuery = mFindQuery & "from ((oemast" & sYearTag & " a "
        mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        ' Cancelled vouchers are excluded, so InvcAmnt is null when the return number has no live
        ' voucher of the slip's refdoctype in the branch.
        mFindQuery = mFindQuery & "left join glmast d on (d.iscancel is null or d.iscancel<=0) and d.brancode=a.brancode and d.vochtype=a.refdoctype and d.vochno=a.refdocno) "
        ' Val turns non-numeric branch text into 0.
        mFindQuery = mFindQuery & "where a.brancode=" & Val(brancode.Text) & " and a.doctype='" & vochtype.Text & "' "
        ' Users of type A or S see every date. Other users with a limit of 30 days see only slips
        ' dated on or after the day 30 days before now. Style 112 renders DocDate as yyyymmdd text
        ' for a string comparison.
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                Dim sStartDate As DateTime = Now
                sStartDate = sStartDate.AddDays(-sReportLimitDays)
                mFindQuery = mFindQuery & "and convert(varchar(8),a.DocDate,112)>='" & Format(sStartDate, sdtqueryiso) & "' "
            End If
        End If
        ' Each filter is a substring match, with single quotes doubled so the text stays inside
        ' the literal.
        If Len(Trim(findacctname.Text)) > 0 Then
            mFindQuery = mFindQuery & "and ( c.acctdesc like '%" & Replace(Trim(findacctname.Text), "'", "''") & "%' ) "
        End If
        If Len(Trim(finddocno.Text)) > 0 Then
            mFindQuery = mFindQuery & "and a.DocNo like '%" & Replace(Trim(finddocno.Text), "'", "''") & "%' "
        End If
        If Len(Trim(findrefdocno.Text)) > 0 Then
            mFindQuery = mFindQuery & "and a.RefDocNo like '%" & Replace(Trim(findrefdocno.Text), "'", "''") & "%' "
        End If
        mFindQuery = mFindQuery & "order by a.DocNo desc,a.DocDate desc "

        ' Strips any copy of the top text from the query before it might be added again.
        If Len(Trim(mTopFindNumbers)) > 0 Then
            mFindQuery = Trim(Replace(mFindQuery, mTopFindNumbers, ""))
        End If
        ' The first search, usually the one on load, gets "select <top text> ...". Every later
        ' search returns all matching rows.
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            mFindQuery = Trim(Replace(mFindQuery, "select ", "select " & mTopFindNumbers & " "))
        End If

        ' The empty table created here is replaced by the one getdata returns.
        dtFindHelpData = New DataTable("FindHelpData")
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)
        FindGrid.DataSource = dtFindHelpData.DefaultView

    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Call Find_Now()
    End Sub


    ''' <summary>
    ''' A header double-click (RowIndex -1) stores nothing but still closes the form. A null DocNo
    ''' leaves sFindVochNo at its previous value, and that value is still returned as the help text.
    ''' </summary>
    Private Sub FindGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        If FindGrid.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                With FindGrid
                    sFindVochType = vochtype.Text
                    If IsDBNull(.Rows(e.RowIndex).Cells("DocNo").Value) = False Then
                        sFindVochNo = .Rows(e.RowIndex).Cells("DocNo").Value
                    End If
                    HelpModule.sHelpSele = True
                    HelpModule.sHelpText = sFindVochNo
                End With
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' With auto refresh on, every keystroke in a filter box runs a full new query.
    ''' </summary>
    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findacctname.TextChanged
        If AutoRefresh.Checked = True Then Call Find_Now()
    End Sub

    Private Sub findvoch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles finddocno.TextChanged
        If AutoRefresh.Checked = True Then Call Find_Now()
    End Sub

    Private Sub findrefno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findrefdocno.TextChanged
        If AutoRefresh.Checked = True Then Call Find_Now()
    End Sub

End Class
