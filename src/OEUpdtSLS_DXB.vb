Imports System.Data.OleDb
Imports System.IO.StringWriter
Imports System.Math
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OEUpdtSLS_DXB
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The controls are declared WithEvents so that the Handles clauses in this class, such as
    ''' cmdNew.Click and BAdd1.Click, attach to whatever instance the designer code assigns to each
    ''' field.
    ''' </summary>
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents txtMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents linkvochno As System.Windows.Forms.TextBox
    Friend WithEvents dcexist As System.Windows.Forms.Label
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents smsno As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents prtyname As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents telno As System.Windows.Forms.TextBox
    Friend WithEvents address As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents pickQuote As System.Windows.Forms.Button
    Friend WithEvents spercode As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tcommamnt As System.Windows.Forms.TextBox
    Friend WithEvents txtquote As System.Windows.Forms.Label
    Friend WithEvents h_squoteno As System.Windows.Forms.Button
    Friend WithEvents squoteno As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents sperdesc As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents isCancel As System.Windows.Forms.Label
    Friend WithEvents vochdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents vochno As System.Windows.Forms.TextBox
    Friend WithEvents h_corrcode As System.Windows.Forms.Button
    Friend WithEvents corrcode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdEdt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdSav As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdRev As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPrev As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdPrnt As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExt As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtmaskname As System.Windows.Forms.Label
    Friend WithEvents maskname As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents remarks As System.Windows.Forms.TextBox
    Friend WithEvents cmdPrntPict As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents corrdesc As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BAdd1 As System.Windows.Forms.Button
    Friend WithEvents BDel1 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tamtbcomm2 As System.Windows.Forms.TextBox
    Friend WithEvents tamount As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tstaxamnt As System.Windows.Forms.TextBox
    Friend WithEvents tdiscamnt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtpkngunit As System.Windows.Forms.Label
    Friend WithEvents pkngunit As System.Windows.Forms.TextBox
    Friend WithEvents txtwtpunit As System.Windows.Forms.Label
    Friend WithEvents wtpunit As System.Windows.Forms.TextBox
    Friend WithEvents txtpacksize As System.Windows.Forms.Label
    Friend WithEvents packsize As System.Windows.Forms.TextBox
    Friend WithEvents FindItems As System.Windows.Forms.DataGridView
    Friend WithEvents stockqty As System.Windows.Forms.TextBox
    Friend WithEvents txtstockqty As System.Windows.Forms.Label
    Friend WithEvents locacode As System.Windows.Forms.TextBox
    Friend WithEvents txtlocacode As System.Windows.Forms.Label
    Friend WithEvents GridStock1 As System.Windows.Forms.DataGridView
    Friend WithEvents itemdesc As System.Windows.Forms.TextBox
    Friend WithEvents itemcode As System.Windows.Forms.TextBox
    Friend WithEvents tcollamnt As System.Windows.Forms.TextBox
    Friend WithEvents netbalance As System.Windows.Forms.TextBox
    Friend WithEvents h_cardcode As System.Windows.Forms.Button
    Friend WithEvents cardcode As System.Windows.Forms.TextBox
    Friend WithEvents carddesc As System.Windows.Forms.TextBox
    Friend WithEvents GNetAmnt2 As System.Windows.Forms.TextBox
    Friend WithEvents cardchgs As System.Windows.Forms.TextBox
    Friend WithEvents txtcardcode As System.Windows.Forms.Label
    Friend WithEvents h_plumbcode As System.Windows.Forms.Button
    Friend WithEvents plumbcode As System.Windows.Forms.TextBox
    Friend WithEvents plumbdesc As System.Windows.Forms.TextBox
    Friend WithEvents GNetAmnt1 As System.Windows.Forms.TextBox
    Friend WithEvents plumbchgs As System.Windows.Forms.TextBox
    Friend WithEvents txtplumbcode As System.Windows.Forms.Label
    Friend WithEvents h_adjcode As System.Windows.Forms.Button
    Friend WithEvents adjcode As System.Windows.Forms.TextBox
    Friend WithEvents adjdesc As System.Windows.Forms.TextBox
    Friend WithEvents InvcAmnt As System.Windows.Forms.TextBox
    Friend WithEvents adjamnt As System.Windows.Forms.TextBox
    Friend WithEvents txtadjcode As System.Windows.Forms.Label
    Friend WithEvents h_cartcode As System.Windows.Forms.Button
    Friend WithEvents cartcode As System.Windows.Forms.TextBox
    Friend WithEvents cartdesc As System.Windows.Forms.TextBox
    Friend WithEvents GNetAmnt As System.Windows.Forms.TextBox
    Friend WithEvents cartamnt As System.Windows.Forms.TextBox
    Friend WithEvents txtcartcode As System.Windows.Forms.Label
    Friend WithEvents h_reference As System.Windows.Forms.Button
    Friend WithEvents reference As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cnicno As System.Windows.Forms.TextBox
    Friend WithEvents ntnno As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tqty As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ntermsncond As System.Windows.Forms.TextBox
    Friend WithEvents termsncond As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ndocamnt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents docamnt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents commamnt2 As System.Windows.Forms.TextBox
    Friend WithEvents commdesc2 As System.Windows.Forms.TextBox
    Friend WithEvents h_commcode2 As System.Windows.Forms.Button
    Friend WithEvents commcode2 As System.Windows.Forms.TextBox
    Friend WithEvents txttcollamnt As System.Windows.Forms.Label
    Friend WithEvents cmdColl As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents vatno As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The fields typed as VariantType are used as flags and only compared with vbEmpty (0) and
    ''' vbNull (1). They are not used to describe variant types.
    ''' </summary>
    Private ActiInit As VariantType
    ''' <summary>
    ''' CurRec is vbNull when the branch, type and number on the form match a voucher already in
    ''' glmast, and vbEmpty otherwise. InitReco sets it outside add mode, and cmdNew clears it.
    ''' </summary>
    Private CurRec As VariantType
    ''' <summary>
    ''' AddMode is vbEmpty while browsing and vbNull (1) while adding or editing. Because vbNull is
    ''' 1, the tests "AddMode &gt;= 1" and "AddMode &lt; 1" in the grid and quote handlers mean
    ''' "editing" and "browsing".
    ''' </summary>
    Private AddMode As VariantType
    Private misErrors As VariantType
    Private mQuery As String
    Private MaxCode As VariantType
    Private CurrCode As VariantType
    Private mtranno As Integer
    Private dtFindHelpData As DataTable
    Private mFindQuery As String
    Private mFindCond As String
    ''' <summary>
    ''' mErrMessage holds the first error text returned by exec_sql during cancellation. An empty
    ''' value means every statement so far succeeded, and later statements run only while it stays
    ''' empty.
    ''' </summary>
    Private mErrMessage As String
    Private mCurrDate As Date
    ''' <summary>
    ''' The Alow flags are copied from the global permission values once, in Load. A later change to
    ''' those globals does not reach an open form.
    ''' </summary>
    Private AlowAdd As Boolean
    Private AlowEdt As Boolean
    Private AlowDel As Boolean
    Private AlowPrnt As Boolean
    Private smssetup1 As String = ""
    Private mlocacode_defa As Double = 0
    Private BSItems As New BindingSource
    Private AlowExport As Boolean
    Private AlowEmail As Boolean
    ''' <summary>
    ''' RefrPrnt fills dtTable with the report rows. The Excel export looks at its row count to
    ''' decide whether there is anything to export.
    ''' </summary>
    Private dtTable As New DataTable("RptTable")
    Dim MEditSaleRate As Integer = 0
    Dim MEditSaleDisc As Integer = 0

    ''' <summary>
    ''' InitializeComponent creates and lays out every control declared above, so it must run before
    ''' any handler touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Branch and voucher type are placed in their text boxes first, because BindSalesPersons and
    ''' the glmast lookup in InitReco both read those boxes.
    ''' </summary>
    Private Sub OEUpdtSLS_DXB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        brancode.Text = sBranCode
        vochtype.Text = sVochType
        mCurrDate = Today
        AlowAdd = sAlowAdd : AlowEdt = sAlowEdt : AlowDel = sAlowDel : AlowPrnt = sAlowPrnt
        ' The title depends on the type. SRT gives "Tax Credit Note (SRT) - " followed by the
        ' branch description, and any other type, for example CSL, gives "Tax Invoice (CSL) - "
        ' followed by the branch description.
        Me.Text = IIf(vochtype.Text = "SRT", "Tax Credit Note", "Tax Invoice") & " (" & vochtype.Text & ") - " & sBranDesc
        ' The sales person list in sperdesc is loaded for the current branch only.
        BindSalesPersons(sperdesc, brancode.Text)
        ' The grid is configured before InitReco, which refreshes and activates the form.
        SetupGridView1()
        InitReco()
    End Sub

    ''' <summary>
    ''' Column layout and behaviour come from the shared SetupSaleGrid routine, so changes to the
    ''' sale grid belong there rather than here.
    ''' </summary>
    Private Sub SetupGridView1()
        SetupSaleGrid(DataGridView1)
    End Sub

    ''' <summary>
    ''' Outside add mode, CurRec is set when vochno names a saved voucher; then the form is
    ''' refreshed and activated.
    ''' </summary>
    Private Sub InitReco()
        ' In add mode the existence check is skipped, so CurRec keeps the value the caller set,
        ' which cmdNew sets to vbEmpty.
        If AddMode = vbEmpty Then
            ' The condition is built from the form. For branch "3", type "CSL" and number "100" it
            ' reads brancode=3 and vochtype='CSL' and vochno='100', because Val turns the branch
            ' into a number and the text values pass through SqlText inside quotes.
            CurRec = IIf(check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag, "brancode=" & Val(brancode.Text) & " and vochtype='" & SqlText(vochtype.Text) & "' and vochno='" & SqlText(vochno.Text) & "'"), vbNull, vbEmpty)
        End If
        ' RefrForm fills the controls first, and then ActiForm enables or locks them according to
        ' AddMode.
        RefrForm()
        ActiForm()
    End Sub

    ''' <summary>
    ''' Clicking New only has an effect while browsing. A second click during an add just returns to
    ''' the first tab.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNew.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = vbEmpty Then
            ' Setting AddMode before calling InitReco makes it skip the glmast lookup, so the form
            ' is refreshed as a new document with CurRec empty.
            AddMode = vbNull
            CurRec = vbEmpty
            InitReco()
        End If
    End Sub

    ''' <summary>
    ''' Unlike New, Edit keeps CurRec and does not call RefrForm. The loaded voucher stays on screen
    ''' and only the control states change through ActiForm.
    ''' </summary>
    Private Sub cmdEdt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEdt.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = vbEmpty Then AddMode = vbNull
        ActiForm()
    End Sub

    ''' <summary>
    ''' Cancels the document, its lines, receipts and texts and removes its postings. It refuses
    ''' when payments exist or the date lies in a posted period.
    ''' </summary>
    Private Sub cmdDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDel.Click
        TabControl1.SelectedTab = TabPage1
        ' Cancelling is allowed only while browsing a loaded document, never during an add or an
        ' edit.
        If AddMode <> vbEmpty Then Exit Sub
        ' Any non-zero collected amount blocks cancellation. For example, "12.5" gives Val 12.5
        ' and stops here.
        If Val(tcollamnt.Text) <> 0.0 Then
            MsgBox("Payment exist, first remove Payments, Document cannot be cancelled/deleted") : Exit Sub
        End If
        ' ChckPerd returns False for a date inside a posted period, so the document's own date
        ' decides whether it can be cancelled.
        If Not ChckPerd(vochdate.Value) Then MsgBox("Cannot delete transactions in Posted Period", , "WARNING") : Exit Sub
        If MsgBox("Are You Sure, Cancel this document ?", MsgBoxStyle.YesNo, "Question") <> vbYes Then Exit Sub
        ' sCanc ends with "where brancode=@p0 and " so that each statement below can append its
        ' own key columns. The parameters are positional: @p0 is the numeric branch, @p1 the type,
        ' @p2 the number, @p3 the user and @p4 the current time as "yyyy/MM/dd HH:mm".
        Dim sCanc As String = "iscancel=1,cancuser=@p3,cancdttm=@p4 where brancode=@p0 and "
        mErrMessage = ""
        ' The tables use different key columns. oemast is matched by refdoctype and refdocno, and
        ' addocstext by doctype and docno. The ictran statement only sets iscancel and does not
        ' record the user or the time.
        For Each sQuery In {"update ictran" & sYearTag & " set iscancel=1 where brancode=@p0 and vochtype=@p1 and vochno=@p2",
                            "update glmast" & sYearTag & " set " & sCanc & "vochtype=@p1 and vochno=@p2",
                            "update oemast" & sYearTag & " set " & sCanc & "refdoctype=@p1 and refdocno=@p2",
                            "update dmmast" & sYearTag & " set " & sCanc & "vochtype=@p1 and vochno=@p2",
                            "update addocstext" & sYearTag & " set " & sCanc & "doctype=@p1 and docno=@p2"}
            ' After the first error, the remaining statements are skipped. Statements that already
            ' ran are not undone here.
            If Len(mErrMessage) = 0 Then mErrMessage = exec_sql(dsnCompType, dsnCompStr, sQuery, Val(brancode.Text), vochtype.Text, vochno.Text, sUserId, Format(Now, "yyyy/MM/dd HH:mm"))
        Next
        ' The GL link is removed only when every update returned no error text.
        If Len(mErrMessage) = 0 Then RemoveGLLink(brancode.Text, vochtype.Text, vochno.Text)
        ' Trim ensures that an error text made only of spaces still counts as success at this
        ' point. Note that it would already have stopped the loop above, because Len counts those
        ' spaces.
        If Len(Trim(mErrMessage)) > 0 Then
            txtMessage.Text = mErrMessage
            MsgBox("Cancellation Failed ...... " & Trim(mErrMessage)) : Exit Sub
        End If
        MsgBox("Document Cancelled Seccessfully!")
        ' The form returns to browse mode with the number cleared, and InitReco then rechecks
        ' glmast and refreshes the now empty form.
        vochno.Text = "" : AddMode = vbEmpty : CurRec = vbEmpty
        InitReco()
    End Sub

    Private Sub BAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BAdd1.Click
        ' Rows can be added only in add or edit mode (AddMode = vbNull). While browsing, the
        ' button does nothing.
        If AddMode >= 1 Then AddSaleRow(DataGridView1)
    End Sub

    Private Sub BDel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BDel1.Click
        ' VB's Or evaluates both sides, which is harmless here because neither side has a side
        ' effect.
        If AddMode < 1 Or DataGridView1.CurrentRow Is Nothing Then Exit Sub
        DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
        ' Totals are recomputed from the remaining rows right after the removal, so the summary
        ' boxes match the grid.
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Loads the lines of the quotation in squoteno (for SRT, the CSL invoice) into the grid.
    ''' </summary>
    Private Sub pickQuote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickQuote.Click
        If AddMode < 1 Or Len(Trim(squoteno.Text)) = 0 Then Exit Sub
        ' PopulateDataGridView reads the voucher type and number from the form's text boxes. They
        ' are therefore swapped to the source document and put back afterwards. For example, an
        ' SRT with squoteno "55" loads the lines of CSL 55.
        Dim sType As String = vochtype.Text, sNo As String = vochno.Text
        vochtype.Text = IIf(sType = "SRT", "CSL", "SQT") : vochno.Text = squoteno.Text
        PopulateDataGridView()
        ' Restoring the type and number before RefrTotal keeps the form pointing at the document
        ' being edited, not at the one copied from.
        vochtype.Text = sType : vochno.Text = sNo
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Saves the invoice's report as a .xls file, through the report window's XLS export.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' RefrPrnt(0) rebuilds dtTable, and an empty result ends the export with no window opened.
        RefrPrnt(0)
        If dtTable.Rows.Count <= 0 Then Exit Sub
        Using objHTML As New ShowHTMLRpt
            ' The HTML report is built with the same argument, 0, used to fill dtTable above.
            objHTML.WebBrowser1.DocumentText = ConvertToHtmlFileTAX(0)
            ' PerformClick runs the report window's XLS export handler without the window being
            ' shown. The Using block then disposes of the window.
            objHTML.cmdXLS.PerformClick()
        End Using
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
