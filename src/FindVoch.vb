' Shows a voucher lookup window that lists ledger transaction rows of one voucher type and branch
' in a grid and hands the chosen value back to the caller through shared variables. Find_Now
' builds the query from shared pieces (sHelpQuery, sHelpCond1, sHelpCond2, sHelpOrder), loads it
' with getdata and binds the grid; typing in TextBox1 re-queries from those stored pieces while
' AutoRefresh is checked. TextBox2 holds the pending choice, normally the voucher number (column
' 1) of the current row. Every handler that closes the window first sets sHelpSele and sHelpText:
' Enter, OK and double-click accept TextBox2, while Escape and Cancel clear both.
Imports MySql.Data.MySqlClient
Public Class FindVoch
    Dim mQuery As String
    ''' <summary>
    ''' Holds the latest query result; each search replaces it, and the grid is bound to its
    ''' DefaultView.
    ''' </summary>
    Dim dtHelpData As DataTable
    Dim helpacti, colwidth As Integer

    ''' <summary>
    ''' Text placed right after "select " in the first search only; mTopFindSw changes from 0 to 1
    ''' once it has been placed.
    ''' </summary>
    Dim mTopFindNumbers As String = stopfindnumbers
    Dim mTopFindSw As Integer = 0
    ''' <summary>
    ''' sHelpSele starts False, so closing the window any other way reads as no selection; without
    ''' auto refresh the grid stays empty until Find Now is pressed.
    ''' </summary>
    Private Sub frmFindVoch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        helpacti = 0
        sHelpSele = False
        Me.Text = sHelpCapt

        Me.AutoRefresh.Checked = sFindAutoRefr
        If Me.AutoRefresh.Checked Then Call Find_Now()

        Me.TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Also stores the query pieces in shared variables, which TextBox1_TextChanged reuses, so
    ''' typing filters by the branch and date conditions this method last set.
    ''' </summary>
    Private Sub Find_Now()
        Dim sStartDate As Date

        ' Column order matters: SetupGridView and the selection handlers address columns by
        ' position, with the voucher number at index 1.
        sHelpQuery = "select a.vochdate as VoucherDate,a.vochno as VoucherNo,a.acctcode as AcctCode,a.acctdesc as Description," _
        & "a.dramount as Debit," _
        & "a.cramount as Credit " _
        & "from gltran" & sYearTag & " a "

        ' Val turns the branch text into a number, so "12" gives 12 and empty or non-numeric text
        ' gives 0.
        sHelpCond1 = "a.vochtype='" & sHelpCurrValu & "' and a.brancode=" & Val(Me.brancode.Text) & " "

        ' Users whose type is neither "A" nor "S" see only recent vouchers; with sReportLimitDays
        ' = 30 the start date is 30 days before now, and a limit of 0 removes the restriction.
        If (sUserType <> "A") And (sUserType <> "S") Then
            If sReportLimitDays <> 0 Then
                sStartDate = Now
                sStartDate = sStartDate.AddDays(-sReportLimitDays)
                sHelpCond1 = sHelpCond1 & "and convert(varchar(8),a.vochdate,112)>='" & Format(sStartDate, sdtqueryiso) & "' "
            End If
        End If
        ' The typed search text filters this search too, as it does while typing.
        sHelpCond2 = ""
        If Len(Trim(Me.TextBox1.Text)) > 0 Then
            sHelpCond2 = " and ((a.acctdesc like '%" & QuoteSearchText(Me.TextBox1.Text) & "%') or (a.vochno like '%" & QuoteSearchText(Me.TextBox1.Text) & "%')) "
        End If
        ' In the built query "desc" binds only to the last key, so dates sort ascending and
        ' voucher numbers descend within a date.
        sHelpOrder = "a.vochdate,a.vochno"
        sHelpColName = "a.vochno"

        sHelpRSet = sHelpQuery & "where " & sHelpCond1 & " " & sHelpCond2 & " order by " & sHelpOrder & " desc "

        ' Any copy of the prefix is first removed, and it is added back only while mTopFindSw is
        ' 0; later searches therefore run without it.
        If (Len(Trim(mTopFindNumbers)) > 0) Then
            sHelpRSet = Trim(Replace(sHelpRSet, mTopFindNumbers, ""))
        End If

        If (mTopFindSw <= 0) Then
            mTopFindSw = 1
            sHelpRSet = Trim(Replace(sHelpRSet, "select ", "select " & mTopFindNumbers))
        End If

        dtHelpData = New DataTable("HelpData")
        dtHelpData = getdata(dsnCompType, dsnCompStr, sHelpRSet)

        DataGridView1.DataSource = dtHelpData.DefaultView
        ' Must follow the binding, because the column indexes 0 to 5 exist only once the data
        ' source has supplied its columns.
        Call SetupGridView()
        ' Preselects the first row's voucher number so Enter or OK without moving returns it; it
        ' stays empty when nothing is found.
        Me.TextBox2.Text = ""
        With DataGridView1
            If .Rows.Count <> 0 Then
                Me.TextBox2.Text = .Rows(0).Cells(1).Value
            End If
        End With

    End Sub

    Private Sub frmFindVoch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Setting Name and Width does not change the header text, which keeps the query's column
    ''' aliases.
    ''' </summary>
    Private Sub SetupGridView()

        With DataGridView1.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            ' A new bold font is created only when the current one is not bold.
            If Not .Font.Bold Then .Font = New Font(DataGridView1.Font, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
        With Me.DataGridView1
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = True

            .Columns(0).Name = "Voucher Date"
            .Columns(0).Width = 90
            .Columns(1).Name = "Voucher No."
            .Columns(1).Width = 80
            .Columns(2).Name = "Accounts Code"
            .Columns(2).Width = 80
            .Columns(3).Name = "Description"
            .Columns(3).Width = 170
            .Columns(4).Name = "Debit"
            .Columns(4).Width = 75
            .Columns(5).Name = "Credit"
            .Columns(5).Width = 75

            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With

    End Sub
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If Me.DataGridView1.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                With Me.DataGridView1
                    ' Names are compared without case against the renamed column, so sHelpRetuCol
                    ' must be "Voucher Date" to return the date instead of the voucher number.
                    If UCase(.Columns(0).Name) = UCase(sHelpRetuCol) Then
                        If IsDBNull(.Rows(e.RowIndex).Cells(0).Value) Then
                            Me.TextBox2.Text = ""
                        Else
                            Me.TextBox2.Text = (.Rows(e.RowIndex).Cells(0).Value)
                        End If
                    Else
                        If IsDBNull(.Rows(e.RowIndex).Cells(1).Value) Then
                            Me.TextBox2.Text = ""
                        Else
                            Me.TextBox2.Text = (.Rows(e.RowIndex).Cells(1).Value)
                        End If
                    End If
                    If IsDBNull(.Rows(e.RowIndex).Cells(1).Value) Then
                        Me.TextBox1.Text = ""
                    Else
                        ' Setting TextBox1 raises TextChanged, which re-queries the grid before
                        ' the window closes when AutoRefresh is checked.
                        Me.TextBox1.Text = (.Rows(e.RowIndex).Cells(1).Value)
                    End If
                End With
                ' Only a double-click on a row accepts and closes; one on a column header (row
                ' index -1) only sizes or sorts the column.
                sHelpSele = True
                sHelpText = Me.TextBox2.Text
                Me.Close()
            End If
        End If
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        ' Enter accepts TextBox2 and Escape cancels, matching the TextBox1 and form key handlers.
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = Me.TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        sHelpSele = True
        sHelpText = Me.TextBox2.Text
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel always reports no selection and an empty result.
    ''' </summary>
    Private Sub cmdext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCan.Click
        sHelpSele = False
        sHelpText = ""
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = Me.TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        End If
    End Sub

    Private Sub frmFindVoch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = Me.TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless AutoRefresh is checked; it rebinds the grid without calling
    ''' SetupGridView or resetting TextBox2.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If Me.AutoRefresh.Checked Then
            If Len(Trim(Me.TextBox1.Text)) <= 0 Then
                sHelpCond2 = ""
            Else
                sHelpCond2 = " and ((a.acctdesc like '%" & QuoteSearchText(Me.TextBox1.Text) & "%') "
                sHelpCond2 = sHelpCond2 & " or" _
                            & " (a.vochno like '%" & QuoteSearchText(Me.TextBox1.Text) & "%')) "
            End If
            ' This query is rebuilt from sHelpQuery, so the prefix added in Find_Now is not in it,
            ' and it adds sHelpQuery2, in Find_Now's order.
            sHelpRSet = sHelpQuery & "where " & sHelpCond1 & " " & sHelpCond2 & " " & sHelpQuery2 & " order by " & sHelpOrder & " desc "
            dtHelpData = New DataTable("HelpData")
            dtHelpData = getdata(dsnCompType, dsnCompStr, sHelpRSet)

            DataGridView1.DataSource = dtHelpData.DefaultView
        End If
    End Sub

    ''' <summary>
    ''' Trims the text, then doubles backslashes and single quotes, so " O'Neil\x " becomes
    ''' O''Neil\\x.
    ''' </summary>
    Private Function QuoteSearchText(ByVal value As String) As String
        Return Replace(Replace(Trim(value), "\", "\\"), "'", "''")
    End Function

    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If Me.DataGridView1.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                ' Keeps TextBox2 on the voucher number of the row the user moves to, so keyboard
                ' navigation changes what Enter returns.
                Me.TextBox2.Text = (Me.DataGridView1.Rows(e.RowIndex).Cells(1).Value)
            End If
        End If
    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Call Find_Now()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
