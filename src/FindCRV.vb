' A lookup dialog that lists documents of one type for one branch and hands the chosen document
' number back through variables held outside this class. Find_Now rebuilds the whole SQL text from
' the filter boxes on every call and rebinds the grid to the result. It runs on load and on each
' filter edit when AutoRefresh is ticked, and whenever FindNow is clicked. A row double-click
' records the type and number, raises sHelpSele and closes the form.
Imports MySql.Data.MySqlClient

Public Class FindCRV
    Private misErrors As VariantType
    Private mFindQuery As String
    Private mErrMessage As String
    Private dtFindHelpData As DataTable
    ''' <summary>
    ''' Text put right after "select " on this form's first search only; mTopFindSw records that it
    ''' has been used.
    ''' </summary>
    Private mTopFindNumbers As String = stopfindnumbers
    Private mTopFindSw As Integer = 0

    ''' <summary>
    ''' Consumes Enter and sends Tab instead, but only when the focused control's type name is
    ''' exactly TextBox, ComboBox or DateTimePicker; a subclass with another name gets normal Enter
    ''' handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case msg.WParam.ToInt32
            Case Keys.Enter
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

    Private Sub GLTranlist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Checked here raises no TextChanged events, so the explicit call below is the
        ' only search on load.
        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then Find_Now()
    End Sub

    Private Sub GLTranlist_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Find_Now()
        Dim NewDate As Date
        Dim AddDate As Date
        With FindGrid.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            ' Only builds a new Font when the header is not already bold, so repeated searches
            ' reuse it.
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
        ' Header rows (a) join to account names by code and branch, and to the ledger row of the
        ' referenced document when that row is not cancelled (iscancel null or <= 0); both are
        ' left joins, so headers without a match still appear with nulls.
        mFindQuery = "select a.DocNo,a.DocDate,"
        mFindQuery = mFindQuery + "a.corrcode as CustomerCode,c.acctdesc as CustomerName,a.RefDocNo,d.InvcAmnt,a.TCollAmnt "
        mFindQuery = mFindQuery + "from ((oemast" + sYearTag + " a "
        mFindQuery = mFindQuery + "left join glaccts" + sYearTag + " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        mFindQuery = mFindQuery + "left join glmast d on (d.iscancel is null or d.iscancel<=0) and d.brancode=a.brancode and d.vochtype=a.refdoctype and d.vochno=a.refdocno) "
        ' Val gives 0 for non-numeric branch text; single quotes are doubled to keep the literal
        ' closed.
        mFindQuery = mFindQuery + "where a.brancode=" & Val(brancode.Text) & " " & _
                                  "and a.doctype='" & vochtype.Text.Replace("'", "''") & "' "
        ' Only users whose type is neither A nor S are limited, and only if sReportLimitDays is
        ' nonzero; with 30, the cutoff is now minus 30 days, compared as text against DocDate in
        ' style 112.
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                NewDate = Now
                AddDate = NewDate.AddDays(-sReportLimitDays)
                mFindQuery = mFindQuery + "and convert(varchar(8),a.DocDate,112)>='" & Format(AddDate, sdtqueryiso) & "' "
            End If
        End If
        ' Blank filters are skipped; others match anywhere in the field, and % or _ typed by the
        ' user act as wildcards.
        If Len(Trim(findacctname.Text)) > 0 Then
            mFindQuery = mFindQuery + "and ( c.acctdesc like '%" & Trim(findacctname.Text).Replace("'", "''") & "%' ) "
        End If
        If Len(Trim(finddocno.Text)) > 0 Then
            mFindQuery = mFindQuery + "and a.DocNo like '%" & Trim(finddocno.Text).Replace("'", "''") & "%' "
        End If
        If Len(Trim(findrefdocno.Text)) > 0 Then
            mFindQuery = mFindQuery + "and a.RefDocNo like '%" & Trim(findrefdocno.Text).Replace("'", "''") & "%' "
        End If
        mFindQuery = mFindQuery + "order by a.DocNo desc,a.DocDate desc "
        ' The new text is searched for the top text and it is removed, then lines below add it
        ' back only on the first call, so later searches are not limited.
        If Len(Trim(mTopFindNumbers)) > 0 Then
            mFindQuery = Trim(Replace(mFindQuery, mTopFindNumbers, ""))
        End If
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            mFindQuery = Trim(Replace(mFindQuery, "select ", "select " + mTopFindNumbers + " "))
        End If
        dtFindHelpData = New DataTable("FindHelpData")
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)
        FindGrid.DataSource = dtFindHelpData.DefaultView
    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Find_Now()
    End Sub

    Private Sub FindGrid_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        Dim dgv As DataGridView
        ' No rows, or a header double-click (RowIndex -1), closes without setting sHelpSele.
        If FindGrid.Rows.Count <= 0 Then
            Me.Close()
            Exit Sub
        End If
        If e.RowIndex < 0 Then
            Me.Close()
            Exit Sub
        End If
        dgv = FindGrid
        sFindVochType = vochtype.Text
        ' A null DocNo leaves sFindVochNo at its earlier value, which is then copied to sHelpText.
        If IsDBNull(dgv.Rows(e.RowIndex).Cells("DocNo").Value) Then
        Else
            sFindVochNo = dgv.Rows(e.RowIndex).Cells("DocNo").Value
        End If
        sHelpSele = True : sHelpText = sFindVochNo
        Me.Close()
    End Sub

    ''' <summary>
    ''' With auto refresh on, every keystroke runs a full database query.
    ''' </summary>
    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findacctname.TextChanged
        If AutoRefresh.Checked = True Then Find_Now()
    End Sub

    Private Sub findvoch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles finddocno.TextChanged
        If AutoRefresh.Checked = True Then Find_Now()
    End Sub

    Private Sub findrefno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findrefdocno.TextChanged
        If AutoRefresh.Checked = True Then Find_Now()
    End Sub

End Class
