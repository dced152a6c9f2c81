Imports System.Data
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Drawing

''' <summary>
''' Searches voucher headers and their item lines for one voucher type and branch, and hands the
''' chosen voucher number back through shared variables. The filters are optional substring matches
''' on party, voucher number, reference, item and brand. Find_Now rebuilds the whole SQL on every
''' call, runs it through getdata and binds the result to FindGrid. It runs on load and on each
''' filter edit while AutoRefresh is ticked, and also on FindNow clicks. A double-click stores the
''' voucher type and number in shared globals, sets the selection flag and closes the form.
''' </summary>
Public Class FindWMSEntries
    Dim misErrors As VariantType
    Dim mFindQuery As String
    Dim mErrMessage As String
    Dim dtFindHelpData As DataTable
    ''' <summary>
    ''' This prefix is inserted after "select " on the first search only, and mTopFindSw records
    ''' that it has been used.
    ''' </summary>
    Dim mTopFindNumbers As String = stopfindnumbers
    Dim mTopFindSw As Integer = 0

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' WParam holds just the key code, so Enter pressed with Shift or Ctrl is treated the same
        ' as plain Enter.
        Dim keyPressed As Keys = DirectCast(msg.WParam.ToInt32(), Keys)
        Select Case keyPressed
            Case Keys.Enter
                Dim sTypeName As String
                sTypeName = Me.ActiveControl.GetType().Name.Trim.ToUpper
                ' On these editors Enter moves focus as Tab does and the key is consumed. On other
                ' controls, such as the grid, Enter keeps its default handling.
                If sTypeName = "TextBox".ToUpper Then
                    SendKeys.Send("{tab}")
                    Return True
                End If
                If sTypeName = "ComboBox".ToUpper Then
                    SendKeys.Send("{tab}")
                    Return True
                End If
                If sTypeName = "DateTimePicker".ToUpper Then
                    SendKeys.Send("{tab}")
                    Return True
                End If
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function

    Private Sub GLTranlist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The starting auto-refresh state comes from a shared setting, so the first search can run
        ' before any filter is typed.
        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub GLTranlist_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Function SqlText(ByVal value As String) As String
        ' Doubles single quotes so typed text stays inside the SQL literal; for example, it's
        ' becomes it''s.
        Return Replace(value, "'", "''")
    End Function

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
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With

        ' The left joins keep headers that have no item lines, but any item or brand filter below
        ' drops them, because a null description never matches like.
        mFindQuery = "select a.vochno as DocumentNo,a.vochdate as DocDate,"
        mFindQuery = mFindQuery & "a.corrcode as PrtyCd,c.acctdesc as PrtyName,a.PrtyName,a.refno,"
        mFindQuery = mFindQuery & "b.tranno,b.itemcode,d.itemdesc,e.branddesc,"
        mFindQuery = mFindQuery & "b.qty,b.rate,b.amount,b.discamnt,b.staxamnt,b.netamnt "
        mFindQuery = mFindQuery & "from ((((glmast" & sYearTag & " a "
        mFindQuery = mFindQuery & "left join wmstran" & sYearTag & " b on b.vochtype=a.vochtype and b.vochno=a.vochno and b.brancode=a.brancode) "
        mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        mFindQuery = mFindQuery & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        mFindQuery = mFindQuery & "left join icitembrands e on e.brandcode=d.brandcode) "
        ' Val reads the leading number of the branch text, so "12x" gives 12 and empty text gives
        ' 0.
        mFindQuery = mFindQuery & "where a.vochtype='" & SqlText(vochtype.Text) & "' and a.brancode=" & Val(brancode.Text) & " "

        Dim RepFromDate As Date
        Dim RepToDate As Date
        ' Users of type A or S see every date. Other users with a nonzero day limit see only
        ' vouchers dated on or after today minus that many days, compared as text against vochdate
        ' converted with style 112 (yyyymmdd).
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                RepToDate = Now()
                RepFromDate = RepToDate.AddDays(-sReportLimitDays)
                mFindQuery = mFindQuery & "and convert(varchar(8),a.vochdate,112)>='" & Format(RepFromDate, sdtqueryiso) & "' "
            End If
        End If

        ' A blank or all-space box adds no condition.
        If Len(Trim(FindAcct.Text)) > 0 Then
            mFindQuery = mFindQuery & "and ( c.acctdesc like '%" & SqlText(Trim(FindAcct.Text)) & "%' or a.PrtyName like '%" & SqlText(Trim(FindAcct.Text)) & "%' ) "
        End If

        If Len(Trim(findvoch.Text)) > 0 Then
            mFindQuery = mFindQuery & "and a.vochno like '%" & SqlText(Trim(findvoch.Text)) & "%' "
        End If

        If Len(Trim(findrefno.Text)) > 0 Then
            mFindQuery = mFindQuery & "and a.refno like '%" & SqlText(Trim(findrefno.Text)) & "%' "
        End If

        If Len(Trim(FindItem.Text)) > 0 Then
            mFindQuery = mFindQuery & "and d.itemdesc like '%" & SqlText(Trim(FindItem.Text)) & "%' "
        End If

        If Len(Trim(branddesc.Text)) > 0 Then
            mFindQuery = mFindQuery & "and e.branddesc like '%" & SqlText(Trim(branddesc.Text)) & "%' "
        End If

        ' Newest voucher numbers come first, and lines within a voucher follow tranno order.
        mFindQuery = mFindQuery & "order by a.vochno desc,a.vochdate desc,b.tranno "

        ' Removes any copy of the prefix, then adds it after "select " only on the first call, so
        ' later searches are not limited by it.
        If Len(Trim(mTopFindNumbers)) > 0 Then
            mFindQuery = Trim(Replace(mFindQuery, mTopFindNumbers, ""))
        End If
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            mFindQuery = Trim(Replace(mFindQuery, "select ", "select " & mTopFindNumbers))
        End If

        dtFindHelpData = New DataTable("FindHelpData")
        ' The table getdata returns replaces the one created on the line above, and only the
        ' returned table is bound.
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)
        FindGrid.DataSource = dtFindHelpData.DefaultView
    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Find_Now()
    End Sub

    Private Sub FindGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        ' With no rows, a double-click closes the form without setting a selection.
        If FindGrid.Rows.Count <= 0 Then
            Me.Close()
            Exit Sub
        End If

        Dim i As Integer
        With FindGrid
            i = e.RowIndex
            ' Double-clicking a header gives RowIndex -1, which closes the form with nothing
            ' chosen. If the DocumentNo cell is null, sFindVochNo keeps its earlier value, and
            ' that value is what gets returned.
            If i >= 0 Then
                sFindVochType = vochtype.Text
                If IsDBNull(.Rows(i).Cells(0).Value) = True Then
                Else
                    sFindVochNo = .Rows(i).Cells(0).Value
                End If

                sHelpSele = True
                sHelpText = sFindVochNo
            End If
        End With
        Me.Close()
    End Sub

    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAcct.TextChanged
        ' While auto-refresh is on, each keystroke in any filter box reruns the full query.
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub findvoch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findvoch.TextChanged
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub findrefno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findrefno.TextChanged
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub FindItem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindItem.TextChanged
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub branddesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles branddesc.TextChanged
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub FindGrid_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub FindGrid_CellContentClick_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellContentClick

    End Sub
End Class
