' Searches vouchers of one branch and voucher type, joined to their customer accounts and any live
' CRV receipts, and shows them in a grid for picking. Find_Now rebuilds the SQL from the filter
' boxes on each call, whether from load, the Find button, or filter edits while AutoRefresh is on.
' A double-click passes the chosen document number back through shared variables and closes the
' form. Enter in text, combo and date boxes moves focus the way Tab does.
Imports OEUPDTSLS_IXVOTIA.DBFunctions
Imports OEUPDTSLS_IXVOTIA.HelpModule
Imports OEUPDTSLS_IXVOTIA.DLLModule

Public Class FindCSL

    Dim misErrors As VariantType
    Dim mFindQuery, mErrMessage As String
    Dim dtFindHelpData As DataTable
    ''' <summary>
    ''' Text put after "select " on the first search only, and stripped from the rebuilt query
    ''' before that check.
    ''' </summary>
    Dim mTopFindNumbers As String = stopfindnumbers
    ''' <summary>
    ''' Zero until the first search runs, then 1, so later searches run without the mTopFindNumbers
    ''' text.
    ''' </summary>
    Dim mTopFindSw As Integer = 0
    ''' <summary>
    ''' Reads the key from msg.WParam. Enter in a TextBox, ComboBox or DateTimePicker becomes a Tab
    ''' press and is swallowed by returning True. Other keys and controls get default handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim iKeyCode As System.Windows.Forms.Keys = CType(msg.WParam.ToInt32, System.Windows.Forms.Keys)
        Select Case iKeyCode
            Case Windows.Forms.Keys.Enter
                Dim sTypeName As String = Me.ActiveControl.GetType.Name.Trim.ToUpper
                Select Case sTypeName
                    Case "TextBox".ToUpper
                        Windows.Forms.SendKeys.Send("{tab}")
                        Return (True)
                    Case "ComboBox".ToUpper
                        Windows.Forms.SendKeys.Send("{tab}")
                        Return (True)
                    Case "DateTimePicker".ToUpper
                        Windows.Forms.SendKeys.Send("{tab}")
                        Return (True)
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)
                End Select
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function

    Private Sub GLTranlist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With auto-refresh on, the grid fills as soon as the form opens.
        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked Then
            Find_Now()
        End If
    End Sub

    Private Sub GLTranlist_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Find_Now()
        Dim sStartDate As Date

        With FindGrid.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            If Not .Font.Bold Then .Font = New Font(FindGrid.Font, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        With FindGrid
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With

        ' The query is rebuilt from scratch on each call, so filters never pile up between
        ' searches.
        mFindQuery = "select a.VochNo as DocNo,a.vochdate as DocDate,"
        mFindQuery = mFindQuery & "a.corrcode as CustomerCode,c.acctdesc as CustomerName,d.DocNo as ReceiptNo,a.InvcAmnt,a.TCollAmnt "
        mFindQuery = mFindQuery & "from ((glmast" & sYearTag & " a "
        mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        ' Each invoice appears once per live CRV receipt whose refdoctype and refdocno match it. Invoices
        ' without a receipt still show, with a null ReceiptNo.
        mFindQuery = mFindQuery & "left join oemast d on (d.iscancel is null or d.iscancel<=0) and d.brancode=a.brancode and d.doctype='CRV' and d.refdoctype=a.vochtype and d.refdocno=a.vochno) "

        mFindQuery = mFindQuery & "where a.brancode=" & Val(brancode.Text) & " and a.vochtype='" & vochtype.Text & "' "

        ' Only user types other than A and S get the date window. For example, with
        ' sReportLimitDays = 30, documents dated before 30 days ago are dropped, with the date
        ' compared as style-112 yyyymmdd text.
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                sStartDate = Now()
                sStartDate = sStartDate.AddDays(sReportLimitDays * -1)
                mFindQuery = mFindQuery & "and convert(varchar(8),a.vochdate,112)>='" & Format(sStartDate, sdtqueryiso) & "' "
            End If
        End If


        If Len(Trim(findacctname.Text)) > 0 Then
            ' Single quotes are doubled so typed text stays inside the SQL literal, and the value
            ' may match anywhere in the name.
            mFindQuery = mFindQuery & "and ( c.acctdesc like '%" & Replace(Trim(findacctname.Text), "'", "''") & "%' ) "
        End If

        If Len(Trim(finddocno.Text)) > 0 Then
            mFindQuery = mFindQuery & "and a.VochNo like '%" & Replace(Trim(finddocno.Text), "'", "''") & "%' "
        End If

        If Len(Trim(findrefdocno.Text)) > 0 Then
            ' Filtering on the left-joined receipt number drops invoices with no receipt, since a
            ' null DocNo never matches LIKE.
            mFindQuery = mFindQuery & "and d.DocNo like '%" & Replace(Trim(findrefdocno.Text), "'", "''") & "%' "
        End If

        If OutstandingOnly.Checked Then
        End If


        mFindQuery = mFindQuery & "order by a.VochNo desc,a.vochdate desc "


        If Len(Trim(mTopFindNumbers)) > 0 Then
            mFindQuery = Trim(Replace(mFindQuery, mTopFindNumbers, ""))
        End If
        ' On the first call the switch is 0, so the top text goes in and the switch becomes 1.
        ' Every later call skips this step.
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            mFindQuery = Trim(Replace(mFindQuery, "select ", "select " & mTopFindNumbers & " "))
        End If

        dtFindHelpData = New DataTable("FindHelpData")

        ' The table from getdata replaces the empty one made above, and the grid binds to its
        ' default view.
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)
        FindGrid.DataSource = dtFindHelpData.DefaultView
    End Sub

    Private Sub FindNow_Click(sender As Object, e As EventArgs) Handles FindNow.Click
        Find_Now()
    End Sub

    ''' <summary>
    ''' A header double-click (RowIndex -1) or an empty grid sets nothing, but the form still
    ''' closes.
    ''' </summary>
    Private Sub FindGrid_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        If FindGrid.Rows.Count > 0 Then
            If (e.RowIndex >= 0) Then
                With FindGrid
                    sFindVochType = vochtype.Text
                    ' A null DocNo leaves sFindVochNo at its earlier value, which then goes into
                    ' sHelpText.
                    If IsDBNull(.Rows(e.RowIndex).Cells("DocNo").Value) Then
                    Else
                        sFindVochNo = .Rows(e.RowIndex).Cells("DocNo").Value
                    End If

                    ' sHelpSele and sHelpText carry the pick back to the caller once the form
                    ' closes.
                    sHelpSele = True
                    sHelpText = sFindVochNo
                End With
            End If
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' With auto-refresh on, each keystroke in a filter box reruns the query. The same holds for
    ''' the two handlers below and for the checkbox.
    ''' </summary>
    Private Sub FindAcct_TextChanged(sender As Object, e As EventArgs) Handles findacctname.TextChanged
        If AutoRefresh.Checked Then
            Find_Now()
        End If
    End Sub

    Private Sub findvoch_TextChanged(sender As Object, e As EventArgs) Handles finddocno.TextChanged
        If AutoRefresh.Checked Then
            Find_Now()
        End If
    End Sub

    Private Sub findrefno_TextChanged(sender As Object, e As EventArgs) Handles findrefdocno.TextChanged
        If AutoRefresh.Checked Then
            Find_Now()
        End If
    End Sub

    Private Sub OutstandingOnly_CheckedChanged(sender As Object, e As EventArgs) Handles OutstandingOnly.CheckedChanged
        If AutoRefresh.Checked Then
            Find_Now()
        End If
    End Sub
End Class
