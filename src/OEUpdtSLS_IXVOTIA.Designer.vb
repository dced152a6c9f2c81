Partial Class OEUpdtSLS_IXVOTIA
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OEUpdtSLS_IXVOTIA))
        Me.lblLine = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.txtMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txttcollamnt = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tqty = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tcollamnt = New System.Windows.Forms.TextBox()
        Me.netbalance = New System.Windows.Forms.TextBox()
        Me.h_cardcode = New System.Windows.Forms.Button()
        Me.cardcode = New System.Windows.Forms.TextBox()
        Me.carddesc = New System.Windows.Forms.TextBox()
        Me.GNetAmnt2 = New System.Windows.Forms.TextBox()
        Me.cardchgs = New System.Windows.Forms.TextBox()
        Me.txtcardcode = New System.Windows.Forms.Label()
        Me.h_plumbcode = New System.Windows.Forms.Button()
        Me.plumbcode = New System.Windows.Forms.TextBox()
        Me.plumbdesc = New System.Windows.Forms.TextBox()
        Me.GNetAmnt1 = New System.Windows.Forms.TextBox()
        Me.plumbchgs = New System.Windows.Forms.TextBox()
        Me.txtplumbcode = New System.Windows.Forms.Label()
        Me.h_adjcode = New System.Windows.Forms.Button()
        Me.adjcode = New System.Windows.Forms.TextBox()
        Me.adjdesc = New System.Windows.Forms.TextBox()
        Me.InvcAmnt = New System.Windows.Forms.TextBox()
        Me.adjamnt = New System.Windows.Forms.TextBox()
        Me.txtadjcode = New System.Windows.Forms.Label()
        Me.h_cartcode = New System.Windows.Forms.Button()
        Me.cartcode = New System.Windows.Forms.TextBox()
        Me.cartdesc = New System.Windows.Forms.TextBox()
        Me.GNetAmnt = New System.Windows.Forms.TextBox()
        Me.cartamnt = New System.Windows.Forms.TextBox()
        Me.txtcartcode = New System.Windows.Forms.Label()
        Me.txtpkngunit = New System.Windows.Forms.Label()
        Me.pkngunit = New System.Windows.Forms.TextBox()
        Me.txtwtpunit = New System.Windows.Forms.Label()
        Me.wtpunit = New System.Windows.Forms.TextBox()
        Me.txtpacksize = New System.Windows.Forms.Label()
        Me.packsize = New System.Windows.Forms.TextBox()
        Me.FindItems = New System.Windows.Forms.DataGridView()
        Me.stockqty = New System.Windows.Forms.TextBox()
        Me.txtstockqty = New System.Windows.Forms.Label()
        Me.locacode = New System.Windows.Forms.TextBox()
        Me.txtlocacode = New System.Windows.Forms.Label()
        Me.GridStock1 = New System.Windows.Forms.DataGridView()
        Me.itemdesc = New System.Windows.Forms.TextBox()
        Me.itemcode = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tamtbcomm2 = New System.Windows.Forms.TextBox()
        Me.tamount = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tstaxamnt = New System.Windows.Forms.TextBox()
        Me.tdiscamnt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.duedate = New System.Windows.Forms.TextBox()
        Me.txtduedate = New System.Windows.Forms.Label()
        Me.creddays = New System.Windows.Forms.TextBox()
        Me.txtcreddays = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cnicno = New System.Windows.Forms.TextBox()
        Me.ntnno = New System.Windows.Forms.TextBox()
        Me.h_reference = New System.Windows.Forms.Button()
        Me.reference = New System.Windows.Forms.TextBox()
        Me.BAdd1 = New System.Windows.Forms.Button()
        Me.BDel1 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.corrdesc = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.remarks = New System.Windows.Forms.TextBox()
        Me.txtmaskname = New System.Windows.Forms.Label()
        Me.maskname = New System.Windows.Forms.ComboBox()
        Me.linkvochno = New System.Windows.Forms.TextBox()
        Me.dcexist = New System.Windows.Forms.Label()
        Me.brancode = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.smsno = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.prtyname = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.telno = New System.Windows.Forms.TextBox()
        Me.address = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.pickQuote = New System.Windows.Forms.Button()
        Me.spercode = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tcommamnt = New System.Windows.Forms.TextBox()
        Me.txtquote = New System.Windows.Forms.Label()
        Me.h_squoteno = New System.Windows.Forms.Button()
        Me.squoteno = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.sperdesc = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.isCancel = New System.Windows.Forms.Label()
        Me.vochdate = New System.Windows.Forms.DateTimePicker()
        Me.vochtype = New System.Windows.Forms.TextBox()
        Me.vochno = New System.Windows.Forms.TextBox()
        Me.h_corrcode = New System.Windows.Forms.Button()
        Me.corrcode = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ndocamnt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.docamnt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.commamnt2 = New System.Windows.Forms.TextBox()
        Me.commdesc2 = New System.Windows.Forms.TextBox()
        Me.h_commcode2 = New System.Windows.Forms.Button()
        Me.commcode2 = New System.Windows.Forms.TextBox()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.cmdSwBranch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdNew = New System.Windows.Forms.ToolStripButton()
        Me.cmdEdt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSav = New System.Windows.Forms.ToolStripButton()
        Me.cmdRev = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPrev = New System.Windows.Forms.ToolStripButton()
        Me.cmdNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPrnt = New System.Windows.Forms.ToolStripButton()
        Me.cmdPrntPict = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSMS = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdColl = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExt = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.FindItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridStock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.Color.Navy
        Me.lblLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLine.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(1324, 4)
        Me.lblLine.TabIndex = 1
        Me.lblLine.Text = "Label1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 725)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 19, 0)
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(1324, 25)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'txtMessage
        '
        Me.txtMessage.ForeColor = System.Drawing.Color.Red
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(67, 20)
        Me.txtMessage.Text = "Message"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Controls.Add(Me.ToolStrip)
        Me.Panel2.Controls.Add(Me.MenuStrip)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 4)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1324, 721)
        Me.Panel2.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 71)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1324, 650)
        Me.TabControl1.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(1316, 621)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Transaction"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(4, 182)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1308, 195)
        Me.TabControl2.TabIndex = 151
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(1300, 166)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Items"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(4, 4)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1292, 158)
        Me.DataGridView1.TabIndex = 278
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Lavender
        Me.Panel1.Controls.Add(Me.txttcollamnt)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.tqty)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.tcollamnt)
        Me.Panel1.Controls.Add(Me.netbalance)
        Me.Panel1.Controls.Add(Me.h_cardcode)
        Me.Panel1.Controls.Add(Me.cardcode)
        Me.Panel1.Controls.Add(Me.carddesc)
        Me.Panel1.Controls.Add(Me.GNetAmnt2)
        Me.Panel1.Controls.Add(Me.cardchgs)
        Me.Panel1.Controls.Add(Me.txtcardcode)
        Me.Panel1.Controls.Add(Me.h_plumbcode)
        Me.Panel1.Controls.Add(Me.plumbcode)
        Me.Panel1.Controls.Add(Me.plumbdesc)
        Me.Panel1.Controls.Add(Me.GNetAmnt1)
        Me.Panel1.Controls.Add(Me.plumbchgs)
        Me.Panel1.Controls.Add(Me.txtplumbcode)
        Me.Panel1.Controls.Add(Me.h_adjcode)
        Me.Panel1.Controls.Add(Me.adjcode)
        Me.Panel1.Controls.Add(Me.adjdesc)
        Me.Panel1.Controls.Add(Me.InvcAmnt)
        Me.Panel1.Controls.Add(Me.adjamnt)
        Me.Panel1.Controls.Add(Me.txtadjcode)
        Me.Panel1.Controls.Add(Me.h_cartcode)
        Me.Panel1.Controls.Add(Me.cartcode)
        Me.Panel1.Controls.Add(Me.cartdesc)
        Me.Panel1.Controls.Add(Me.GNetAmnt)
        Me.Panel1.Controls.Add(Me.cartamnt)
        Me.Panel1.Controls.Add(Me.txtcartcode)
        Me.Panel1.Controls.Add(Me.txtpkngunit)
        Me.Panel1.Controls.Add(Me.pkngunit)
        Me.Panel1.Controls.Add(Me.txtwtpunit)
        Me.Panel1.Controls.Add(Me.wtpunit)
        Me.Panel1.Controls.Add(Me.txtpacksize)
        Me.Panel1.Controls.Add(Me.packsize)
        Me.Panel1.Controls.Add(Me.FindItems)
        Me.Panel1.Controls.Add(Me.stockqty)
        Me.Panel1.Controls.Add(Me.txtstockqty)
        Me.Panel1.Controls.Add(Me.locacode)
        Me.Panel1.Controls.Add(Me.txtlocacode)
        Me.Panel1.Controls.Add(Me.GridStock1)
        Me.Panel1.Controls.Add(Me.itemdesc)
        Me.Panel1.Controls.Add(Me.itemcode)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.tamtbcomm2)
        Me.Panel1.Controls.Add(Me.tamount)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.tstaxamnt)
        Me.Panel1.Controls.Add(Me.tdiscamnt)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(4, 377)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1308, 240)
        Me.Panel1.TabIndex = 150
        '
        'txttcollamnt
        '
        Me.txttcollamnt.AutoSize = True
        Me.txttcollamnt.BackColor = System.Drawing.Color.Transparent
        Me.txttcollamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttcollamnt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txttcollamnt.Location = New System.Drawing.Point(1021, 182)
        Me.txttcollamnt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txttcollamnt.Name = "txttcollamnt"
        Me.txttcollamnt.Size = New System.Drawing.Size(144, 17)
        Me.txttcollamnt.TabIndex = 594
        Me.txttcollamnt.Text = "Customer Receipts"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(1029, 218)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 17)
        Me.Label1.TabIndex = 593
        Me.Label1.Text = "Customer Balance"
        '
        'tqty
        '
        Me.tqty.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tqty.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tqty.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tqty.Enabled = False
        Me.tqty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tqty.ForeColor = System.Drawing.Color.Black
        Me.tqty.Location = New System.Drawing.Point(631, 26)
        Me.tqty.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tqty.MaxLength = 50
        Me.tqty.Name = "tqty"
        Me.tqty.ReadOnly = True
        Me.tqty.Size = New System.Drawing.Size(109, 26)
        Me.tqty.TabIndex = 569
        Me.tqty.TabStop = False
        Me.tqty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(629, 8)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 17)
        Me.Label3.TabIndex = 568
        Me.Label3.Text = "Total Quantity"
        '
        'tcollamnt
        '
        Me.tcollamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tcollamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tcollamnt.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tcollamnt.Enabled = False
        Me.tcollamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcollamnt.ForeColor = System.Drawing.Color.Black
        Me.tcollamnt.Location = New System.Drawing.Point(1183, 179)
        Me.tcollamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tcollamnt.MaxLength = 50
        Me.tcollamnt.Name = "tcollamnt"
        Me.tcollamnt.ReadOnly = True
        Me.tcollamnt.Size = New System.Drawing.Size(115, 26)
        Me.tcollamnt.TabIndex = 64
        Me.tcollamnt.TabStop = False
        Me.tcollamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'netbalance
        '
        Me.netbalance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.netbalance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.netbalance.BackColor = System.Drawing.Color.Beige
        Me.netbalance.Enabled = False
        Me.netbalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.netbalance.ForeColor = System.Drawing.Color.Black
        Me.netbalance.Location = New System.Drawing.Point(1183, 211)
        Me.netbalance.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.netbalance.MaxLength = 15
        Me.netbalance.Name = "netbalance"
        Me.netbalance.ReadOnly = True
        Me.netbalance.Size = New System.Drawing.Size(118, 26)
        Me.netbalance.TabIndex = 65
        Me.netbalance.TabStop = False
        Me.netbalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'h_cardcode
        '
        Me.h_cardcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_cardcode.Location = New System.Drawing.Point(896, 118)
        Me.h_cardcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_cardcode.Name = "h_cardcode"
        Me.h_cardcode.Size = New System.Drawing.Size(28, 28)
        Me.h_cardcode.TabIndex = 42
        Me.h_cardcode.TabStop = False
        Me.h_cardcode.Text = ">"
        Me.h_cardcode.UseVisualStyleBackColor = False
        '
        'cardcode
        '
        Me.cardcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cardcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cardcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cardcode.Location = New System.Drawing.Point(789, 118)
        Me.cardcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cardcode.MaxLength = 15
        Me.cardcode.Name = "cardcode"
        Me.cardcode.Size = New System.Drawing.Size(107, 26)
        Me.cardcode.TabIndex = 41
        '
        'carddesc
        '
        Me.carddesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.carddesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.carddesc.BackColor = System.Drawing.Color.Lavender
        Me.carddesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.carddesc.ForeColor = System.Drawing.Color.Black
        Me.carddesc.Location = New System.Drawing.Point(933, 118)
        Me.carddesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.carddesc.MaxLength = 0
        Me.carddesc.Multiline = True
        Me.carddesc.Name = "carddesc"
        Me.carddesc.Size = New System.Drawing.Size(134, 24)
        Me.carddesc.TabIndex = 43
        Me.carddesc.TabStop = False
        '
        'GNetAmnt2
        '
        Me.GNetAmnt2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.GNetAmnt2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.GNetAmnt2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.GNetAmnt2.Enabled = False
        Me.GNetAmnt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNetAmnt2.ForeColor = System.Drawing.Color.Black
        Me.GNetAmnt2.Location = New System.Drawing.Point(1187, 118)
        Me.GNetAmnt2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GNetAmnt2.MaxLength = 50
        Me.GNetAmnt2.Name = "GNetAmnt2"
        Me.GNetAmnt2.ReadOnly = True
        Me.GNetAmnt2.Size = New System.Drawing.Size(109, 26)
        Me.GNetAmnt2.TabIndex = 45
        Me.GNetAmnt2.TabStop = False
        Me.GNetAmnt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cardchgs
        '
        Me.cardchgs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cardchgs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cardchgs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cardchgs.Location = New System.Drawing.Point(1072, 118)
        Me.cardchgs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cardchgs.MaxLength = 15
        Me.cardchgs.Name = "cardchgs"
        Me.cardchgs.Size = New System.Drawing.Size(109, 26)
        Me.cardchgs.TabIndex = 44
        Me.cardchgs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtcardcode
        '
        Me.txtcardcode.AutoSize = True
        Me.txtcardcode.BackColor = System.Drawing.Color.Transparent
        Me.txtcardcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcardcode.Location = New System.Drawing.Point(708, 124)
        Me.txtcardcode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtcardcode.Name = "txtcardcode"
        Me.txtcardcode.Size = New System.Drawing.Size(74, 17)
        Me.txtcardcode.TabIndex = 536
        Me.txtcardcode.Text = "Card Chgs"
        '
        'h_plumbcode
        '
        Me.h_plumbcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_plumbcode.Location = New System.Drawing.Point(896, 88)
        Me.h_plumbcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_plumbcode.Name = "h_plumbcode"
        Me.h_plumbcode.Size = New System.Drawing.Size(28, 28)
        Me.h_plumbcode.TabIndex = 37
        Me.h_plumbcode.TabStop = False
        Me.h_plumbcode.Text = ">"
        Me.h_plumbcode.UseVisualStyleBackColor = False
        '
        'plumbcode
        '
        Me.plumbcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.plumbcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.plumbcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plumbcode.Location = New System.Drawing.Point(789, 88)
        Me.plumbcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.plumbcode.MaxLength = 15
        Me.plumbcode.Name = "plumbcode"
        Me.plumbcode.Size = New System.Drawing.Size(107, 26)
        Me.plumbcode.TabIndex = 36
        '
        'plumbdesc
        '
        Me.plumbdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.plumbdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.plumbdesc.BackColor = System.Drawing.Color.Lavender
        Me.plumbdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plumbdesc.ForeColor = System.Drawing.Color.Black
        Me.plumbdesc.Location = New System.Drawing.Point(933, 90)
        Me.plumbdesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.plumbdesc.MaxLength = 0
        Me.plumbdesc.Multiline = True
        Me.plumbdesc.Name = "plumbdesc"
        Me.plumbdesc.Size = New System.Drawing.Size(134, 24)
        Me.plumbdesc.TabIndex = 38
        Me.plumbdesc.TabStop = False
        '
        'GNetAmnt1
        '
        Me.GNetAmnt1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.GNetAmnt1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.GNetAmnt1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.GNetAmnt1.Enabled = False
        Me.GNetAmnt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNetAmnt1.ForeColor = System.Drawing.Color.Black
        Me.GNetAmnt1.Location = New System.Drawing.Point(1187, 88)
        Me.GNetAmnt1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GNetAmnt1.MaxLength = 50
        Me.GNetAmnt1.Name = "GNetAmnt1"
        Me.GNetAmnt1.ReadOnly = True
        Me.GNetAmnt1.Size = New System.Drawing.Size(109, 26)
        Me.GNetAmnt1.TabIndex = 40
        Me.GNetAmnt1.TabStop = False
        Me.GNetAmnt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'plumbchgs
        '
        Me.plumbchgs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.plumbchgs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.plumbchgs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plumbchgs.Location = New System.Drawing.Point(1072, 88)
        Me.plumbchgs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.plumbchgs.MaxLength = 15
        Me.plumbchgs.Name = "plumbchgs"
        Me.plumbchgs.Size = New System.Drawing.Size(109, 26)
        Me.plumbchgs.TabIndex = 39
        Me.plumbchgs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtplumbcode
        '
        Me.txtplumbcode.AutoSize = True
        Me.txtplumbcode.BackColor = System.Drawing.Color.Transparent
        Me.txtplumbcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplumbcode.Location = New System.Drawing.Point(702, 94)
        Me.txtplumbcode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtplumbcode.Name = "txtplumbcode"
        Me.txtplumbcode.Size = New System.Drawing.Size(79, 17)
        Me.txtplumbcode.TabIndex = 530
        Me.txtplumbcode.Text = "Plumbering"
        '
        'h_adjcode
        '
        Me.h_adjcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_adjcode.Location = New System.Drawing.Point(896, 147)
        Me.h_adjcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_adjcode.Name = "h_adjcode"
        Me.h_adjcode.Size = New System.Drawing.Size(28, 28)
        Me.h_adjcode.TabIndex = 47
        Me.h_adjcode.TabStop = False
        Me.h_adjcode.Text = ">"
        Me.h_adjcode.UseVisualStyleBackColor = False
        '
        'adjcode
        '
        Me.adjcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.adjcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.adjcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.adjcode.Location = New System.Drawing.Point(789, 147)
        Me.adjcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.adjcode.MaxLength = 15
        Me.adjcode.Name = "adjcode"
        Me.adjcode.Size = New System.Drawing.Size(107, 26)
        Me.adjcode.TabIndex = 46
        '
        'adjdesc
        '
        Me.adjdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.adjdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.adjdesc.BackColor = System.Drawing.Color.Lavender
        Me.adjdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.adjdesc.ForeColor = System.Drawing.Color.Black
        Me.adjdesc.Location = New System.Drawing.Point(933, 148)
        Me.adjdesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.adjdesc.MaxLength = 0
        Me.adjdesc.Multiline = True
        Me.adjdesc.Name = "adjdesc"
        Me.adjdesc.Size = New System.Drawing.Size(134, 24)
        Me.adjdesc.TabIndex = 48
        Me.adjdesc.TabStop = False
        '
        'InvcAmnt
        '
        Me.InvcAmnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.InvcAmnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.InvcAmnt.BackColor = System.Drawing.Color.MistyRose
        Me.InvcAmnt.Enabled = False
        Me.InvcAmnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvcAmnt.ForeColor = System.Drawing.Color.Black
        Me.InvcAmnt.Location = New System.Drawing.Point(1187, 147)
        Me.InvcAmnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.InvcAmnt.MaxLength = 50
        Me.InvcAmnt.Name = "InvcAmnt"
        Me.InvcAmnt.ReadOnly = True
        Me.InvcAmnt.Size = New System.Drawing.Size(109, 26)
        Me.InvcAmnt.TabIndex = 50
        Me.InvcAmnt.TabStop = False
        Me.InvcAmnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'adjamnt
        '
        Me.adjamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.adjamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.adjamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.adjamnt.Location = New System.Drawing.Point(1072, 147)
        Me.adjamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.adjamnt.MaxLength = 15
        Me.adjamnt.Name = "adjamnt"
        Me.adjamnt.Size = New System.Drawing.Size(109, 26)
        Me.adjamnt.TabIndex = 49
        Me.adjamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtadjcode
        '
        Me.txtadjcode.AutoSize = True
        Me.txtadjcode.BackColor = System.Drawing.Color.Transparent
        Me.txtadjcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtadjcode.Location = New System.Drawing.Point(692, 154)
        Me.txtadjcode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtadjcode.Name = "txtadjcode"
        Me.txtadjcode.Size = New System.Drawing.Size(90, 17)
        Me.txtadjcode.TabIndex = 525
        Me.txtadjcode.Text = "+/- Rounding"
        '
        'h_cartcode
        '
        Me.h_cartcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_cartcode.Location = New System.Drawing.Point(896, 58)
        Me.h_cartcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_cartcode.Name = "h_cartcode"
        Me.h_cartcode.Size = New System.Drawing.Size(28, 28)
        Me.h_cartcode.TabIndex = 32
        Me.h_cartcode.TabStop = False
        Me.h_cartcode.Text = ">"
        Me.h_cartcode.UseVisualStyleBackColor = False
        '
        'cartcode
        '
        Me.cartcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cartcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cartcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cartcode.Location = New System.Drawing.Point(789, 58)
        Me.cartcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cartcode.MaxLength = 15
        Me.cartcode.Name = "cartcode"
        Me.cartcode.Size = New System.Drawing.Size(107, 26)
        Me.cartcode.TabIndex = 31
        '
        'cartdesc
        '
        Me.cartdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cartdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cartdesc.BackColor = System.Drawing.Color.Lavender
        Me.cartdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cartdesc.ForeColor = System.Drawing.Color.Black
        Me.cartdesc.Location = New System.Drawing.Point(933, 60)
        Me.cartdesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cartdesc.MaxLength = 0
        Me.cartdesc.Multiline = True
        Me.cartdesc.Name = "cartdesc"
        Me.cartdesc.Size = New System.Drawing.Size(134, 24)
        Me.cartdesc.TabIndex = 33
        Me.cartdesc.TabStop = False
        '
        'GNetAmnt
        '
        Me.GNetAmnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.GNetAmnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.GNetAmnt.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.GNetAmnt.Enabled = False
        Me.GNetAmnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNetAmnt.ForeColor = System.Drawing.Color.Black
        Me.GNetAmnt.Location = New System.Drawing.Point(1187, 58)
        Me.GNetAmnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GNetAmnt.MaxLength = 50
        Me.GNetAmnt.Name = "GNetAmnt"
        Me.GNetAmnt.ReadOnly = True
        Me.GNetAmnt.Size = New System.Drawing.Size(109, 26)
        Me.GNetAmnt.TabIndex = 35
        Me.GNetAmnt.TabStop = False
        Me.GNetAmnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cartamnt
        '
        Me.cartamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cartamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cartamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cartamnt.Location = New System.Drawing.Point(1072, 58)
        Me.cartamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cartamnt.MaxLength = 15
        Me.cartamnt.Name = "cartamnt"
        Me.cartamnt.Size = New System.Drawing.Size(109, 26)
        Me.cartamnt.TabIndex = 34
        Me.cartamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtcartcode
        '
        Me.txtcartcode.AutoSize = True
        Me.txtcartcode.BackColor = System.Drawing.Color.Transparent
        Me.txtcartcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcartcode.Location = New System.Drawing.Point(724, 65)
        Me.txtcartcode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtcartcode.Name = "txtcartcode"
        Me.txtcartcode.Size = New System.Drawing.Size(58, 17)
        Me.txtcartcode.TabIndex = 522
        Me.txtcartcode.Text = "Cartage"
        '
        'txtpkngunit
        '
        Me.txtpkngunit.AutoSize = True
        Me.txtpkngunit.Location = New System.Drawing.Point(18, 175)
        Me.txtpkngunit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtpkngunit.Name = "txtpkngunit"
        Me.txtpkngunit.Size = New System.Drawing.Size(41, 17)
        Me.txtpkngunit.TabIndex = 482
        Me.txtpkngunit.Text = "Unit :"
        Me.txtpkngunit.Visible = False
        '
        'pkngunit
        '
        Me.pkngunit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.pkngunit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.pkngunit.BackColor = System.Drawing.Color.Lavender
        Me.pkngunit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pkngunit.ForeColor = System.Drawing.Color.Black
        Me.pkngunit.Location = New System.Drawing.Point(70, 170)
        Me.pkngunit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pkngunit.MaxLength = 0
        Me.pkngunit.Multiline = True
        Me.pkngunit.Name = "pkngunit"
        Me.pkngunit.ReadOnly = True
        Me.pkngunit.Size = New System.Drawing.Size(75, 24)
        Me.pkngunit.TabIndex = 481
        Me.pkngunit.TabStop = False
        '
        'txtwtpunit
        '
        Me.txtwtpunit.AutoSize = True
        Me.txtwtpunit.Location = New System.Drawing.Point(167, 148)
        Me.txtwtpunit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtwtpunit.Name = "txtwtpunit"
        Me.txtwtpunit.Size = New System.Drawing.Size(79, 17)
        Me.txtwtpunit.TabIndex = 480
        Me.txtwtpunit.Text = "Meter / Box"
        Me.txtwtpunit.Visible = False
        '
        'wtpunit
        '
        Me.wtpunit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.wtpunit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.wtpunit.BackColor = System.Drawing.Color.Lavender
        Me.wtpunit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wtpunit.Location = New System.Drawing.Point(260, 143)
        Me.wtpunit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.wtpunit.MaxLength = 15
        Me.wtpunit.Name = "wtpunit"
        Me.wtpunit.ReadOnly = True
        Me.wtpunit.Size = New System.Drawing.Size(50, 26)
        Me.wtpunit.TabIndex = 478
        Me.wtpunit.TabStop = False
        Me.wtpunit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.wtpunit.Visible = False
        '
        'txtpacksize
        '
        Me.txtpacksize.AutoSize = True
        Me.txtpacksize.Location = New System.Drawing.Point(140, 121)
        Me.txtpacksize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtpacksize.Name = "txtpacksize"
        Me.txtpacksize.Size = New System.Drawing.Size(105, 17)
        Me.txtpacksize.TabIndex = 479
        Me.txtpacksize.Text = "Pieces / Packet"
        Me.txtpacksize.Visible = False
        '
        'packsize
        '
        Me.packsize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.packsize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.packsize.BackColor = System.Drawing.Color.Lavender
        Me.packsize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.packsize.Location = New System.Drawing.Point(260, 116)
        Me.packsize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.packsize.MaxLength = 15
        Me.packsize.Name = "packsize"
        Me.packsize.ReadOnly = True
        Me.packsize.Size = New System.Drawing.Size(50, 26)
        Me.packsize.TabIndex = 477
        Me.packsize.TabStop = False
        Me.packsize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.packsize.Visible = False
        '
        'FindItems
        '
        Me.FindItems.BackgroundColor = System.Drawing.Color.Lavender
        Me.FindItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FindItems.Location = New System.Drawing.Point(260, 172)
        Me.FindItems.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.FindItems.Name = "FindItems"
        Me.FindItems.ReadOnly = True
        Me.FindItems.Size = New System.Drawing.Size(44, 21)
        Me.FindItems.TabIndex = 476
        Me.FindItems.Visible = False
        '
        'stockqty
        '
        Me.stockqty.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.stockqty.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.stockqty.BackColor = System.Drawing.Color.Lavender
        Me.stockqty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stockqty.ForeColor = System.Drawing.Color.Black
        Me.stockqty.Location = New System.Drawing.Point(70, 143)
        Me.stockqty.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.stockqty.MaxLength = 0
        Me.stockqty.Multiline = True
        Me.stockqty.Name = "stockqty"
        Me.stockqty.Size = New System.Drawing.Size(81, 24)
        Me.stockqty.TabIndex = 475
        Me.stockqty.TabStop = False
        Me.stockqty.Visible = False
        '
        'txtstockqty
        '
        Me.txtstockqty.AutoSize = True
        Me.txtstockqty.Location = New System.Drawing.Point(22, 148)
        Me.txtstockqty.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtstockqty.Name = "txtstockqty"
        Me.txtstockqty.Size = New System.Drawing.Size(43, 17)
        Me.txtstockqty.TabIndex = 474
        Me.txtstockqty.Text = "Stock"
        Me.txtstockqty.Visible = False
        '
        'locacode
        '
        Me.locacode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.locacode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.locacode.BackColor = System.Drawing.Color.Lavender
        Me.locacode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.locacode.ForeColor = System.Drawing.Color.Black
        Me.locacode.Location = New System.Drawing.Point(70, 116)
        Me.locacode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.locacode.MaxLength = 0
        Me.locacode.Multiline = True
        Me.locacode.Name = "locacode"
        Me.locacode.Size = New System.Drawing.Size(60, 24)
        Me.locacode.TabIndex = 473
        Me.locacode.TabStop = False
        Me.locacode.Visible = False
        '
        'txtlocacode
        '
        Me.txtlocacode.AutoSize = True
        Me.txtlocacode.Location = New System.Drawing.Point(18, 121)
        Me.txtlocacode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtlocacode.Name = "txtlocacode"
        Me.txtlocacode.Size = New System.Drawing.Size(42, 17)
        Me.txtlocacode.TabIndex = 472
        Me.txtlocacode.Text = "Store"
        Me.txtlocacode.Visible = False
        '
        'GridStock1
        '
        Me.GridStock1.BackgroundColor = System.Drawing.Color.Lavender
        Me.GridStock1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridStock1.Location = New System.Drawing.Point(11, 31)
        Me.GridStock1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GridStock1.Name = "GridStock1"
        Me.GridStock1.ReadOnly = True
        Me.GridStock1.Size = New System.Drawing.Size(311, 77)
        Me.GridStock1.TabIndex = 471
        Me.GridStock1.Visible = False
        '
        'itemdesc
        '
        Me.itemdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.itemdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.itemdesc.BackColor = System.Drawing.Color.Lavender
        Me.itemdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itemdesc.ForeColor = System.Drawing.Color.Black
        Me.itemdesc.Location = New System.Drawing.Point(149, 5)
        Me.itemdesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.itemdesc.MaxLength = 0
        Me.itemdesc.Multiline = True
        Me.itemdesc.Name = "itemdesc"
        Me.itemdesc.Size = New System.Drawing.Size(319, 24)
        Me.itemdesc.TabIndex = 470
        Me.itemdesc.TabStop = False
        Me.itemdesc.Visible = False
        '
        'itemcode
        '
        Me.itemcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.itemcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.itemcode.BackColor = System.Drawing.Color.Lavender
        Me.itemcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itemcode.ForeColor = System.Drawing.Color.Black
        Me.itemcode.Location = New System.Drawing.Point(11, 4)
        Me.itemcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.itemcode.MaxLength = 0
        Me.itemcode.Multiline = True
        Me.itemcode.Name = "itemcode"
        Me.itemcode.Size = New System.Drawing.Size(127, 24)
        Me.itemcode.TabIndex = 469
        Me.itemcode.TabStop = False
        Me.itemcode.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(1170, 8)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 17)
        Me.Label10.TabIndex = 468
        Me.Label10.Text = "Gross Amount"
        '
        'tamtbcomm2
        '
        Me.tamtbcomm2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tamtbcomm2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tamtbcomm2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tamtbcomm2.Enabled = False
        Me.tamtbcomm2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tamtbcomm2.ForeColor = System.Drawing.Color.Black
        Me.tamtbcomm2.Location = New System.Drawing.Point(1161, 26)
        Me.tamtbcomm2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tamtbcomm2.MaxLength = 50
        Me.tamtbcomm2.Name = "tamtbcomm2"
        Me.tamtbcomm2.ReadOnly = True
        Me.tamtbcomm2.Size = New System.Drawing.Size(136, 26)
        Me.tamtbcomm2.TabIndex = 467
        Me.tamtbcomm2.TabStop = False
        Me.tamtbcomm2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tamount
        '
        Me.tamount.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tamount.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tamount.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tamount.Enabled = False
        Me.tamount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tamount.ForeColor = System.Drawing.Color.Black
        Me.tamount.Location = New System.Drawing.Point(763, 26)
        Me.tamount.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tamount.MaxLength = 50
        Me.tamount.Name = "tamount"
        Me.tamount.ReadOnly = True
        Me.tamount.Size = New System.Drawing.Size(109, 26)
        Me.tamount.TabIndex = 462
        Me.tamount.TabStop = False
        Me.tamount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(1020, 8)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(117, 17)
        Me.Label13.TabIndex = 461
        Me.Label13.Text = "Add: Sales Tax"
        '
        'tstaxamnt
        '
        Me.tstaxamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tstaxamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tstaxamnt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tstaxamnt.Enabled = False
        Me.tstaxamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tstaxamnt.ForeColor = System.Drawing.Color.Black
        Me.tstaxamnt.Location = New System.Drawing.Point(1032, 26)
        Me.tstaxamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tstaxamnt.MaxLength = 50
        Me.tstaxamnt.Name = "tstaxamnt"
        Me.tstaxamnt.ReadOnly = True
        Me.tstaxamnt.Size = New System.Drawing.Size(109, 26)
        Me.tstaxamnt.TabIndex = 458
        Me.tstaxamnt.TabStop = False
        Me.tstaxamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tdiscamnt
        '
        Me.tdiscamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tdiscamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tdiscamnt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tdiscamnt.Enabled = False
        Me.tdiscamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tdiscamnt.ForeColor = System.Drawing.Color.Black
        Me.tdiscamnt.Location = New System.Drawing.Point(901, 26)
        Me.tdiscamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tdiscamnt.MaxLength = 50
        Me.tdiscamnt.Name = "tdiscamnt"
        Me.tdiscamnt.ReadOnly = True
        Me.tdiscamnt.Size = New System.Drawing.Size(109, 26)
        Me.tdiscamnt.TabIndex = 457
        Me.tdiscamnt.TabStop = False
        Me.tdiscamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(757, 8)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 17)
        Me.Label7.TabIndex = 460
        Me.Label7.Text = "Gross Amount"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(885, 8)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 17)
        Me.Label2.TabIndex = 459
        Me.Label2.Text = "Less : Discount"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Lavender
        Me.Panel3.Controls.Add(Me.duedate)
        Me.Panel3.Controls.Add(Me.txtduedate)
        Me.Panel3.Controls.Add(Me.creddays)
        Me.Panel3.Controls.Add(Me.txtcreddays)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.cnicno)
        Me.Panel3.Controls.Add(Me.ntnno)
        Me.Panel3.Controls.Add(Me.h_reference)
        Me.Panel3.Controls.Add(Me.reference)
        Me.Panel3.Controls.Add(Me.BAdd1)
        Me.Panel3.Controls.Add(Me.BDel1)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.corrdesc)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.remarks)
        Me.Panel3.Controls.Add(Me.txtmaskname)
        Me.Panel3.Controls.Add(Me.maskname)
        Me.Panel3.Controls.Add(Me.linkvochno)
        Me.Panel3.Controls.Add(Me.dcexist)
        Me.Panel3.Controls.Add(Me.brancode)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.smsno)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.prtyname)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.telno)
        Me.Panel3.Controls.Add(Me.address)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Controls.Add(Me.pickQuote)
        Me.Panel3.Controls.Add(Me.spercode)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.tcommamnt)
        Me.Panel3.Controls.Add(Me.txtquote)
        Me.Panel3.Controls.Add(Me.h_squoteno)
        Me.Panel3.Controls.Add(Me.squoteno)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.sperdesc)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.isCancel)
        Me.Panel3.Controls.Add(Me.vochdate)
        Me.Panel3.Controls.Add(Me.vochtype)
        Me.Panel3.Controls.Add(Me.vochno)
        Me.Panel3.Controls.Add(Me.h_corrcode)
        Me.Panel3.Controls.Add(Me.corrcode)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(4, 4)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1308, 178)
        Me.Panel3.TabIndex = 3
        '
        'duedate
        '
        Me.duedate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.duedate.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.duedate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.duedate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.duedate.ForeColor = System.Drawing.Color.Black
        Me.duedate.Location = New System.Drawing.Point(604, 86)
        Me.duedate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.duedate.MaxLength = 20
        Me.duedate.Name = "duedate"
        Me.duedate.ReadOnly = True
        Me.duedate.Size = New System.Drawing.Size(135, 26)
        Me.duedate.TabIndex = 414
        Me.duedate.TabStop = False
        Me.duedate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtduedate
        '
        Me.txtduedate.AutoSize = True
        Me.txtduedate.Location = New System.Drawing.Point(527, 90)
        Me.txtduedate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtduedate.Name = "txtduedate"
        Me.txtduedate.Size = New System.Drawing.Size(68, 17)
        Me.txtduedate.TabIndex = 413
        Me.txtduedate.Text = "Due Date"
        '
        'creddays
        '
        Me.creddays.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.creddays.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.creddays.BackColor = System.Drawing.Color.White
        Me.creddays.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.creddays.ForeColor = System.Drawing.Color.Black
        Me.creddays.Location = New System.Drawing.Point(604, 56)
        Me.creddays.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.creddays.MaxLength = 20
        Me.creddays.Name = "creddays"
        Me.creddays.Size = New System.Drawing.Size(54, 26)
        Me.creddays.TabIndex = 411
        Me.creddays.TabStop = False
        Me.creddays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtcreddays
        '
        Me.txtcreddays.AutoSize = True
        Me.txtcreddays.Location = New System.Drawing.Point(516, 60)
        Me.txtcreddays.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtcreddays.Name = "txtcreddays"
        Me.txtcreddays.Size = New System.Drawing.Size(81, 17)
        Me.txtcreddays.TabIndex = 410
        Me.txtcreddays.Text = "Credit Days"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(523, 151)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 17)
        Me.Label14.TabIndex = 409
        Me.Label14.Text = "NTN No."
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(477, 122)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 17)
        Me.Label15.TabIndex = 408
        Me.Label15.Text = "CNIC No."
        '
        'cnicno
        '
        Me.cnicno.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cnicno.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cnicno.BackColor = System.Drawing.Color.White
        Me.cnicno.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cnicno.ForeColor = System.Drawing.Color.Black
        Me.cnicno.Location = New System.Drawing.Point(548, 117)
        Me.cnicno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cnicno.MaxLength = 50
        Me.cnicno.Name = "cnicno"
        Me.cnicno.ReadOnly = True
        Me.cnicno.Size = New System.Drawing.Size(232, 25)
        Me.cnicno.TabIndex = 18
        '
        'ntnno
        '
        Me.ntnno.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ntnno.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.ntnno.BackColor = System.Drawing.Color.White
        Me.ntnno.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ntnno.ForeColor = System.Drawing.Color.Black
        Me.ntnno.Location = New System.Drawing.Point(588, 146)
        Me.ntnno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ntnno.MaxLength = 200
        Me.ntnno.Multiline = True
        Me.ntnno.Name = "ntnno"
        Me.ntnno.ReadOnly = True
        Me.ntnno.Size = New System.Drawing.Size(192, 25)
        Me.ntnno.TabIndex = 19
        '
        'h_reference
        '
        Me.h_reference.BackColor = System.Drawing.Color.DarkGray
        Me.h_reference.Location = New System.Drawing.Point(1086, 97)
        Me.h_reference.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_reference.Name = "h_reference"
        Me.h_reference.Size = New System.Drawing.Size(28, 30)
        Me.h_reference.TabIndex = 17
        Me.h_reference.TabStop = False
        Me.h_reference.Text = ">"
        Me.h_reference.UseVisualStyleBackColor = False
        '
        'reference
        '
        Me.reference.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.reference.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.reference.BackColor = System.Drawing.Color.Lavender
        Me.reference.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.reference.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reference.Location = New System.Drawing.Point(864, 100)
        Me.reference.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.reference.MaxLength = 15
        Me.reference.Name = "reference"
        Me.reference.ReadOnly = True
        Me.reference.Size = New System.Drawing.Size(224, 26)
        Me.reference.TabIndex = 20
        Me.reference.TabStop = False
        '
        'BAdd1
        '
        Me.BAdd1.BackColor = System.Drawing.Color.Gold
        Me.BAdd1.Location = New System.Drawing.Point(7, 146)
        Me.BAdd1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BAdd1.Name = "BAdd1"
        Me.BAdd1.Size = New System.Drawing.Size(84, 28)
        Me.BAdd1.TabIndex = 22
        Me.BAdd1.TabStop = False
        Me.BAdd1.Text = "&Add-Row"
        Me.BAdd1.UseVisualStyleBackColor = False
        '
        'BDel1
        '
        Me.BDel1.BackColor = System.Drawing.Color.Gold
        Me.BDel1.Location = New System.Drawing.Point(94, 146)
        Me.BDel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BDel1.Name = "BDel1"
        Me.BDel1.Size = New System.Drawing.Size(84, 28)
        Me.BDel1.TabIndex = 23
        Me.BDel1.TabStop = False
        Me.BDel1.Text = "De&l-Row"
        Me.BDel1.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(787, 106)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 17)
        Me.Label17.TabIndex = 395
        Me.Label17.Text = "Reference"
        '
        'corrdesc
        '
        Me.corrdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.corrdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.corrdesc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.corrdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.corrdesc.Location = New System.Drawing.Point(235, 34)
        Me.corrdesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.corrdesc.MaxLength = 50
        Me.corrdesc.Multiline = True
        Me.corrdesc.Name = "corrdesc"
        Me.corrdesc.ReadOnly = True
        Me.corrdesc.Size = New System.Drawing.Size(274, 24)
        Me.corrdesc.TabIndex = 9
        Me.corrdesc.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(789, 142)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 17)
        Me.Label22.TabIndex = 389
        Me.Label22.Text = "Remarks"
        '
        'remarks
        '
        Me.remarks.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.remarks.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.remarks.BackColor = System.Drawing.Color.White
        Me.remarks.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.remarks.ForeColor = System.Drawing.Color.Black
        Me.remarks.Location = New System.Drawing.Point(864, 130)
        Me.remarks.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.remarks.MaxLength = 200
        Me.remarks.Multiline = True
        Me.remarks.Name = "remarks"
        Me.remarks.Size = New System.Drawing.Size(256, 41)
        Me.remarks.TabIndex = 21
        '
        'txtmaskname
        '
        Me.txtmaskname.AutoSize = True
        Me.txtmaskname.Location = New System.Drawing.Point(1101, 74)
        Me.txtmaskname.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtmaskname.Name = "txtmaskname"
        Me.txtmaskname.Size = New System.Drawing.Size(82, 17)
        Me.txtmaskname.TabIndex = 387
        Me.txtmaskname.Text = "SMS Mask :"
        '
        'maskname
        '
        Me.maskname.BackColor = System.Drawing.SystemColors.Info
        Me.maskname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.maskname.FormattingEnabled = True
        Me.maskname.Location = New System.Drawing.Point(1188, 67)
        Me.maskname.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.maskname.Name = "maskname"
        Me.maskname.Size = New System.Drawing.Size(116, 24)
        Me.maskname.TabIndex = 4
        Me.maskname.TabStop = False
        '
        'linkvochno
        '
        Me.linkvochno.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.linkvochno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.linkvochno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkvochno.Location = New System.Drawing.Point(1134, 144)
        Me.linkvochno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.linkvochno.MaxLength = 0
        Me.linkvochno.Name = "linkvochno"
        Me.linkvochno.ReadOnly = True
        Me.linkvochno.Size = New System.Drawing.Size(39, 23)
        Me.linkvochno.TabIndex = 5
        Me.linkvochno.TabStop = False
        Me.linkvochno.Visible = False
        '
        'dcexist
        '
        Me.dcexist.AutoSize = True
        Me.dcexist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dcexist.ForeColor = System.Drawing.Color.Red
        Me.dcexist.Location = New System.Drawing.Point(1197, 121)
        Me.dcexist.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.dcexist.Name = "dcexist"
        Me.dcexist.Size = New System.Drawing.Size(98, 17)
        Me.dcexist.TabIndex = 384
        Me.dcexist.Text = "D.C. EXISTS"
        Me.dcexist.Visible = False
        '
        'brancode
        '
        Me.brancode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.brancode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.brancode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.brancode.Location = New System.Drawing.Point(319, 5)
        Me.brancode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.brancode.MaxLength = 0
        Me.brancode.Name = "brancode"
        Me.brancode.ReadOnly = True
        Me.brancode.Size = New System.Drawing.Size(54, 23)
        Me.brancode.TabIndex = 1
        Me.brancode.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(260, 92)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, 17)
        Me.Label20.TabIndex = 380
        Me.Label20.Text = "SMS @"
        '
        'smsno
        '
        Me.smsno.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.smsno.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.smsno.BackColor = System.Drawing.Color.White
        Me.smsno.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smsno.ForeColor = System.Drawing.Color.Black
        Me.smsno.Location = New System.Drawing.Point(322, 89)
        Me.smsno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.smsno.MaxLength = 50
        Me.smsno.Name = "smsno"
        Me.smsno.ReadOnly = True
        Me.smsno.Size = New System.Drawing.Size(144, 25)
        Me.smsno.TabIndex = 12
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(28, 121)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 17)
        Me.Label23.TabIndex = 378
        Me.Label23.Text = "Address"
        '
        'prtyname
        '
        Me.prtyname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.prtyname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.prtyname.BackColor = System.Drawing.Color.White
        Me.prtyname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prtyname.Location = New System.Drawing.Point(96, 62)
        Me.prtyname.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.prtyname.MaxLength = 50
        Me.prtyname.Multiline = True
        Me.prtyname.Name = "prtyname"
        Me.prtyname.ReadOnly = True
        Me.prtyname.Size = New System.Drawing.Size(413, 24)
        Me.prtyname.TabIndex = 10
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(7, 92)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(82, 17)
        Me.Label32.TabIndex = 377
        Me.Label32.Text = "Contact No."
        '
        'telno
        '
        Me.telno.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.telno.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.telno.BackColor = System.Drawing.Color.White
        Me.telno.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.telno.ForeColor = System.Drawing.Color.Black
        Me.telno.Location = New System.Drawing.Point(96, 89)
        Me.telno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.telno.MaxLength = 50
        Me.telno.Name = "telno"
        Me.telno.ReadOnly = True
        Me.telno.Size = New System.Drawing.Size(155, 25)
        Me.telno.TabIndex = 11
        '
        'address
        '
        Me.address.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.address.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.address.BackColor = System.Drawing.Color.White
        Me.address.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.address.ForeColor = System.Drawing.Color.Black
        Me.address.Location = New System.Drawing.Point(96, 118)
        Me.address.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.address.MaxLength = 200
        Me.address.Multiline = True
        Me.address.Name = "address"
        Me.address.ReadOnly = True
        Me.address.Size = New System.Drawing.Size(369, 25)
        Me.address.TabIndex = 13
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(24, 62)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(68, 17)
        Me.Label33.TabIndex = 376
        Me.Label33.Text = "Customer"
        '
        'pickQuote
        '
        Me.pickQuote.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pickQuote.Location = New System.Drawing.Point(1018, 9)
        Me.pickQuote.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pickQuote.Name = "pickQuote"
        Me.pickQuote.Size = New System.Drawing.Size(53, 28)
        Me.pickQuote.TabIndex = 21
        Me.pickQuote.TabStop = False
        Me.pickQuote.Text = "Pick"
        Me.pickQuote.UseVisualStyleBackColor = False
        '
        'spercode
        '
        Me.spercode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.spercode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.spercode.BackColor = System.Drawing.Color.AntiqueWhite
        Me.spercode.Enabled = False
        Me.spercode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spercode.ForeColor = System.Drawing.Color.Black
        Me.spercode.Location = New System.Drawing.Point(780, 71)
        Me.spercode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.spercode.MaxLength = 0
        Me.spercode.Name = "spercode"
        Me.spercode.ReadOnly = True
        Me.spercode.Size = New System.Drawing.Size(84, 26)
        Me.spercode.TabIndex = 6
        Me.spercode.TabStop = False
        Me.spercode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(885, 75)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 17)
        Me.Label19.TabIndex = 364
        Me.Label19.Text = "Commission Rs."
        Me.Label19.Visible = False
        '
        'tcommamnt
        '
        Me.tcommamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tcommamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tcommamnt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tcommamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcommamnt.ForeColor = System.Drawing.Color.Black
        Me.tcommamnt.Location = New System.Drawing.Point(1001, 72)
        Me.tcommamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tcommamnt.MaxLength = 20
        Me.tcommamnt.Name = "tcommamnt"
        Me.tcommamnt.ReadOnly = True
        Me.tcommamnt.Size = New System.Drawing.Size(86, 26)
        Me.tcommamnt.TabIndex = 16
        Me.tcommamnt.TabStop = False
        Me.tcommamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tcommamnt.Visible = False
        '
        'txtquote
        '
        Me.txtquote.AutoSize = True
        Me.txtquote.Location = New System.Drawing.Point(757, 15)
        Me.txtquote.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtquote.Name = "txtquote"
        Me.txtquote.Size = New System.Drawing.Size(117, 17)
        Me.txtquote.TabIndex = 363
        Me.txtquote.Text = "Sales Quotation :"
        '
        'h_squoteno
        '
        Me.h_squoteno.BackColor = System.Drawing.Color.DarkGray
        Me.h_squoteno.Location = New System.Drawing.Point(986, 8)
        Me.h_squoteno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_squoteno.Name = "h_squoteno"
        Me.h_squoteno.Size = New System.Drawing.Size(28, 30)
        Me.h_squoteno.TabIndex = 20
        Me.h_squoteno.TabStop = False
        Me.h_squoteno.Text = ">"
        Me.h_squoteno.UseVisualStyleBackColor = False
        '
        'squoteno
        '
        Me.squoteno.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.squoteno.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.squoteno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.squoteno.Location = New System.Drawing.Point(877, 10)
        Me.squoteno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.squoteno.MaxLength = 15
        Me.squoteno.Name = "squoteno"
        Me.squoteno.Size = New System.Drawing.Size(111, 26)
        Me.squoteno.TabIndex = 19
        Me.squoteno.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(30, 37)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(59, 17)
        Me.Label24.TabIndex = 362
        Me.Label24.Text = "Account"
        '
        'sperdesc
        '
        Me.sperdesc.BackColor = System.Drawing.SystemColors.Info
        Me.sperdesc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.sperdesc.FormattingEnabled = True
        Me.sperdesc.Location = New System.Drawing.Point(877, 45)
        Me.sperdesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sperdesc.Name = "sperdesc"
        Me.sperdesc.Size = New System.Drawing.Size(209, 24)
        Me.sperdesc.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(779, 49)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 17)
        Me.Label4.TabIndex = 360
        Me.Label4.Text = "Sales Person"
        '
        'isCancel
        '
        Me.isCancel.AutoSize = True
        Me.isCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.isCancel.ForeColor = System.Drawing.Color.Red
        Me.isCancel.Location = New System.Drawing.Point(1196, 146)
        Me.isCancel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.isCancel.Name = "isCancel"
        Me.isCancel.Size = New System.Drawing.Size(98, 17)
        Me.isCancel.TabIndex = 359
        Me.isCancel.Text = "CANCELLED"
        Me.isCancel.Visible = False
        '
        'vochdate
        '
        Me.vochdate.CustomFormat = "dd/MMM/yyyy"
        Me.vochdate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.vochdate.Location = New System.Drawing.Point(96, 5)
        Me.vochdate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.vochdate.Name = "vochdate"
        Me.vochdate.Size = New System.Drawing.Size(137, 22)
        Me.vochdate.TabIndex = 0
        '
        'vochtype
        '
        Me.vochtype.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochtype.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.vochtype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochtype.Location = New System.Drawing.Point(381, 5)
        Me.vochtype.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.vochtype.MaxLength = 0
        Me.vochtype.Name = "vochtype"
        Me.vochtype.ReadOnly = True
        Me.vochtype.Size = New System.Drawing.Size(45, 23)
        Me.vochtype.TabIndex = 2
        Me.vochtype.TabStop = False
        '
        'vochno
        '
        Me.vochno.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.vochno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochno.Location = New System.Drawing.Point(435, 5)
        Me.vochno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.vochno.MaxLength = 0
        Me.vochno.Name = "vochno"
        Me.vochno.ReadOnly = True
        Me.vochno.Size = New System.Drawing.Size(135, 23)
        Me.vochno.TabIndex = 3
        Me.vochno.TabStop = False
        '
        'h_corrcode
        '
        Me.h_corrcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_corrcode.Location = New System.Drawing.Point(200, 32)
        Me.h_corrcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_corrcode.Name = "h_corrcode"
        Me.h_corrcode.Size = New System.Drawing.Size(28, 28)
        Me.h_corrcode.TabIndex = 8
        Me.h_corrcode.TabStop = False
        Me.h_corrcode.Text = ">"
        Me.h_corrcode.UseVisualStyleBackColor = False
        '
        'corrcode
        '
        Me.corrcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.corrcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.corrcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.corrcode.Location = New System.Drawing.Point(96, 32)
        Me.corrcode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.corrcode.MaxLength = 15
        Me.corrcode.Name = "corrcode"
        Me.corrcode.Size = New System.Drawing.Size(107, 26)
        Me.corrcode.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(240, 7)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 17)
        Me.Label8.TabIndex = 338
        Me.Label8.Text = "Ref No. :"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(50, 10)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 17)
        Me.Label12.TabIndex = 343
        Me.Label12.Text = "Date"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Lavender
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.ndocamnt)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.docamnt)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.commamnt2)
        Me.TabPage3.Controls.Add(Me.commdesc2)
        Me.TabPage3.Controls.Add(Me.h_commcode2)
        Me.TabPage3.Controls.Add(Me.commcode2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage3.Size = New System.Drawing.Size(1316, 634)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Others"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(428, 113)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 17)
        Me.Label18.TabIndex = 602
        Me.Label18.Text = "Net Amount"
        '
        'ndocamnt
        '
        Me.ndocamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ndocamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.ndocamnt.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ndocamnt.Enabled = False
        Me.ndocamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ndocamnt.ForeColor = System.Drawing.Color.Black
        Me.ndocamnt.Location = New System.Drawing.Point(534, 108)
        Me.ndocamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ndocamnt.MaxLength = 50
        Me.ndocamnt.Name = "ndocamnt"
        Me.ndocamnt.ReadOnly = True
        Me.ndocamnt.Size = New System.Drawing.Size(109, 26)
        Me.ndocamnt.TabIndex = 601
        Me.ndocamnt.TabStop = False
        Me.ndocamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(406, 82)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(109, 17)
        Me.Label9.TabIndex = 600
        Me.Label9.Text = "Less:2nd Comm"
        '
        'docamnt
        '
        Me.docamnt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.docamnt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.docamnt.BackColor = System.Drawing.Color.MistyRose
        Me.docamnt.Enabled = False
        Me.docamnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docamnt.ForeColor = System.Drawing.Color.Black
        Me.docamnt.Location = New System.Drawing.Point(534, 46)
        Me.docamnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.docamnt.MaxLength = 50
        Me.docamnt.Name = "docamnt"
        Me.docamnt.ReadOnly = True
        Me.docamnt.Size = New System.Drawing.Size(109, 26)
        Me.docamnt.TabIndex = 599
        Me.docamnt.TabStop = False
        Me.docamnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(424, 52)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 17)
        Me.Label6.TabIndex = 598
        Me.Label6.Text = "Doc Amount"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(15, 26)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(219, 17)
        Me.Label5.TabIndex = 597
        Me.Label5.Text = "Less : 2nd Comm @ GrsAmnt"
        '
        'commamnt2
        '
        Me.commamnt2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.commamnt2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.commamnt2.BackColor = System.Drawing.Color.White
        Me.commamnt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.commamnt2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.commamnt2.Location = New System.Drawing.Point(534, 76)
        Me.commamnt2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.commamnt2.MaxLength = 15
        Me.commamnt2.Name = "commamnt2"
        Me.commamnt2.Size = New System.Drawing.Size(112, 26)
        Me.commamnt2.TabIndex = 596
        Me.commamnt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'commdesc2
        '
        Me.commdesc2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.commdesc2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.commdesc2.BackColor = System.Drawing.Color.Lavender
        Me.commdesc2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.commdesc2.ForeColor = System.Drawing.Color.Black
        Me.commdesc2.Location = New System.Drawing.Point(16, 78)
        Me.commdesc2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.commdesc2.MaxLength = 0
        Me.commdesc2.Multiline = True
        Me.commdesc2.Name = "commdesc2"
        Me.commdesc2.Size = New System.Drawing.Size(370, 24)
        Me.commdesc2.TabIndex = 595
        Me.commdesc2.TabStop = False
        '
        'h_commcode2
        '
        Me.h_commcode2.BackColor = System.Drawing.Color.DarkGray
        Me.h_commcode2.Location = New System.Drawing.Point(123, 46)
        Me.h_commcode2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_commcode2.Name = "h_commcode2"
        Me.h_commcode2.Size = New System.Drawing.Size(28, 28)
        Me.h_commcode2.TabIndex = 594
        Me.h_commcode2.TabStop = False
        Me.h_commcode2.Text = ">"
        Me.h_commcode2.UseVisualStyleBackColor = False
        '
        'commcode2
        '
        Me.commcode2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.commcode2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.commcode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.commcode2.Location = New System.Drawing.Point(16, 46)
        Me.commcode2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.commcode2.MaxLength = 15
        Me.commcode2.Name = "commcode2"
        Me.commcode2.Size = New System.Drawing.Size(107, 26)
        Me.commcode2.TabIndex = 593
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSwBranch, Me.ToolStripSeparator15, Me.cmdNew, Me.cmdEdt, Me.ToolStripSeparator1, Me.cmdSav, Me.cmdRev, Me.ToolStripSeparator2, Me.cmdDel, Me.ToolStripSeparator3, Me.cmdFind, Me.ToolStripSeparator5, Me.cmdCopy, Me.ToolStripSeparator11, Me.cmdPrev, Me.cmdNext, Me.ToolStripSeparator12, Me.cmdPrnt, Me.cmdPrntPict, Me.ToolStripSeparator14, Me.cmdSMS, Me.ToolStripSeparator9, Me.cmdColl, Me.ToolStripSeparator4, Me.cmdExt})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 28)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip.Size = New System.Drawing.Size(1324, 43)
        Me.ToolStrip.TabIndex = 9
        Me.ToolStrip.TabStop = True
        Me.ToolStrip.Text = "ToolStrip"
        '
        'cmdSwBranch
        '
        Me.cmdSwBranch.Image = CType(resources.GetObject("cmdSwBranch.Image"), System.Drawing.Image)
        Me.cmdSwBranch.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdSwBranch.Name = "cmdSwBranch"
        Me.cmdSwBranch.Size = New System.Drawing.Size(105, 40)
        Me.cmdSwBranch.Tag = "F01-03"
        Me.cmdSwBranch.Text = "S&witch Branch"
        Me.cmdSwBranch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 43)
        '
        'cmdNew
        '
        Me.cmdNew.Image = CType(resources.GetObject("cmdNew.Image"), System.Drawing.Image)
        Me.cmdNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(43, 40)
        Me.cmdNew.Tag = "F01-08"
        Me.cmdNew.Text = "&New"
        Me.cmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdEdt
        '
        Me.cmdEdt.Image = CType(resources.GetObject("cmdEdt.Image"), System.Drawing.Image)
        Me.cmdEdt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEdt.Name = "cmdEdt"
        Me.cmdEdt.Size = New System.Drawing.Size(39, 40)
        Me.cmdEdt.Text = "&Edit"
        Me.cmdEdt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 43)
        '
        'cmdSav
        '
        Me.cmdSav.Image = CType(resources.GetObject("cmdSav.Image"), System.Drawing.Image)
        Me.cmdSav.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdSav.Name = "cmdSav"
        Me.cmdSav.Size = New System.Drawing.Size(44, 40)
        Me.cmdSav.Tag = "F01-04"
        Me.cmdSav.Text = "&Save"
        Me.cmdSav.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdRev
        '
        Me.cmdRev.Image = CType(resources.GetObject("cmdRev.Image"), System.Drawing.Image)
        Me.cmdRev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRev.Name = "cmdRev"
        Me.cmdRev.Size = New System.Drawing.Size(49, 40)
        Me.cmdRev.Tag = "F01-06"
        Me.cmdRev.Text = "&Undo"
        Me.cmdRev.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 43)
        '
        'cmdDel
        '
        Me.cmdDel.Image = CType(resources.GetObject("cmdDel.Image"), System.Drawing.Image)
        Me.cmdDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(57, 40)
        Me.cmdDel.Tag = "E01-02"
        Me.cmdDel.Text = "&Delete"
        Me.cmdDel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 43)
        '
        'cmdFind
        '
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(41, 40)
        Me.cmdFind.Tag = "F01-02"
        Me.cmdFind.Text = "&Find"
        Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 43)
        '
        'cmdCopy
        '
        Me.cmdCopy.Image = CType(resources.GetObject("cmdCopy.Image"), System.Drawing.Image)
        Me.cmdCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(47, 40)
        Me.cmdCopy.Tag = "E01-02"
        Me.cmdCopy.Text = "C&opy"
        Me.cmdCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 43)
        '
        'cmdPrev
        '
        Me.cmdPrev.Image = CType(resources.GetObject("cmdPrev.Image"), System.Drawing.Image)
        Me.cmdPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(41, 40)
        Me.cmdPrev.Text = "P&rev"
        Me.cmdPrev.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdNext
        '
        Me.cmdNext.Image = CType(resources.GetObject("cmdNext.Image"), System.Drawing.Image)
        Me.cmdNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(44, 40)
        Me.cmdNext.Text = "Nex&t"
        Me.cmdNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 43)
        '
        'cmdPrnt
        '
        Me.cmdPrnt.Image = CType(resources.GetObject("cmdPrnt.Image"), System.Drawing.Image)
        Me.cmdPrnt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdPrnt.Name = "cmdPrnt"
        Me.cmdPrnt.Size = New System.Drawing.Size(43, 40)
        Me.cmdPrnt.Tag = "F01-07"
        Me.cmdPrnt.Text = "Print"
        Me.cmdPrnt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdPrntPict
        '
        Me.cmdPrntPict.Image = CType(resources.GetObject("cmdPrntPict.Image"), System.Drawing.Image)
        Me.cmdPrntPict.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdPrntPict.Name = "cmdPrntPict"
        Me.cmdPrntPict.Size = New System.Drawing.Size(71, 40)
        Me.cmdPrntPict.Tag = "F01-07"
        Me.cmdPrntPict.Text = "Print Pict"
        Me.cmdPrntPict.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 43)
        '
        'cmdSMS
        '
        Me.cmdSMS.Image = CType(resources.GetObject("cmdSMS.Image"), System.Drawing.Image)
        Me.cmdSMS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSMS.Name = "cmdSMS"
        Me.cmdSMS.Size = New System.Drawing.Size(42, 40)
        Me.cmdSMS.Text = "SMS"
        Me.cmdSMS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 43)
        '
        'cmdColl
        '
        Me.cmdColl.Image = CType(resources.GetObject("cmdColl.Image"), System.Drawing.Image)
        Me.cmdColl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdColl.Name = "cmdColl"
        Me.cmdColl.Size = New System.Drawing.Size(80, 40)
        Me.cmdColl.Tag = "E01-02"
        Me.cmdColl.Text = "C&ollection"
        Me.cmdColl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 43)
        '
        'cmdExt
        '
        Me.cmdExt.Image = CType(resources.GetObject("cmdExt.Image"), System.Drawing.Image)
        Me.cmdExt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdExt.Name = "cmdExt"
        Me.cmdExt.Size = New System.Drawing.Size(49, 40)
        Me.cmdExt.Tag = "F01-03"
        Me.cmdExt.Text = "&Close"
        Me.cmdExt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.Lavender
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(1324, 28)
        Me.MenuStrip.TabIndex = 8
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ToolStripSeparator10, Me.ExitToolStripMenuItem2})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(177, 24)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(174, 6)
        '
        'ExitToolStripMenuItem2
        '
        Me.ExitToolStripMenuItem2.Name = "ExitToolStripMenuItem2"
        Me.ExitToolStripMenuItem2.Size = New System.Drawing.Size(177, 24)
        Me.ExitToolStripMenuItem2.Text = "E&xit"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(45, 24)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'OEUpdtSLS_IXVOTIA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1324, 750)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblLine)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "OEUpdtSLS_IXVOTIA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.FindItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridStock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
