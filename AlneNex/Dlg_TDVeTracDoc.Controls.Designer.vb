Partial Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dlg_TDVeTracDoc))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbTD_Layout = New System.Windows.Forms.CheckBox()
        Me.tbSoLuongCong = New System.Windows.Forms.NumericUpDown()
        Me.tbEnd = New System.Windows.Forms.NumericUpDown()
        Me.tbStart = New System.Windows.Forms.NumericUpDown()
        Me.RtnVeDoanCong = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RtnVeTatCa = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tbTLN = New System.Windows.Forms.NumericUpDown()
        Me.tbTLD = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbbBeMatMSS = New System.Windows.Forms.ComboBox()
        Me.tbMssCoDinh = New System.Windows.Forms.NumericUpDown()
        Me.rtnMssCoDinh = New System.Windows.Forms.RadioButton()
        Me.rtnMssThayDoi = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbbPrecision = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ThiếtLậpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingDauTracDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingCachTheHien = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.About = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbbLengthPrecision = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DatabaseExcel = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tbSoLuongCong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.tbTLN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbTLD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.tbMssCoDinh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DatabaseExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(178, 300)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(160, 36)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.Location = New System.Drawing.Point(84, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(72, 30)
        Me.Cancel_Button.TabIndex = 19
        Me.Cancel_Button.Text = "Đóng"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(72, 30)
        Me.OK_Button.TabIndex = 18
        Me.OK_Button.Text = "Vẽ trắc dọc"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(164, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "STT"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbTD_Layout)
        Me.GroupBox1.Controls.Add(Me.tbSoLuongCong)
        Me.GroupBox1.Controls.Add(Me.tbEnd)
        Me.GroupBox1.Controls.Add(Me.tbStart)
        Me.GroupBox1.Controls.Add(Me.RtnVeDoanCong)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.RtnVeTatCa)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox1.Location = New System.Drawing.Point(11, 29)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(323, 115)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tùy chọn vẽ trắc dọc"
        '
        'cbTD_Layout
        '
        Me.cbTD_Layout.AutoSize = True
        Me.cbTD_Layout.Checked = True
        Me.cbTD_Layout.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTD_Layout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTD_Layout.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cbTD_Layout.Location = New System.Drawing.Point(9, 90)
        Me.cbTD_Layout.Name = "cbTD_Layout"
        Me.cbTD_Layout.Size = New System.Drawing.Size(177, 17)
        Me.cbTD_Layout.TabIndex = 5
        Me.cbTD_Layout.Text = "Dàn trang trắc dọc trong Layout"
        Me.cbTD_Layout.UseVisualStyleBackColor = True
        '
        'tbSoLuongCong
        '
        Me.tbSoLuongCong.AutoSize = True
        Me.tbSoLuongCong.Location = New System.Drawing.Point(260, 67)
        Me.tbSoLuongCong.Maximum = New Decimal(New Integer() {88157, 0, 0, 0})
        Me.tbSoLuongCong.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbSoLuongCong.Name = "tbSoLuongCong"
        Me.tbSoLuongCong.Size = New System.Drawing.Size(53, 21)
        Me.tbSoLuongCong.TabIndex = 4
        Me.tbSoLuongCong.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbSoLuongCong.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tbEnd
        '
        Me.tbEnd.AutoSize = True
        Me.tbEnd.Location = New System.Drawing.Point(260, 41)
        Me.tbEnd.Maximum = New Decimal(New Integer() {88157, 0, 0, 0})
        Me.tbEnd.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbEnd.Name = "tbEnd"
        Me.tbEnd.Size = New System.Drawing.Size(53, 21)
        Me.tbEnd.TabIndex = 3
        Me.tbEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbEnd.Value = New Decimal(New Integer() {88157, 0, 0, 0})
        '
        'tbStart
        '
        Me.tbStart.AutoSize = True
        Me.tbStart.Location = New System.Drawing.Point(191, 41)
        Me.tbStart.Maximum = New Decimal(New Integer() {88157, 0, 0, 0})
        Me.tbStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbStart.Name = "tbStart"
        Me.tbStart.Size = New System.Drawing.Size(53, 21)
        Me.tbStart.TabIndex = 2
        Me.tbStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RtnVeDoanCong
        '
        Me.RtnVeDoanCong.AutoSize = True
        Me.RtnVeDoanCong.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RtnVeDoanCong.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RtnVeDoanCong.Location = New System.Drawing.Point(9, 43)
        Me.RtnVeDoanCong.Name = "RtnVeDoanCong"
        Me.RtnVeDoanCong.Size = New System.Drawing.Size(132, 17)
        Me.RtnVeDoanCong.TabIndex = 1
        Me.RtnVeDoanCong.Text = "Vẽ trắc dọc đoạn cống"
        Me.RtnVeDoanCong.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(27, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(236, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Vẽ trắc dọc đoạn cống có số lượng đoạn cống ≥"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(247, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "-"
        '
        'RtnVeTatCa
        '
        Me.RtnVeTatCa.AutoSize = True
        Me.RtnVeTatCa.Checked = True
        Me.RtnVeTatCa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RtnVeTatCa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RtnVeTatCa.Location = New System.Drawing.Point(9, 19)
        Me.RtnVeTatCa.Name = "RtnVeTatCa"
        Me.RtnVeTatCa.Size = New System.Drawing.Size(167, 17)
        Me.RtnVeTatCa.TabIndex = 0
        Me.RtnVeTatCa.TabStop = True
        Me.RtnVeTatCa.Text = "Vẽ trắc dọc tất cả tuyến cống"
        Me.RtnVeTatCa.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbTLN)
        Me.GroupBox2.Controls.Add(Me.tbTLD)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox2.Location = New System.Drawing.Point(8, 149)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(158, 73)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tỷ lệ vẽ"
        '
        'tbTLN
        '
        Me.tbTLN.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.tbTLN.Location = New System.Drawing.Point(104, 43)
        Me.tbTLN.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.tbTLN.Name = "tbTLN"
        Me.tbTLN.Size = New System.Drawing.Size(47, 21)
        Me.tbTLN.TabIndex = 8
        Me.tbTLN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbTLN.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'tbTLD
        '
        Me.tbTLD.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.tbTLD.Location = New System.Drawing.Point(104, 19)
        Me.tbTLD.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.tbTLD.Name = "tbTLD"
        Me.tbTLD.Size = New System.Drawing.Size(47, 21)
        Me.tbTLD.TabIndex = 7
        Me.tbTLD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbTLD.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Tỷ lệ ngang :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Tỷ lệ đứng :"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(87, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "1/"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(87, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "1/"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbbBeMatMSS)
        Me.GroupBox3.Controls.Add(Me.tbMssCoDinh)
        Me.GroupBox3.Controls.Add(Me.rtnMssCoDinh)
        Me.GroupBox3.Controls.Add(Me.rtnMssThayDoi)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox3.Location = New System.Drawing.Point(11, 226)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(323, 69)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mức so sánh"
        '
        'cbbBeMatMSS
        '
        Me.cbbBeMatMSS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbBeMatMSS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbBeMatMSS.FormattingEnabled = True
        Me.cbbBeMatMSS.Items.AddRange(New Object() {"Bề mặt tự nhiên", "Bề mặt thấp nhất"})
        Me.cbbBeMatMSS.Location = New System.Drawing.Point(19, 39)
        Me.cbbBeMatMSS.Name = "cbbBeMatMSS"
        Me.cbbBeMatMSS.Size = New System.Drawing.Size(132, 21)
        Me.cbbBeMatMSS.TabIndex = 16
        '
        'tbMssCoDinh
        '
        Me.tbMssCoDinh.Location = New System.Drawing.Point(242, 18)
        Me.tbMssCoDinh.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.tbMssCoDinh.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.tbMssCoDinh.Name = "tbMssCoDinh"
        Me.tbMssCoDinh.Size = New System.Drawing.Size(56, 21)
        Me.tbMssCoDinh.TabIndex = 15
        Me.tbMssCoDinh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbMssCoDinh.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'rtnMssCoDinh
        '
        Me.rtnMssCoDinh.AutoSize = True
        Me.rtnMssCoDinh.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnMssCoDinh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnMssCoDinh.Location = New System.Drawing.Point(171, 18)
        Me.rtnMssCoDinh.Name = "rtnMssCoDinh"
        Me.rtnMssCoDinh.Size = New System.Drawing.Size(61, 17)
        Me.rtnMssCoDinh.TabIndex = 14
        Me.rtnMssCoDinh.Text = "Cố định"
        Me.rtnMssCoDinh.UseVisualStyleBackColor = True
        '
        'rtnMssThayDoi
        '
        Me.rtnMssThayDoi.AutoSize = True
        Me.rtnMssThayDoi.Checked = True
        Me.rtnMssThayDoi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnMssThayDoi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnMssThayDoi.Location = New System.Drawing.Point(9, 18)
        Me.rtnMssThayDoi.Name = "rtnMssThayDoi"
        Me.rtnMssThayDoi.Size = New System.Drawing.Size(145, 17)
        Me.rtnMssThayDoi.TabIndex = 13
        Me.rtnMssThayDoi.TabStop = True
        Me.rtnMssThayDoi.Text = "Thay đổi theo mặt phẳng"
        Me.rtnMssThayDoi.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(298, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "(m)"
        '
        'cbbPrecision
        '
        Me.cbbPrecision.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbbPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPrecision.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbPrecision.FormattingEnabled = True
        Me.cbbPrecision.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        Me.cbbPrecision.Location = New System.Drawing.Point(77, 16)
        Me.cbbPrecision.Name = "cbbPrecision"
        Me.cbbPrecision.Size = New System.Drawing.Size(69, 21)
        Me.cbbPrecision.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Cao độ"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.MenuStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ThiếtLậpToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MenuStrip1.Size = New System.Drawing.Size(344, 24)
        Me.MenuStrip1.TabIndex = 18
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ThiếtLậpToolStripMenuItem
        '
        Me.ThiếtLậpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingDauTracDoc, Me.SettingCachTheHien, Me.ToolStripSeparator1, Me.HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem})
        Me.ThiếtLậpToolStripMenuItem.Name = "ThiếtLậpToolStripMenuItem"
        Me.ThiếtLậpToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.ThiếtLậpToolStripMenuItem.Text = "&Cài đặt"
        '
        'SettingDauTracDoc
        '
        Me.SettingDauTracDoc.Image = CType(resources.GetObject("SettingDauTracDoc.Image"), System.Drawing.Image)
        Me.SettingDauTracDoc.Name = "SettingDauTracDoc"
        Me.SettingDauTracDoc.Size = New System.Drawing.Size(217, 22)
        Me.SettingDauTracDoc.Text = "Hiệu chỉnh đầu trắc &dọc"
        '
        'SettingCachTheHien
        '
        Me.SettingCachTheHien.Image = CType(resources.GetObject("SettingCachTheHien.Image"), System.Drawing.Image)
        Me.SettingCachTheHien.Name = "SettingCachTheHien"
        Me.SettingCachTheHien.Size = New System.Drawing.Size(217, 22)
        Me.SettingCachTheHien.Text = "Hiệu chỉnh cách &thể hiện"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(214, 6)
        '
        'HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem
        '
        Me.HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem.Image = CType(resources.GetObject("HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem.Name = "HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem"
        Me.HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem.Text = "&Hiệu chỉnh tiêu đề trắc dọc"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.About})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.HelpToolStripMenuItem.Text = "&Trợ giúp"
        '
        'About
        '
        Me.About.Image = CType(resources.GetObject("About.Image"), System.Drawing.Image)
        Me.About.Name = "About"
        Me.About.Size = New System.Drawing.Size(189, 22)
        Me.About.Text = "&Thông tin ứng dụng..."
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(6, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Chiều dài"
        '
        'cbbLengthPrecision
        '
        Me.cbbLengthPrecision.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbbLengthPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbLengthPrecision.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbLengthPrecision.FormattingEnabled = True
        Me.cbbLengthPrecision.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        Me.cbbLengthPrecision.Location = New System.Drawing.Point(77, 42)
        Me.cbbLengthPrecision.Name = "cbbLengthPrecision"
        Me.cbbLengthPrecision.Size = New System.Drawing.Size(69, 21)
        Me.cbbLengthPrecision.TabIndex = 11
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cbbPrecision)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.cbbLengthPrecision)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox4.Location = New System.Drawing.Point(176, 149)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(158, 73)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Làm tròn số"
        '
        'DatabaseExcel
        '
        Me.DatabaseExcel.AllowUserToAddRows = False
        Me.DatabaseExcel.AllowUserToDeleteRows = False
        Me.DatabaseExcel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseExcel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DatabaseExcel.Location = New System.Drawing.Point(243, 4)
        Me.DatabaseExcel.Name = "DatabaseExcel"
        Me.DatabaseExcel.Size = New System.Drawing.Size(0, 0)
        Me.DatabaseExcel.TabIndex = 21
        Me.DatabaseExcel.Visible = False
        '
        'Dlg_TDVeTracDoc
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(344, 341)
        Me.ControlBox = False
        Me.Controls.Add(Me.DatabaseExcel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_TDVeTracDoc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = " ZENLATO - Vẽ trắc dọc thoát nước"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.tbSoLuongCong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.tbTLN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbTLD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.tbMssCoDinh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.DatabaseExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
