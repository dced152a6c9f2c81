''' <summary>
''' A lookup dialog that lists vouchers of one branch and voucher type, each with its account name
''' and any non-cancelled CRV receipt that references it, in a grid. Find_Now rebuilds the SQL from
''' the current filters on every run: on load and on filter changes when auto-refresh is on, and on
''' the Find button. Double-clicking a row passes the document number back through the shared
''' variables sFindVochNo, sHelpText and sHelpSele, then closes the form. Pressing Enter in text
''' boxes, combo boxes and date pickers moves focus as Tab does.
''' </summary>
Public Class FindSRT
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Dim misErrors As VariantType
    Private mFindQuery As String
    Private mErrMessage As String
    Private dtFindHelpData As DataTable

    ''' <summary>
    ''' mTopFindNumbers is spliced in after "select " only while mTopFindSw is 0, so only the first
    ''' search of each form instance gets it; later searches run without it.
    ''' </summary>
    Private mTopFindNumbers As String = stopfindnumbers
    Private mTopFindSw As Integer = 0

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The key is read from WParam, the bare virtual key, so Enter matches whatever modifier
        ' keys are held.
        Dim sKeycode As System.Windows.Forms.Keys = msg.WParam.ToInt32
        Dim sTypeName As String

        Select Case sKeycode

            Case Keys.Enter
                ' Only these exact runtime type names are redirected. Enter on any other control,
                ' such as a button or the grid, goes to the base handler.
                sTypeName = Me.ActiveControl.GetType().Name.Trim.ToUpper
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

    Private Sub GLTranlist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The shared setting sFindAutoRefr decides whether the list fills as soon as the form
        ' opens.
        Me.AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub GLTranlist_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Find_Now()
        Dim sStartDate As Date
        With FindGrid
            .ColumnHeadersDefaultCellStyle.BackColor = Color.Navy
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            ' The bold font is created only when the header font isn't bold yet, so repeated
            ' searches don't keep creating new Font objects.
            If Not .ColumnHeadersDefaultCellStyle.Font.Bold Then .ColumnHeadersDefaultCellStyle.Font = New Font(FindGrid.Font, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With

        mFindQuery = "select a.VochNo as DocNo,a.vochdate as DocDate,"
        mFindQuery += "a.corrcode as CustomerCode,c.acctdesc as CustomerName,d.DocNo as ReceiptNo,a.InvcAmnt,a.TCollAmnt "
        mFindQuery += "from ((glmast" + sYearTag + " a "
        mFindQuery += "left join glaccts" + sYearTag + " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        ' Because this is a left join, a voucher with no receipt still appears with a null
        ' ReceiptNo. A voucher with two matching receipts appears twice.
        mFindQuery += "left join oemast d on (d.iscancel is null or d.iscancel<=0) and d.brancode=a.brancode and d.doctype='CRV' and d.refdoctype=a.vochtype and d.refdocno=a.vochno) "

        ' Val reads leading digits, so "12x" gives 12 and non-numeric text gives 0. Single quotes
        ' are doubled so they stay inside the SQL literal.
        mFindQuery &= "where a.brancode=" & Val(brancode.Text) & " and a.vochtype='" & Replace(vochtype.Text, "'", "''") & "' "

        ' Users whose type is neither A nor S only see recent vouchers. With a limit of 30, the
        ' date converted by style 112 to eight characters is compared as text with today minus 30
        ' days, formatted by sdtqueryiso.
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                sStartDate = Now.AddDays(-sReportLimitDays)
                mFindQuery &= "and convert(varchar(8),a.vochdate,112)>='" & Format(sStartDate, sdtqueryiso) & "' "
            End If
        End If

        ' Blank filters are skipped. The others match anywhere in the field. Filters on c or d
        ' columns also drop rows where the join found nothing.
        If Len(Trim(findacctname.Text)) > 0 Then
            mFindQuery += "and ( c.acctdesc like '%" & Replace(Trim(findacctname.Text), "'", "''") & "%' ) "
        End If

        If Len(Trim(finddocno.Text)) > 0 Then
            mFindQuery &= "and a.VochNo like '%" & Replace(Trim(finddocno.Text), "'", "''") & "%' "
        End If

        If Len(Trim(findrefdocno.Text)) > 0 Then
            mFindQuery += "and d.DocNo like '%" + Replace(Trim(findrefdocno.Text), "'", "''") + "%' "
        End If

        If OutstandingOnly.Checked = True Then
        End If

        mFindQuery += "order by a.VochNo desc,a.vochdate desc "

        ' The mTopFindNumbers text is removed wherever it occurs in the freshly built query before
        ' it may be added again below.
        If Len(Trim(mTopFindNumbers)) > 0 Then
            mFindQuery = Trim(Replace(mFindQuery, mTopFindNumbers, ""))
        End If

        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            mFindQuery = Trim(Replace(mFindQuery, "select ", "select " & mTopFindNumbers & " "))
        End If

        dtFindHelpData = New DataTable("FindHelpData")
        ' The empty table made on the previous line is replaced by the table that getdata returns.
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)

        ' The grid binds to the table's default view. Its DocNo alias is the column the
        ' double-click handler reads.
        FindGrid.DataSource = dtFindHelpData.DefaultView
    End Sub
    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Call Find_Now()
    End Sub

    Private Sub FindGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick
        Dim dg As DataGridView
        If FindGrid.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                dg = FindGrid
                sFindVochType = vochtype.Text
                ' For a null DocNo, sFindVochNo keeps whatever value it already had, and sHelpText
                ' receives that value.
                If IsDBNull(dg.Rows(e.RowIndex).Cells("DocNo").Value) = True Then
                Else
                    sFindVochNo = CStr(dg.Rows(e.RowIndex).Cells("DocNo").Value)
                End If
                sHelpSele = True
                sHelpText = sFindVochNo
                dg = Nothing
            End If
        End If
        ' The form closes on any double-click. A header cell, with row index -1, closes it without
        ' setting the shared variables.
        Me.Close()
    End Sub

    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findacctname.TextChanged
        ' With auto-refresh on, every keystroke in a filter box reruns the whole query.
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub findvoch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles finddocno.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub findrefno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles findrefdocno.TextChanged
        If AutoRefresh.Checked = True Then
            Call Find_Now()
        End If
    End Sub

    Private Sub OutstandingOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutstandingOnly.CheckedChanged
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub
End Class
