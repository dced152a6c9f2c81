' A search dialog that lists ledger entries of one voucher type for the current branch and hands
' one voucher number back to its caller through shared module variables. Find_now builds the query
' from those variables and the search box, loads the grid and preselects the first row.
' SetupGridView then styles the grid and sizes and names its columns. The grid and key handlers
' copy a voucher number into TextBox2, and every accepting path copies it into sHelpText, sets
' sHelpSele to True and closes the form. Every cancelling path clears sHelpText and leaves
' sHelpSele False.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataGridView

Public Class FindVoucher
    Dim mQuery As String
    Private dbAdapter As SqlDataAdapter
    Private dtHelpData As DataTable
    Dim helpacti As Integer
    Dim colwidth As Integer
    Dim mTopFindNumbers As String = stopfindnumbers
    Dim mTopFindSw As Integer = 0

    ''' <summary>
    ''' sHelpSele starts False, so closing the form by its window box counts as no selection.
    ''' </summary>
    Private Sub frmFindVoch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        helpacti = 0
        sHelpSele = False
        Me.Text = sHelpCapt
        AutoRefresh.Checked = sFindAutoRefr
        ' With auto refresh on, the list is filled at once; otherwise it stays empty until FindNow
        ' is clicked or, if the box is ticked later, text is typed.
        If AutoRefresh.Checked Then Call Find_now()
        TextBox1.Focus()
    End Sub
    Private Sub Find_now()
        sHelpQuery = "select a.vochdate as DocDate,a.vochno as DocumentNo,"
        sHelpQuery += "a.acctcode as AcctCode,b.acctdesc as Description,"
        sHelpQuery += "a.dramount as Debit,"
        sHelpQuery += "a.cramount as Credit "

        sHelpQuery = sHelpQuery + "from gltran" + sYearTag + " a "
        sHelpQuery = sHelpQuery + "left join glaccts" + sYearTag + " b on b.acctcode=a.acctcode and b.brancode=a.brancode "

        ' Rows whose iscancel is null or not above zero are kept, and only the voucher type in
        ' sHelpCurrValu is listed.
        sHelpCond1 = "(a.iscancel is null or a.iscancel<=0) and a.vochtype='" & sHelpCurrValu & "' "
        sHelpCond1 = sHelpCond1 & "and a.brancode=" & sBranCode & " "
        ' Only users whose type is neither A nor S are limited to recent entries, and only when
        ' sReportLimitDays is not zero; with 30 the start is now minus 30 days.
        If sUserType <> "A" And sUserType <> "S" Then
            If sReportLimitDays <> 0 Then
                Dim sStartDate As DateTime = Now.AddDays(-sReportLimitDays)
                ' Style 112 turns vochdate into yyyymmdd text, so the limit is compared as text
                ' with the formatted start date.
                sHelpCond1 = sHelpCond1 + "and convert(varchar(8),a.vochdate,112)>='" + Format(sStartDate, sdtqueryiso) + "' "
            End If
        End If
        sHelpCond2 = ""
        sHelpOrder = "a.vochdate,a.vochno"
        sHelpColName = "a.vochno"
        If Len(Trim(TextBox1.Text)) <= 0 Then
            sHelpCond2 = ""
        Else
            ' Apostrophes are doubled so the typed text stays inside the SQL literal: O'Neil
            ' becomes O''Neil, and the match is on any part of the account description.
            sHelpCond2 = " and (b.acctdesc like '%" + Replace(Trim(TextBox1.Text), "'", "''") + "%') "
        End If
        ' desc applies only to vochno, so dates run oldest first and, within one date, the highest
        ' voucher number comes first.
        sHelpRSet = sHelpQuery + "where " + sHelpCond1 + " " + sHelpCond2 + " " + sHelpQuery2 + " order by " + sHelpOrder + " desc "

        ' Any copy of mTopFindNumbers already in the text is stripped before it is inserted after
        ' the leading select.
        If Len(Trim(mTopFindNumbers)) > 0 Then
            sHelpRSet = Trim(Replace(sHelpRSet, mTopFindNumbers, ""))
        End If

        ' mTopFindSw is set to 1 here, so the insertion after select happens only on the first
        ' search of this form instance.
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            sHelpRSet = Trim(Replace(sHelpRSet, "select ", "select " & mTopFindNumbers))
        End If
        dtHelpData = New DataTable("HelpData")
        dtHelpData = getdata(dsnCompType, dsnCompStr, sHelpRSet)
        DataGridView1.DataSource = dtHelpData.DefaultView
        ' SetupGridView addresses columns 0 to 5, which match the six columns selected above.
        Call SetupGridView()
        TextBox2.Text = ""
        With DataGridView1
            If .Rows.Count <> 0 Then
                ' The first row's voucher number is preselected, so OK or Enter returns it without
                ' a click.
                TextBox2.Text = .Rows(0).Cells(1).Value
            End If
        End With

    End Sub

    Private Sub frmFindVoch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        TextBox1.Focus()
    End Sub
    Private Sub SetupGridView()
        With DataGridView1.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            If Not .Font.Bold Then .Font = New Font(DataGridView1.Font, FontStyle.Bold)
            .Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        End With
        With DataGridView1
            .ReadOnly = True
            .AutoSizeRowsMode =
                  System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle =
                  System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
            .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.[Single]
            .GridColor = Color.Black
            .RowHeadersVisible = True

            ' Name is what the double-click handler compares with sHelpRetuCol; the header text
            ' shown still comes from the query aliases.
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
        If DataGridView1.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                With DataGridView1
                    ' The comparison ignores case; when it matches, the date in column 0 is
                    ' returned instead of the voucher number.
                    If UCase(.Columns(0).Name) = UCase(sHelpRetuCol) Then
                        If IsDBNull(.Rows(e.RowIndex).Cells(0).Value) Then
                            TextBox2.Text = ""
                        Else
                            TextBox2.Text = .Rows(e.RowIndex).Cells(0).Value
                        End If
                    Else
                        If IsDBNull(.Rows(e.RowIndex).Cells(1).Value) Then
                            TextBox2.Text = ""
                        Else
                            TextBox2.Text = .Rows(e.RowIndex).Cells(1).Value
                        End If
                    End If
                    ' The picked number is shown in the search box without searching again, which
                    ' would replace the pick.
                    RemoveHandler TextBox1.TextChanged, AddressOf TextBox1_TextChanged
                    If IsDBNull(.Rows(e.RowIndex).Cells(1).Value) Then
                        TextBox1.Text = ""
                    Else
                        TextBox1.Text = .Rows(e.RowIndex).Cells(1).Value
                    End If
                    AddHandler TextBox1.TextChanged, AddressOf TextBox1_TextChanged
                End With
                ' Only a double-click on a row accepts and closes; one on a column header (row
                ' index -1) only sizes or sorts the column.
                sHelpSele = True
                sHelpText = TextBox2.Text
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter accepts the number in TextBox2 and Escape cancels; the search box and the form apply
    ''' the same rule.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        sHelpSele = True
        sHelpText = TextBox2.Text
        Me.Close()
    End Sub

    Private Sub cmdext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCan.Click
        sHelpSele = False
        sHelpText = ""
        Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        End If

    End Sub
    Private Sub frmFindVoch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' With auto refresh on, every keystroke reruns the whole query and rebuilds the grid.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If AutoRefresh.Checked Then Call Find_now()
    End Sub


    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If DataGridView1.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                ' Moving to a row, by mouse or keys, keeps TextBox2 in step with that row's
                ' voucher number, which Enter or OK then returns.
                TextBox2.Text = DataGridView1.Rows(e.RowIndex).Cells(1).Value

            End If
        End If
    End Sub

    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Call Find_now()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub
End Class
