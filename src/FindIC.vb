Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports MySql.Data.MySqlClient

Public Class FindIC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the text of the last search query built by Find_Now, which is rebuilt from scratch on
    ''' every search.
    ''' </summary>
    Dim misErrors As VariantType
    Dim mFindQuery, mErrMessage As String
    Dim dtFindHelpData As DataTable
    ''' <summary>
    ''' Text spliced in after the first "select " of the query; Find_Now adds it only on the first
    ''' search of this form.
    ''' </summary>
    Dim mTopFindNumbers As String = stopfindnumbers
    ''' <summary>
    ''' Zero until the first search runs, then 1, so the clause from mTopFindNumbers goes into the
    ''' first query only.
    ''' </summary>
    Dim mTopFindSw As Integer = 0
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.

        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' Makes Enter act like Tab in text boxes, combo boxes and date pickers, so the user can step
    ''' through the search fields. Returning True consumes the key; any other control or key gets
    ''' the default handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim iKeyCode As Keys = msg.WParam.ToInt32
        Select Case iKeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.GetType.Name.Trim().ToUpper
                    Case "TextBox".ToUpper
                        SendKeys.Send("{tab}") : Return True
                    Case "ComboBox".ToUpper
                        SendKeys.Send("{tab}") : Return True
                    Case "DateTimePicker".ToUpper
                        SendKeys.Send("{tab}") : Return True
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)
                End Select

            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select

    End Function


    ''' <summary>
    ''' Sets the auto-refresh box from sFindAutoRefr; when it is on, the grid fills as soon as the
    ''' form opens, with no filters but voucher type, branch and the date limit.
    ''' </summary>
    Private Sub GLTranlist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then
            Find_Now()
        End If
    End Sub

    Private Sub GLTranlist_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Trims the value and doubles each single quote so it can sit inside a quoted SQL literal,
    ''' e.g. " O'Neil " gives O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(Trim(sValue), "'", "''")
    End Function

    ''' <summary>
    ''' Styles the grid, builds one query from the filter boxes, runs it through getdata and binds
    ''' the result to FindGrid.
    ''' </summary>
    Private Sub Find_Now()
        Dim FromDateTime As DateTime
        Dim sFromDate As String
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

        ' The query returns one row per transaction line. DocumentNo must stay the first column,
        ' because the double-click handler reads cell 0.
        mFindQuery = "select a.vochno as DocumentNo,a.vochdate as DocDate,"
        mFindQuery = mFindQuery + "a.corrcode as PrtyCd,c.acctdesc as Description,a.PrtyName,a.refno,"
        mFindQuery = mFindQuery + "b.tranno,b.itemcode,d.itemdesc,e.branddesc,"
        mFindQuery = mFindQuery + "b.qty,b.rate,b.amount,b.discamnt,b.staxamnt,b.netamnt "

        ' The left joins keep vouchers that have no lines. However, a filter on item or brand
        ' description in the WHERE clause drops those voucher-only rows, since their joined
        ' columns are null.
        mFindQuery = mFindQuery + "from ((((glmast" & sYearTag & " a "
        mFindQuery = mFindQuery + "left join ictran" & sYearTag & " b on b.vochtype=a.vochtype and b.vochno=a.vochno and b.brancode=a.brancode) "
        mFindQuery = mFindQuery + "left join glaccts" & sYearTag & " c on c.acctcode=a.corrcode and c.brancode=a.brancode) "
        mFindQuery = mFindQuery + "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        mFindQuery = mFindQuery + "left join icitembrands e on e.brandcode=d.brandcode) "

        mFindQuery = mFindQuery + "where "
        mFindQuery = mFindQuery + "a.vochtype='" & Replace(Me.vochtype.Text, "'", "''") & "' "
        ' Vouchers of type INT are searched across all branches; any other type is limited to the
        ' branch in the brancode box, read as a number through Val.
        If vochtype.Text = "INT" Then
        Else
            mFindQuery = mFindQuery + "and a.brancode=" & Val(Me.brancode.Text) & " "
        End If
        ' Users whose type is not A or S see only vouchers dated on or after today minus
        ' sReportLimitDays days. With a limit of 30, only the last 30 days are shown; a limit of 0
        ' turns the check off.
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                FromDateTime = Now()
                FromDateTime = FromDateTime.AddDays(-sReportLimitDays)
                sFromDate = Format(FromDateTime, sdtqueryiso)
                ' Style 112 turns vochdate into yyyymmdd text, so the comparison is a string
                ' comparison against sFromDate.
                mFindQuery = mFindQuery + "and convert(varchar(8),a.vochdate,112)>='" & sFromDate & "' "
            End If
        End If
        If Len(Trim(FindAcct.Text)) > 0 Then
            mFindQuery = mFindQuery + "and ( c.acctdesc like '%" & SqlText(FindAcct.Text) & "%' or a.PrtyName like '%" & SqlText(FindAcct.Text) & "%' ) "
        End If
        If Len(Trim(findvoch.Text)) > 0 Then mFindQuery = mFindQuery + "and a.vochno like '%" & SqlText(findvoch.Text) & "%' "
        If Len(Trim(findrefno.Text)) > 0 Then mFindQuery = mFindQuery + "and a.refno like '%" & SqlText(findrefno.Text) & "%' "
        If Len(Trim(FindItem.Text)) > 0 Then mFindQuery = mFindQuery + "and d.itemdesc like '%" & SqlText(FindItem.Text) & "%' "
        If Len(Trim(branddesc.Text)) > 0 Then mFindQuery = mFindQuery + "and e.branddesc like '%" & SqlText(branddesc.Text) & "%' "

        mFindQuery = mFindQuery + "order by a.vochno desc,a.vochdate desc,b.tranno "
        ' First removes any copy of mTopFindNumbers from the query text. The next step then adds
        ' it again, but only once, on the first search.
        If Len(Trim(mTopFindNumbers)) > 0 Then mFindQuery = Trim(Replace(mFindQuery, mTopFindNumbers, ""))
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            mFindQuery = Trim(Replace(mFindQuery, "select ", "select " & mTopFindNumbers))
        End If
        dtFindHelpData = New DataTable("FindHelpData")
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, mFindQuery)
        FindGrid.DataSource = dtFindHelpData.DefaultView
    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Find_Now()
    End Sub

    ''' <summary>
    ''' Passes the chosen voucher back through the shared variables sFindVochType, sFindVochNo,
    ''' sHelpSele and sHelpText. The form closes whatever is clicked. A header double-click (row -1)
    ''' sets none of these variables, and a null document number leaves sFindVochNo as it was.
    ''' </summary>
    Private Sub FindGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FindGrid.CellDoubleClick

        If FindGrid.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                With FindGrid
                    sFindVochType = vochtype.Text
                    If IsDBNull(.Rows(e.RowIndex).Cells(0).Value) Then
                    Else
                        sFindVochNo = .Rows(e.RowIndex).Cells(0).Value
                    End If
                    sHelpSele = True
                    sHelpText = sFindVochNo
                End With
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' When auto-refresh is on, each keystroke in this box and in the other filter boxes below runs
    ''' the whole query again.
    ''' </summary>
    Private Sub FindAcct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAcct.TextChanged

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

    Private Sub FindGrid_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

End Class
