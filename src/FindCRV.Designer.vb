<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindCRV
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.FindGrid = New System.Windows.Forms.DataGridView
        Me.PanelAcct = New System.Windows.Forms.Panel
        Me.AutoRefresh = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.findrefdocno = New System.Windows.Forms.TextBox
        Me.finddocno = New System.Windows.Forms.TextBox
        Me.FindNow = New System.Windows.Forms.Button
        Me.findacctname = New System.Windows.Forms.TextBox
        Me.vochtype = New System.Windows.Forms.TextBox
        Me.brancode = New System.Windows.Forms.TextBox
        Me.Panel2.SuspendLayout()
        CType(Me.FindGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAcct.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.FindGrid)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 86)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1221, 428)
        Me.Panel2.TabIndex = 18
        '
        'FindGrid
        '
        Me.FindGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FindGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FindGrid.Location = New System.Drawing.Point(0, 0)
        Me.FindGrid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FindGrid.Name = "FindGrid"
        Me.FindGrid.Size = New System.Drawing.Size(1217, 424)
        Me.FindGrid.TabIndex = 290
        '
        'PanelAcct
        '
        Me.PanelAcct.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelAcct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelAcct.Controls.Add(Me.AutoRefresh)
        Me.PanelAcct.Controls.Add(Me.Label3)
        Me.PanelAcct.Controls.Add(Me.Label2)
        Me.PanelAcct.Controls.Add(Me.Label5)
        Me.PanelAcct.Controls.Add(Me.findrefdocno)
        Me.PanelAcct.Controls.Add(Me.finddocno)
        Me.PanelAcct.Controls.Add(Me.FindNow)
        Me.PanelAcct.Controls.Add(Me.findacctname)
        Me.PanelAcct.Controls.Add(Me.vochtype)
        Me.PanelAcct.Controls.Add(Me.brancode)
        Me.PanelAcct.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelAcct.Location = New System.Drawing.Point(0, 0)
        Me.PanelAcct.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelAcct.Name = "PanelAcct"
        Me.PanelAcct.Size = New System.Drawing.Size(1221, 86)
        Me.PanelAcct.TabIndex = 15
        '
        'AutoRefresh
        '
        Me.AutoRefresh.AutoSize = True
        Me.AutoRefresh.BackColor = System.Drawing.Color.Transparent
        Me.AutoRefresh.Location = New System.Drawing.Point(809, 45)
        Me.AutoRefresh.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AutoRefresh.Name = "AutoRefresh"
        Me.AutoRefresh.Size = New System.Drawing.Size(130, 24)
        Me.AutoRefresh.TabIndex = 402
        Me.AutoRefresh.Text = "Auto Refresh"
        Me.AutoRefresh.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(650, 20)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 20)
        Me.Label3.TabIndex = 394
        Me.Label3.Text = "Invoice No."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(172, 20)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 20)
        Me.Label2.TabIndex = 393
        Me.Label2.Text = "Receipt #"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(296, 20)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 20)
        Me.Label5.TabIndex = 391
        Me.Label5.Text = "Customer"
        '
        'findrefdocno
        '
        Me.findrefdocno.BackColor = System.Drawing.Color.AliceBlue
        Me.findrefdocno.ForeColor = System.Drawing.Color.DarkGreen
        Me.findrefdocno.Location = New System.Drawing.Point(638, 45)
        Me.findrefdocno.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.findrefdocno.MaxLength = 0
        Me.findrefdocno.Name = "findrefdocno"
        Me.findrefdocno.Size = New System.Drawing.Size(134, 26)
        Me.findrefdocno.TabIndex = 389
        '
        'finddocno
        '
        Me.finddocno.BackColor = System.Drawing.Color.AliceBlue
        Me.finddocno.ForeColor = System.Drawing.Color.DarkGreen
        Me.finddocno.Location = New System.Drawing.Point(146, 45)
        Me.finddocno.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.finddocno.MaxLength = 0
        Me.finddocno.Name = "finddocno"
        Me.finddocno.Size = New System.Drawing.Size(144, 26)
        Me.finddocno.TabIndex = 388
        '
        'FindNow
        '
        Me.FindNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FindNow.Location = New System.Drawing.Point(961, 36)
        Me.FindNow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FindNow.Name = "FindNow"
        Me.FindNow.Size = New System.Drawing.Size(112, 38)
        Me.FindNow.TabIndex = 387
        Me.FindNow.Text = "Find &Now"
        Me.FindNow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.FindNow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.FindNow.UseVisualStyleBackColor = False
        '
        'findacctname
        '
        Me.findacctname.BackColor = System.Drawing.Color.AliceBlue
        Me.findacctname.ForeColor = System.Drawing.Color.DarkGreen
        Me.findacctname.Location = New System.Drawing.Point(300, 45)
        Me.findacctname.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.findacctname.MaxLength = 0
        Me.findacctname.Name = "findacctname"
        Me.findacctname.Size = New System.Drawing.Size(316, 26)
        Me.findacctname.TabIndex = 386
        '
        'vochtype
        '
        Me.vochtype.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochtype.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.vochtype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochtype.Location = New System.Drawing.Point(10, 5)
        Me.vochtype.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.vochtype.MaxLength = 0
        Me.vochtype.Name = "vochtype"
        Me.vochtype.ReadOnly = True
        Me.vochtype.Size = New System.Drawing.Size(50, 26)
        Me.vochtype.TabIndex = 385
        Me.vochtype.TabStop = False
        '
        'brancode
        '
        Me.brancode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.brancode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.brancode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.brancode.Location = New System.Drawing.Point(10, 45)
        Me.brancode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.brancode.MaxLength = 0
        Me.brancode.Name = "brancode"
        Me.brancode.ReadOnly = True
        Me.brancode.Size = New System.Drawing.Size(50, 26)
        Me.brancode.TabIndex = 380
        Me.brancode.TabStop = False
        '
        'FindCRV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1221, 514)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PanelAcct)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.Name = "FindCRV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel2.ResumeLayout(False)
        CType(Me.FindGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAcct.ResumeLayout(False)
        Me.PanelAcct.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PanelAcct As System.Windows.Forms.Panel
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents findrefdocno As System.Windows.Forms.TextBox
    Friend WithEvents finddocno As System.Windows.Forms.TextBox
    Friend WithEvents FindNow As System.Windows.Forms.Button
    Friend WithEvents findacctname As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents FindGrid As System.Windows.Forms.DataGridView
End Class
