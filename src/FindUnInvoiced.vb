''' <summary>
''' Lists documents whose conversion is still outstanding and lets the user pick one. When the type
''' box reads "POR" it shows uncancelled POR documents that no uncancelled PUR document names in its
''' porno field; for any other type text it shows uncancelled SQT documents that no uncancelled SLS
''' or CSL document names in its squoteno field. Find_Now builds one SQL query from the filter boxes
''' and the shared session values, then binds the result to FindGrid. It runs when Find is clicked,
''' and also on load and on each filter edit if AutoRefresh is checked. Double-clicking a row writes
''' the chosen number into shared variables and closes the form.
''' </summary>
Public Class FindUnInvoiced
    Private misErrors As VariantType
    Dim mFindQuery As String
    Dim mErrMessage As String
    Dim dtFindHelpData As DataTable
    Dim mTopFindSw As Integer = 0
    ''' <summary>
    ''' Enter in a TextBox, ComboBox or DateTimePicker is turned into a Tab so focus moves to the
    ''' next field. Returning True swallows the Enter. Enter in any other control, and every other
    ''' key, falls through to the base handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim iKeyCode As Keys = CType(msg.WParam.ToInt32, Keys)

        Select Case iKeyCode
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
                End Select
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    ''' <summary>
    ''' AutoRefresh starts from the shared sFindAutoRefr setting. When it is on, the grid is filled
    ''' as soon as the form loads.
    ''' </summary>
    Private Sub GLTranlist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub
    Private Sub GLTranlist_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Trims the value and doubles each single quote so it fits inside a quoted SQL literal. For
    ''' example, " O'Neil " becomes "O''Neil".
    ''' </summary>
    Private Function QuoteSql(ByVal value As String) As String
        Return Replace(Trim(value), "'", "''")
    End Function
    Private Sub Find_Now()
        Dim limitdate As Date
        With FindGrid.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            ' A new bold Font is made only when the header font is not already bold, so repeated
            ' searches keep the existing font.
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
        ' Both branches build the same columns and joins. They differ only in the document type
        ' selected and in which later documents count as converting it.
        If vochtype.Text = "POR" Then
            mFindQuery = "select a.vochno as DocumentNo,a.vochdate as DocDate,"
            mFindQuery = mFindQuery & "a.corrcode as PrtyCd,a.PrtyName,c.acctdesc as PartyName,"
            mFindQuery = mFindQuery & "a.SperCode,f.acctdesc as SalesPerson,"
            mFindQuery = mFindQuery & "b.itemcode,d.itemdesc,e.branddesc,"
            mFindQuery = mFindQuery & "b.qty,b.rate,b.amount,b.discamnt,b.staxamnt,b.netamnt "
            ' Table names carry the sYearTag suffix. Each of the five opening parentheses is
            ' closed by one of the five joins that follow.
            mFindQuery = mFindQuery & "from (((((glmast" & sYearTag & " a "
            ' Left joins keep a document header even when it has no item lines; its item, brand
            ' and amount columns then come back null.
            mFindQuery = mFindQuery & "left join ictran" & sYearTag & " b on b.vochtype=a.vochtype and b.vochno=a.vochno and b.brancode=a.brancode) "
            mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
            mFindQuery = mFindQuery & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
            mFindQuery = mFindQuery & "left join icitembrands e on e.brandcode=d.brandcode) "

            mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " f on f.acctcode=a.SperCode and f.brancode=a.brancode) "

            ' A null iscancel or a value of zero or less counts as not cancelled. The same test is
            ' used in the exclusion subquery.
            mFindQuery = mFindQuery & "where (a.iscancel is null or a.iscancel<=0) "
            mFindQuery = mFindQuery & "and a.vochtype='POR' "
            If vochtype.Text = "INT" Then
            Else
                mFindQuery = mFindQuery & "and a.brancode=" & Val(brancode.Text) & " "
            End If
            ' Users whose type is neither "A" nor "S" see only the last sReportLimitDays days, and
            ' zero means no limit. With 30, limitdate is 30 days before now. The date is compared
            ' as text against style 112 (yyyymmdd) output.
            If sUserType <> "A" And sUserType <> "S" Then
                If sReportLimitDays <> 0 Then
                    limitdate = Now.AddDays(0 - sReportLimitDays)
                    mFindQuery = mFindQuery & "and convert(varchar(8),a.vochdate,112)>='" & Format(limitdate, sdtqueryiso) & "' "
                End If
            End If
            ' The account text matches either the linked account description or the party name
            ' typed on the document.
            If Len(Trim(FindAcct.Text)) > 0 Then
                mFindQuery = mFindQuery & "and ( c.acctdesc like '%" & QuoteSql(FindAcct.Text) & "%' or a.PrtyName like '%" & QuoteSql(FindAcct.Text) & "%' ) "
            End If
            If Len(Trim(findvoch.Text)) > 0 Then
                mFindQuery = mFindQuery & "and a.vochno like '%" & QuoteSql(findvoch.Text) & "%' "
            End If
            If Len(Trim(findrefno.Text)) > 0 Then
                mFindQuery = mFindQuery & "and a.refno like '%" & QuoteSql(findrefno.Text) & "%' "
            End If
            If Len(Trim(FindItem.Text)) > 0 Then
                mFindQuery = mFindQuery & "and d.itemdesc like '%" & QuoteSql(FindItem.Text) & "%' "
            End If
            If Len(Trim(branddesc.Text)) > 0 Then
                mFindQuery = mFindQuery & "and e.branddesc like '%" & QuoteSql(branddesc.Text) & "%' "
            End If
            ' A POR drops out of the list once any uncancelled PUR refers to it through porno.
            mFindQuery = mFindQuery & "and not exists(select top 1 x.vochno from glmast" & sYearTag & " x where (x.iscancel is null or x.iscancel<=0) "
            mFindQuery = mFindQuery & "and x.vochtype in('PUR') and x.porno=a.vochno "
            mFindQuery = mFindQuery & ") "
            ' Newest document numbers come first, and the lines within a document stay in tranno
            ' order.
            mFindQuery = mFindQuery & "order by a.vochno desc,a.vochdate desc,b.tranno "
        Else
            mFindQuery = "select a.vochno as DocumentNo,a.vochdate as DocDate,"
            mFindQuery = mFindQuery & "a.corrcode as PrtyCd,a.PrtyName,c.acctdesc as PartyName,"
            mFindQuery = mFindQuery & "a.SperCode,f.acctdesc as SalesPerson,"
            mFindQuery = mFindQuery & "b.itemcode,d.itemdesc,e.branddesc,"
            mFindQuery = mFindQuery & "b.qty,b.rate,b.amount,b.discamnt,b.staxamnt,b.netamnt "

            mFindQuery = mFindQuery & "from (((((glmast" & sYearTag & " a "
            mFindQuery = mFindQuery & "left join ictran" & sYearTag & " b on b.vochtype=a.vochtype and b.vochno=a.vochno and b.brancode=a.brancode) "
            mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
            mFindQuery = mFindQuery & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
            mFindQuery = mFindQuery & "left join icitembrands e on e.brandcode=d.brandcode) "
            mFindQuery = mFindQuery & "left join glaccts" & sYearTag & " f on f.acctcode=a.SperCode and f.brancode=a.brancode) "

            mFindQuery = mFindQuery & "where (a.iscancel is null or a.iscancel<=0) "
            mFindQuery = mFindQuery & "and a.vochtype='SQT' "
            ' The branch filter from brancode is left out only when the type text is "INT". Val
            ' turns non-numeric branch text into 0.
            If vochtype.Text = "INT" Then
            Else
                mFindQuery = mFindQuery & "and a.brancode=" & Val(brancode.Text) & " "
            End If

            If sUserType <> "A" And sUserType <> "S" Then
                If sReportLimitDays <> 0 Then
                    limitdate = Now.AddDays(0 - sReportLimitDays)
                    mFindQuery = mFindQuery & "and convert(varchar(8),a.vochdate,112)>='" & Format(limitdate, sdtqueryiso) & "' "
                End If
            End If
            If Len(Trim(FindAcct.Text)) > 0 Then
                mFindQuery = mFindQuery & "and ( c.acctdesc like '%" & QuoteSql(FindAcct.Text) & "%' or a.PrtyName like '%" & QuoteSql(FindAcct.Text) & "%' ) "
            End If
            If Len(Trim(findvoch.Text)) > 0 Then
                mFindQuery = mFindQuery & "and a.vochno like '%" & QuoteSql(findvoch.Text) & "%' "
            End If
            If Len(Trim(findrefno.Text)) > 0 Then
                mFindQuery = mFindQuery & "and a.refno like '%" & QuoteSql(findrefno.Text) & "%' "
            End If
            If Len(Trim(FindItem.Text)) > 0 Then
                mFindQuery = mFindQuery & "and d.itemdesc like '%" & QuoteSql(FindItem.Text) & "%' "
            End If
            If Len(Trim(branddesc.Text)) > 0 Then
                mFindQuery = mFindQuery & "and e.branddesc like '%" & QuoteSql(branddesc.Text) & "%' "
            End If
            ' A quotation drops out once any uncancelled SLS or CSL document refers to it through
            ' squoteno.
            mFindQuery = mFindQuery & "and not exists(select top 1 x.vochno from glmast" & sYearTag & " x where (x.iscancel is null or x.iscancel<=0) "
            mFindQuery = mFindQuery & "and x.vochtype in('SLS','CSL') and x.squoteno=a.vochno "
            mFindQuery = mFindQuery & ") "
            mFindQuery = mFindQuery & "order by a.vochno desc,a.vochdate desc,b.tranno "
        End If
        dtFindHelpData = New DataTable("FindHelpData")
        ' The table returned by getdata replaces the empty one created just above.
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)
        ' Binding the DefaultView gives the grid the fetched rows; each search replaces the
        ' previous result.
        FindGrid.DataSource = dtFindHelpData.DefaultView
    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Call Find_Now()
    End Sub

    ''' <summary>
    ''' RowIndex is -1 for a header double-click, which selects nothing. Column 0 is DocumentNo. A
    ''' null document number leaves sFindVochNo empty while sHelpSele is still set to True. The form
    ''' closes in every case, even when no row was taken.
    ''' </summary>
    Private Sub FindGrid_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        If FindGrid.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                sFindVochNo = ""
                With FindGrid
                    ' The caller reads sFindVochType, sFindVochNo, sHelpSele and sHelpText after
                    ' the form closes to learn what was picked.
                    sFindVochType = vochtype.Text
                    If IsDBNull(.Rows(e.RowIndex).Cells(0).Value) = True Then
                    Else
                        sFindVochNo = CStr(.Rows(e.RowIndex).Cells(0).Value)
                    End If
                    sHelpSele = True
                    sHelpText = sFindVochNo
                End With
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' With AutoRefresh on, each keystroke in any filter box reruns the full query against the
    ''' database.
    ''' </summary>
    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAcct.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub findvoch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findvoch.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub findrefno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findrefno.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub FindItem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindItem.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub branddesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles branddesc.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub FindGrid_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub
End Class
