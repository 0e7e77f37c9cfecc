<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSTranlist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSTranlist))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToPrinterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.cmdShowReport = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdPrvw = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdExt = New System.Windows.Forms.ToolStripButton
        Me.Cntr = New System.Windows.Forms.Panel
        Me.BranDefault = New System.Windows.Forms.Button
        Me.BranAll = New System.Windows.Forms.Button
        Me.pctrdesc = New System.Windows.Forms.ComboBox
        Me.lblpctrdesc = New System.Windows.Forms.Label
        Me.BranchList = New System.Windows.Forms.CheckedListBox
        Me.h_spercode = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.spercode = New System.Windows.Forms.TextBox
        Me.sperdesc = New System.Windows.Forms.TextBox
        Me.h_vochno = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.vochno = New System.Windows.Forms.TextBox
        Me.h_acctcode = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.acctcode = New System.Windows.Forms.TextBox
        Me.acctdesc = New System.Windows.Forms.TextBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.h_brandcode = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.brandcode = New System.Windows.Forms.TextBox
        Me.branddesc = New System.Windows.Forms.TextBox
        Me.h_itemcode = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.itemcode = New System.Windows.Forms.TextBox
        Me.itemdesc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dateto = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.datefm = New System.Windows.Forms.DateTimePicker
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.profloss = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tcost = New System.Windows.Forms.TextBox
        Me.tsales = New System.Windows.Forms.TextBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.Cntr.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.Lavender
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1028, 24)
        Me.MenuStrip.TabIndex = 16
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ExportToPDFToolStripMenuItem, Me.ToolStripSeparator7, Me.PrintPreviewToolStripMenuItem, Me.PrintToPrinterToolStripMenuItem, Me.ToolStripSeparator8, Me.ExitToolStripMenuItem2})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ExportToPDFToolStripMenuItem
        '
        Me.ExportToPDFToolStripMenuItem.Name = "ExportToPDFToolStripMenuItem"
        Me.ExportToPDFToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExportToPDFToolStripMenuItem.Text = "Export to PDF"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(149, 6)
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Preview"
        '
        'PrintToPrinterToolStripMenuItem
        '
        Me.PrintToPrinterToolStripMenuItem.Name = "PrintToPrinterToolStripMenuItem"
        Me.PrintToPrinterToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PrintToPrinterToolStripMenuItem.Text = "Print to Printer"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(149, 6)
        '
        'ExitToolStripMenuItem2
        '
        Me.ExitToolStripMenuItem2.Name = "ExitToolStripMenuItem2"
        Me.ExitToolStripMenuItem2.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem2.Text = "E&xit"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(38, 20)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdShowReport, Me.ToolStripSeparator1, Me.cmdPrvw, Me.ToolStripSeparator10, Me.cmdExt})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1028, 38)
        Me.ToolStrip.TabIndex = 23
        Me.ToolStrip.TabStop = True
        Me.ToolStrip.Text = "ToolStrip"
        '
        'cmdShowReport
        '
        Me.cmdShowReport.Image = CType(resources.GetObject("cmdShowReport.Image"), System.Drawing.Image)
        Me.cmdShowReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdShowReport.Name = "cmdShowReport"
        Me.cmdShowReport.Size = New System.Drawing.Size(40, 35)
        Me.cmdShowReport.Text = "&Show"
        Me.cmdShowReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 38)
        '
        'cmdPrvw
        '
        Me.cmdPrvw.AutoSize = False
        Me.cmdPrvw.Image = CType(resources.GetObject("cmdPrvw.Image"), System.Drawing.Image)
        Me.cmdPrvw.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdPrvw.Name = "cmdPrvw"
        Me.cmdPrvw.Size = New System.Drawing.Size(50, 33)
        Me.cmdPrvw.Tag = "F01-07"
        Me.cmdPrvw.Text = "Pre&view"
        Me.cmdPrvw.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 38)
        '
        'cmdExt
        '
        Me.cmdExt.AutoSize = False
        Me.cmdExt.Image = CType(resources.GetObject("cmdExt.Image"), System.Drawing.Image)
        Me.cmdExt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdExt.Name = "cmdExt"
        Me.cmdExt.Size = New System.Drawing.Size(40, 33)
        Me.cmdExt.Tag = "F01-03"
        Me.cmdExt.Text = "&Close"
        Me.cmdExt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Cntr
        '
        Me.Cntr.BackColor = System.Drawing.Color.Lavender
        Me.Cntr.Controls.Add(Me.BranDefault)
        Me.Cntr.Controls.Add(Me.BranAll)
        Me.Cntr.Controls.Add(Me.pctrdesc)
        Me.Cntr.Controls.Add(Me.lblpctrdesc)
        Me.Cntr.Controls.Add(Me.BranchList)
        Me.Cntr.Controls.Add(Me.h_spercode)
        Me.Cntr.Controls.Add(Me.Label6)
        Me.Cntr.Controls.Add(Me.spercode)
        Me.Cntr.Controls.Add(Me.sperdesc)
        Me.Cntr.Controls.Add(Me.h_vochno)
        Me.Cntr.Controls.Add(Me.Label4)
        Me.Cntr.Controls.Add(Me.vochno)
        Me.Cntr.Controls.Add(Me.h_acctcode)
        Me.Cntr.Controls.Add(Me.Label3)
        Me.Cntr.Controls.Add(Me.acctcode)
        Me.Cntr.Controls.Add(Me.acctdesc)
        Me.Cntr.Controls.Add(Me.RadioButton3)
        Me.Cntr.Controls.Add(Me.RadioButton2)
        Me.Cntr.Controls.Add(Me.RadioButton1)
        Me.Cntr.Controls.Add(Me.h_brandcode)
        Me.Cntr.Controls.Add(Me.Label5)
        Me.Cntr.Controls.Add(Me.brandcode)
        Me.Cntr.Controls.Add(Me.branddesc)
        Me.Cntr.Controls.Add(Me.h_itemcode)
        Me.Cntr.Controls.Add(Me.Label7)
        Me.Cntr.Controls.Add(Me.itemcode)
        Me.Cntr.Controls.Add(Me.itemdesc)
        Me.Cntr.Controls.Add(Me.Label2)
        Me.Cntr.Controls.Add(Me.dateto)
        Me.Cntr.Controls.Add(Me.Label1)
        Me.Cntr.Controls.Add(Me.datefm)
        Me.Cntr.Dock = System.Windows.Forms.DockStyle.Top
        Me.Cntr.Location = New System.Drawing.Point(0, 62)
        Me.Cntr.Name = "Cntr"
        Me.Cntr.Size = New System.Drawing.Size(1028, 199)
        Me.Cntr.TabIndex = 24
        '
        'BranDefault
        '
        Me.BranDefault.BackColor = System.Drawing.Color.White
        Me.BranDefault.Location = New System.Drawing.Point(903, 74)
        Me.BranDefault.Name = "BranDefault"
        Me.BranDefault.Size = New System.Drawing.Size(91, 23)
        Me.BranDefault.TabIndex = 466
        Me.BranDefault.TabStop = False
        Me.BranDefault.Text = "Select Default"
        Me.BranDefault.UseVisualStyleBackColor = False
        '
        'BranAll
        '
        Me.BranAll.BackColor = System.Drawing.Color.White
        Me.BranAll.Location = New System.Drawing.Point(824, 74)
        Me.BranAll.Name = "BranAll"
        Me.BranAll.Size = New System.Drawing.Size(78, 23)
        Me.BranAll.TabIndex = 465
        Me.BranAll.TabStop = False
        Me.BranAll.Text = "Select ALL"
        Me.BranAll.UseVisualStyleBackColor = False
        '
        'pctrdesc
        '
        Me.pctrdesc.BackColor = System.Drawing.Color.White
        Me.pctrdesc.FormattingEnabled = True
        Me.pctrdesc.Location = New System.Drawing.Point(550, 99)
        Me.pctrdesc.Name = "pctrdesc"
        Me.pctrdesc.Size = New System.Drawing.Size(166, 21)
        Me.pctrdesc.TabIndex = 452
        Me.pctrdesc.Visible = False
        '
        'lblpctrdesc
        '
        Me.lblpctrdesc.AutoSize = True
        Me.lblpctrdesc.Location = New System.Drawing.Point(547, 83)
        Me.lblpctrdesc.Name = "lblpctrdesc"
        Me.lblpctrdesc.Size = New System.Drawing.Size(65, 13)
        Me.lblpctrdesc.TabIndex = 451
        Me.lblpctrdesc.Text = "Profit Center"
        Me.lblpctrdesc.Visible = False
        '
        'BranchList
        '
        Me.BranchList.Enabled = False
        Me.BranchList.FormattingEnabled = True
        Me.BranchList.Location = New System.Drawing.Point(824, 4)
        Me.BranchList.Name = "BranchList"
        Me.BranchList.ScrollAlwaysVisible = True
        Me.BranchList.Size = New System.Drawing.Size(170, 64)
        Me.BranchList.TabIndex = 440
        Me.BranchList.ThreeDCheckBoxes = True
        '
        'h_spercode
        '
        Me.h_spercode.BackColor = System.Drawing.Color.DarkGray
        Me.h_spercode.Location = New System.Drawing.Point(216, 96)
        Me.h_spercode.Name = "h_spercode"
        Me.h_spercode.Size = New System.Drawing.Size(21, 23)
        Me.h_spercode.TabIndex = 200
        Me.h_spercode.TabStop = False
        Me.h_spercode.Text = ">"
        Me.h_spercode.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 202
        Me.Label6.Text = "Sales Person"
        '
        'spercode
        '
        Me.spercode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.spercode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.spercode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spercode.Location = New System.Drawing.Point(106, 96)
        Me.spercode.MaxLength = 0
        Me.spercode.Name = "spercode"
        Me.spercode.Size = New System.Drawing.Size(109, 22)
        Me.spercode.TabIndex = 199
        '
        'sperdesc
        '
        Me.sperdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.sperdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.sperdesc.Enabled = False
        Me.sperdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sperdesc.Location = New System.Drawing.Point(244, 97)
        Me.sperdesc.MaxLength = 0
        Me.sperdesc.Name = "sperdesc"
        Me.sperdesc.ReadOnly = True
        Me.sperdesc.Size = New System.Drawing.Size(267, 22)
        Me.sperdesc.TabIndex = 201
        Me.sperdesc.TabStop = False
        '
        'h_vochno
        '
        Me.h_vochno.BackColor = System.Drawing.Color.DarkGray
        Me.h_vochno.Location = New System.Drawing.Point(216, 124)
        Me.h_vochno.Name = "h_vochno"
        Me.h_vochno.Size = New System.Drawing.Size(21, 22)
        Me.h_vochno.TabIndex = 13
        Me.h_vochno.TabStop = False
        Me.h_vochno.Text = ">"
        Me.h_vochno.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(48, 129)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 198
        Me.Label4.Text = "Invoice #"
        '
        'vochno
        '
        Me.vochno.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.vochno.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.vochno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochno.Location = New System.Drawing.Point(106, 124)
        Me.vochno.MaxLength = 0
        Me.vochno.Name = "vochno"
        Me.vochno.Size = New System.Drawing.Size(109, 22)
        Me.vochno.TabIndex = 12
        '
        'h_acctcode
        '
        Me.h_acctcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_acctcode.Location = New System.Drawing.Point(216, 6)
        Me.h_acctcode.Name = "h_acctcode"
        Me.h_acctcode.Size = New System.Drawing.Size(21, 23)
        Me.h_acctcode.TabIndex = 4
        Me.h_acctcode.TabStop = False
        Me.h_acctcode.Text = ">"
        Me.h_acctcode.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(53, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 195
        Me.Label3.Text = "Account"
        '
        'acctcode
        '
        Me.acctcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.acctcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.acctcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.acctcode.Location = New System.Drawing.Point(106, 6)
        Me.acctcode.MaxLength = 0
        Me.acctcode.Name = "acctcode"
        Me.acctcode.Size = New System.Drawing.Size(109, 22)
        Me.acctcode.TabIndex = 3
        '
        'acctdesc
        '
        Me.acctdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.acctdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.acctdesc.Enabled = False
        Me.acctdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.acctdesc.Location = New System.Drawing.Point(244, 7)
        Me.acctdesc.MaxLength = 0
        Me.acctdesc.Name = "acctdesc"
        Me.acctdesc.ReadOnly = True
        Me.acctdesc.Size = New System.Drawing.Size(267, 22)
        Me.acctdesc.TabIndex = 5
        Me.acctdesc.TabStop = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(760, 129)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(86, 17)
        Me.RadioButton3.TabIndex = 191
        Me.RadioButton3.Text = "Returns Only"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(670, 129)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(75, 17)
        Me.RadioButton2.TabIndex = 190
        Me.RadioButton2.Text = "Sales Only"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(552, 129)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton1.TabIndex = 189
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Sales && Returns"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'h_brandcode
        '
        Me.h_brandcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_brandcode.Location = New System.Drawing.Point(216, 37)
        Me.h_brandcode.Name = "h_brandcode"
        Me.h_brandcode.Size = New System.Drawing.Size(21, 23)
        Me.h_brandcode.TabIndex = 7
        Me.h_brandcode.TabStop = False
        Me.h_brandcode.Text = ">"
        Me.h_brandcode.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(65, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 187
        Me.Label5.Text = "Brand"
        '
        'brandcode
        '
        Me.brandcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.brandcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.brandcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.brandcode.Location = New System.Drawing.Point(106, 37)
        Me.brandcode.MaxLength = 0
        Me.brandcode.Name = "brandcode"
        Me.brandcode.Size = New System.Drawing.Size(109, 22)
        Me.brandcode.TabIndex = 6
        '
        'branddesc
        '
        Me.branddesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.branddesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.branddesc.Enabled = False
        Me.branddesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.branddesc.Location = New System.Drawing.Point(244, 38)
        Me.branddesc.MaxLength = 0
        Me.branddesc.Name = "branddesc"
        Me.branddesc.ReadOnly = True
        Me.branddesc.Size = New System.Drawing.Size(267, 22)
        Me.branddesc.TabIndex = 8
        Me.branddesc.TabStop = False
        '
        'h_itemcode
        '
        Me.h_itemcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_itemcode.Location = New System.Drawing.Point(216, 69)
        Me.h_itemcode.Name = "h_itemcode"
        Me.h_itemcode.Size = New System.Drawing.Size(21, 22)
        Me.h_itemcode.TabIndex = 10
        Me.h_itemcode.TabStop = False
        Me.h_itemcode.Text = ">"
        Me.h_itemcode.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(73, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 141
        Me.Label7.Text = "Item"
        '
        'itemcode
        '
        Me.itemcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.itemcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.itemcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itemcode.Location = New System.Drawing.Point(106, 69)
        Me.itemcode.MaxLength = 0
        Me.itemcode.Name = "itemcode"
        Me.itemcode.Size = New System.Drawing.Size(109, 22)
        Me.itemcode.TabIndex = 9
        '
        'itemdesc
        '
        Me.itemdesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.itemdesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.itemdesc.Enabled = False
        Me.itemdesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itemdesc.Location = New System.Drawing.Point(244, 69)
        Me.itemdesc.MaxLength = 0
        Me.itemdesc.Name = "itemdesc"
        Me.itemdesc.ReadOnly = True
        Me.itemdesc.Size = New System.Drawing.Size(267, 22)
        Me.itemdesc.TabIndex = 11
        Me.itemdesc.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(251, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "To :"
        '
        'dateto
        '
        Me.dateto.CustomFormat = "dd/MMM/yyyy"
        Me.dateto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateto.Location = New System.Drawing.Point(283, 152)
        Me.dateto.Name = "dateto"
        Me.dateto.Size = New System.Drawing.Size(107, 20)
        Me.dateto.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 156)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "Date Range, From"
        '
        'datefm
        '
        Me.datefm.CustomFormat = "dd/MMM/yyyy"
        Me.datefm.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.datefm.Location = New System.Drawing.Point(110, 152)
        Me.datefm.Name = "datefm"
        Me.datefm.Size = New System.Drawing.Size(117, 20)
        Me.datefm.TabIndex = 14
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.profloss)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.tcost)
        Me.Panel1.Controls.Add(Me.tsales)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 561)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1028, 42)
        Me.Panel1.TabIndex = 308
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(616, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 13)
        Me.Label10.TabIndex = 299
        Me.Label10.Text = "Profit / Loss"
        '
        'profloss
        '
        Me.profloss.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.profloss.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.profloss.BackColor = System.Drawing.Color.Lavender
        Me.profloss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.profloss.Location = New System.Drawing.Point(699, 6)
        Me.profloss.MaxLength = 0
        Me.profloss.Name = "profloss"
        Me.profloss.ReadOnly = True
        Me.profloss.Size = New System.Drawing.Size(111, 22)
        Me.profloss.TabIndex = 298
        Me.profloss.TabStop = False
        Me.profloss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(388, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 13)
        Me.Label8.TabIndex = 297
        Me.Label8.Text = "Total Cost :"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(161, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 13)
        Me.Label9.TabIndex = 296
        Me.Label9.Text = "Total Sales :"
        '
        'tcost
        '
        Me.tcost.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tcost.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tcost.BackColor = System.Drawing.Color.Lavender
        Me.tcost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcost.Location = New System.Drawing.Point(467, 6)
        Me.tcost.MaxLength = 0
        Me.tcost.Name = "tcost"
        Me.tcost.ReadOnly = True
        Me.tcost.Size = New System.Drawing.Size(111, 22)
        Me.tcost.TabIndex = 295
        Me.tcost.TabStop = False
        Me.tcost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tsales
        '
        Me.tsales.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tsales.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tsales.BackColor = System.Drawing.Color.Lavender
        Me.tsales.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsales.Location = New System.Drawing.Point(246, 6)
        Me.tsales.MaxLength = 0
        Me.tsales.Name = "tsales"
        Me.tsales.ReadOnly = True
        Me.tsales.Size = New System.Drawing.Size(111, 22)
        Me.tsales.TabIndex = 294
        Me.tsales.TabStop = False
        Me.tsales.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 261)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1028, 300)
        Me.DataGridView1.TabIndex = 309
        '
        'FSTranlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 603)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Cntr)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.KeyPreview = True
        Me.Name = "FSTranlist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.Cntr.ResumeLayout(False)
        Me.Cntr.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToPrinterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExt As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cntr As System.Windows.Forms.Panel
    Friend WithEvents BranchList As System.Windows.Forms.CheckedListBox
    Friend WithEvents h_spercode As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents spercode As System.Windows.Forms.TextBox
    Friend WithEvents sperdesc As System.Windows.Forms.TextBox
    Friend WithEvents h_vochno As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents vochno As System.Windows.Forms.TextBox
    Friend WithEvents h_acctcode As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents acctcode As System.Windows.Forms.TextBox
    Friend WithEvents acctdesc As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents h_brandcode As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents brandcode As System.Windows.Forms.TextBox
    Friend WithEvents branddesc As System.Windows.Forms.TextBox
    Friend WithEvents h_itemcode As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents itemcode As System.Windows.Forms.TextBox
    Friend WithEvents itemdesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dateto As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents datefm As System.Windows.Forms.DateTimePicker
    Friend WithEvents pctrdesc As System.Windows.Forms.ComboBox
    Friend WithEvents lblpctrdesc As System.Windows.Forms.Label
    Friend WithEvents BranDefault As System.Windows.Forms.Button
    Friend WithEvents BranAll As System.Windows.Forms.Button
    Friend WithEvents cmdPrvw As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdShowReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tcost As System.Windows.Forms.TextBox
    Friend WithEvents tsales As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents profloss As System.Windows.Forms.TextBox
End Class
