''' <summary>
''' Shows a lookup window that fills a grid from a shared SQL text (sHelpRSet) and returns the value
''' the user picks through the shared sHelpSele and sHelpText settings. Load runs the first query
''' when Auto Refresh is on. Typing in TextBox1 rebuilds the query from sHelpQuery and its condition
''' parts, and Find Now runs it. Moving between rows copies the return column into TextBox2. Enter,
''' OK or a double-click then hands that text back, while Escape or Cancel clears it. The caller is
''' expected to set sHelpQuery, sHelpColName, sHelpRetuCol and the condition and order parts before
''' opening the window.
''' </summary>
Public Class FindWind
    Private mQuery As String 'find help selection query
    Private dtFindHelpData As New DataTable
    Private helpacti As Integer
    Private colwidth As Integer 'column width of the find results grid
    Private mTopFindNumbers As String = stopfindnumbers
    ''' <summary>
    ''' Set to 1 after the first Find_Now, so the mTopFindNumbers prefix goes into the query only
    ''' once for the life of the form.
    ''' </summary>
    Private mTopFindSw As Integer = 0

    Private Sub frmFindWind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        helpacti = 0
        ' Starts as not selected, so closing the window any way other than accepting leaves
        ' sHelpSele False.
        sHelpSele = False
        Me.Text = sHelpCapt 'set the caption of the find window form
        AutoRefresh.Checked = sFindAutoRefr
        If AutoRefresh.Checked = True Then Call Find_Now()
        TextBox1.Focus()
    End Sub
    Private Sub Find_Now()

        ' Any earlier copy of the prefix is removed first, and a blank prefix is skipped. Replace
        ' uses a binary compare, so the match is case-sensitive.
        If Len(Trim(mTopFindNumbers)) > 0 Then
            sHelpRSet = Trim(Replace(sHelpRSet, mTopFindNumbers, "", , , CompareMethod.Binary))
        End If
        ' Only the first run inserts the prefix. For a query "select a from t" with prefix P, the
        ' first run gives "select Pa from t". A second run strips P again and does not put it
        ' back.
        If mTopFindSw <= 0 Then
            mTopFindSw = 1
            sHelpRSet = Trim(Replace(sHelpRSet, "select ", "select " & mTopFindNumbers, , , CompareMethod.Binary))
        End If
        ' The new empty table is replaced at once by the table that getdata returns.
        dtFindHelpData = New DataTable("HelpData")
        dtFindHelpData = getdata(dsnCompType, dsnCompStr, sHelpRSet)
        DataGridView1.DataSource = dtFindHelpData.DefaultView()
        SetupGridView()
        TextBox2.Text = ""
        With DataGridView1
            ' With zero rows, TextBox2 keeps the empty text set above.
            If Not .Rows.Count <> 0 Then
            Else
                ' The return value comes from column 0 when its name matches sHelpRetuCol,
                ' ignoring case. Otherwise it comes from column 1. A DBNull value gives a single
                ' space here.
                If UCase(.Columns(0).Name) = UCase(sHelpRetuCol) Then
                    If IsDBNull(.Rows(0).Cells(0).Value) = True Then
                        TextBox2.Text = " " 'txt2.text is for selected text
                    Else
                        TextBox2.Text = .Rows(0).Cells(0).Value 'txt2.text is for selected text
                    End If
                Else
                    If IsDBNull(.Rows(0).Cells(1).Value) = True Then
                        TextBox2.Text = " " 'txt2.text is for selected text
                    Else
                        TextBox2.Text = .Rows(0).Cells(1).Value 'txt2.text is for selected text
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub frmFindWind_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        TextBox1.Focus()
    End Sub
    Private Sub SetupGridView()
        ' Set header text style.
        With DataGridView1.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            ' A new bold font is built only when the header font is not already bold.
            If Not .Font.Bold Then .Font = New Font(DataGridView1.Font, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        ' Set properties of the DataGridView control.
        With DataGridView1
            .ReadOnly = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = True

            ' The fixed widths need the result to have at least two columns.
            .Columns(0).Width = 150
            .Columns(1).Width = 350
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True

        End With
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If DataGridView1.Rows.Count > 0 Then
            If e.RowIndex >= 0 Then
                With DataGridView1
                    If UCase(.Columns(0).Name) = UCase(sHelpRetuCol) Then
                        If IsDBNull(.Rows(e.RowIndex).Cells(0).Value) = True Then
                            TextBox2.Text = "" 'txt2.text is for selected text
                        Else
                            TextBox2.Text = .Rows(e.RowIndex).Cells(0).Value 'txt2.text is for selected text
                        End If
                    Else
                        If IsDBNull(.Rows(e.RowIndex).Cells(1).Value) = True Then
                            TextBox2.Text = "" 'txt2.text is for selected text
                        Else
                            TextBox2.Text = .Rows(e.RowIndex).Cells(1).Value 'txt2.text is for selected text
                        End If
                    End If
                    ' Writing TextBox1 raises TextChanged when the text differs, which rebuilds
                    ' sHelpRSet and, with Auto Refresh on, queries again before the form closes.
                    If IsDBNull(.Rows(e.RowIndex).Cells(1).Value) = True Then
                        TextBox1.Text = "" 'txt1.text is for search text
                    Else
                        TextBox1.Text = .Rows(e.RowIndex).Cells(1).Value 'txt1.text is for search text
                    End If
                End With
                ' Only a double-click on a row accepts and closes; one on a column header (row
                ' index -1) only sizes or sorts the column.
                sHelpSele = True
                sHelpText = TextBox2.Text
                Me.Close()
            End If
        End If

    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown

        ' Enter accepts the current TextBox2 value. Escape cancels and clears sHelpText. Any other
        ' key is left to the grid. The handlers for TextBox1 and the form follow the same rule.
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        Else
            Exit Sub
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
        Me.Close()
    End Sub


    ''' <summary>
    ''' Gives the same Enter and Escape behaviour while the user is typing search text.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        Else
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Gives the same Enter and Escape behaviour at form level.
    ''' </summary>
    Private Sub frmFindWind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            sHelpSele = True
            sHelpText = TextBox2.Text
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            sHelpSele = False
            sHelpText = ""
            Me.Close()
        Else
            Exit Sub
        End If
    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Each keystroke rebuilds sHelpRSet from sHelpQuery, so no row limit applies to these
        ' queries. With Auto Refresh it runs at once, without it Find Now runs it.
        'check column name 
        If Len(Trim(TextBox1.Text)) <= 0 Then
            sHelpCond2 = ""
        Else
            ' Single quotes are doubled so they stay inside the SQL literal. For example, "O'Neil"
            ' becomes "like '%O''Neil%'". sHelpColName is inserted unchanged.
            sHelpCond2 = " and (" & sHelpColName & " like '%" & Replace(Trim(TextBox1.Text), "'", "''") & "%') "
        End If

        sHelpRSet = sHelpQuery
        If Len(Trim(sHelpCond1)) <> 0 Or Len(Trim(sHelpCond2)) <> 0 Then
            ' With no base condition, 1=1 stands before the search's "and".
            sHelpRSet = sHelpRSet & " where " & If(Len(Trim(sHelpCond1)) = 0, "1=1", sHelpCond1) & " " & sHelpCond2
        End If
        ' sHelpQuery2 and the order clause always come after any where clause. For example, with
        ' no conditions the result is sHelpQuery, then " ", then sHelpQuery2, then " order by ",
        ' then sHelpOrder.
        sHelpRSet = sHelpRSet & " " & sHelpQuery2 & " order by " & sHelpOrder
        ' This refresh does not call SetupGridView and does not reset TextBox2. TextBox2 changes
        ' only through RowEnter.
        If AutoRefresh.Checked = True Then
            dtFindHelpData = New DataTable("HelpData")
            dtFindHelpData = getdata(dsnCompType, dsnCompStr, sHelpRSet)
            DataGridView1.DataSource = dtFindHelpData.DefaultView()
        End If
    End Sub

    ''' <summary>
    ''' Keeps TextBox2 in step with the row the user moves to, using the same column rule as
    ''' Find_Now.
    ''' </summary>
    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If UCase(DataGridView1.Columns(0).Name) = UCase(sHelpRetuCol) Then
            If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells(0).Value) = True Then
                TextBox2.Text = " " 'txt2.text is for selected text
            Else
                TextBox2.Text = DataGridView1.Rows(e.RowIndex).Cells(0).Value 'txt2.text is for selected text
            End If
        Else
            If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells(1).Value) = True Then
                TextBox2.Text = " " 'txt2.text is for selected text
            Else
                TextBox2.Text = DataGridView1.Rows(e.RowIndex).Cells(1).Value 'txt2.text is for selected text
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Runs the query built by TextChanged when Auto Refresh is off.
    ''' </summary>
    Private Sub FindNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNow.Click
        Find_Now()
    End Sub

    Private Sub DataGridView1_CellContentClick_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
