<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_BDVeBinhDo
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dlg_BDVeBinhDo))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.NudBD_WidthFactor = New System.Windows.Forms.NumericUpDown()
        Me.NudBD_TextHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbbPrecision = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbEnd = New System.Windows.Forms.NumericUpDown()
        Me.tbStart = New System.Windows.Forms.NumericUpDown()
        Me.RtnVeDoanCong = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RtnVeTatCa = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nmGocQuayCDHG = New System.Windows.Forms.NumericUpDown()
        Me.rtnFixed0 = New System.Windows.Forms.RadioButton()
        Me.rtnRotate = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CbBD_LoaiCong = New System.Windows.Forms.CheckBox()
        Me.cbDLShortLength = New System.Windows.Forms.CheckBox()
        Me.tbDLi_Length = New System.Windows.Forms.TextBox()
        Me.rtnDLi = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rtnDL = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbbLengthPrecision = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DatabaseExcel = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NudBD_WidthFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudBD_TextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tbEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nmGocQuayCDHG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DatabaseExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(164, 324)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(160, 36)
        Me.TableLayoutPanel1.TabIndex = 21
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.Location = New System.Drawing.Point(84, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(72, 30)
        Me.Cancel_Button.TabIndex = 23
        Me.Cancel_Button.Text = "Đóng"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(72, 30)
        Me.OK_Button.TabIndex = 22
        Me.OK_Button.Text = "Vẽ bình đồ"
        '
        'NudBD_WidthFactor
        '
        Me.NudBD_WidthFactor.DecimalPlaces = 2
        Me.NudBD_WidthFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudBD_WidthFactor.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NudBD_WidthFactor.Location = New System.Drawing.Point(81, 45)
        Me.NudBD_WidthFactor.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NudBD_WidthFactor.Minimum = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NudBD_WidthFactor.Name = "NudBD_WidthFactor"
        Me.NudBD_WidthFactor.Size = New System.Drawing.Size(55, 20)
        Me.NudBD_WidthFactor.TabIndex = 17
        Me.NudBD_WidthFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudBD_WidthFactor.Value = New Decimal(New Integer() {9, 0, 0, 65536})
        '
        'NudBD_TextHeight
        '
        Me.NudBD_TextHeight.DecimalPlaces = 1
        Me.NudBD_TextHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudBD_TextHeight.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NudBD_TextHeight.Location = New System.Drawing.Point(81, 20)
        Me.NudBD_TextHeight.Name = "NudBD_TextHeight"
        Me.NudBD_TextHeight.Size = New System.Drawing.Size(55, 20)
        Me.NudBD_TextHeight.TabIndex = 16
        Me.NudBD_TextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudBD_TextHeight.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(7, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Co ngang"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(7, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Chiều cao"
        '
        'cbbPrecision
        '
        Me.cbbPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPrecision.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbPrecision.FormattingEnabled = True
        Me.cbbPrecision.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        Me.cbbPrecision.Location = New System.Drawing.Point(90, 19)
        Me.cbbPrecision.Name = "cbbPrecision"
        Me.cbbPrecision.Size = New System.Drawing.Size(63, 21)
        Me.cbbPrecision.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbEnd)
        Me.GroupBox1.Controls.Add(Me.tbStart)
        Me.GroupBox1.Controls.Add(Me.RtnVeDoanCong)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.RtnVeTatCa)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(315, 68)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tùy chọn vẽ bình đồ"
        '
        'tbEnd
        '
        Me.tbEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbEnd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbEnd.Location = New System.Drawing.Point(255, 42)
        Me.tbEnd.Maximum = New Decimal(New Integer() {88157, 0, 0, 0})
        Me.tbEnd.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbEnd.Name = "tbEnd"
        Me.tbEnd.Size = New System.Drawing.Size(50, 21)
        Me.tbEnd.TabIndex = 4
        Me.tbEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbEnd.Value = New Decimal(New Integer() {88157, 0, 0, 0})
        '
        'tbStart
        '
        Me.tbStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbStart.Location = New System.Drawing.Point(187, 42)
        Me.tbStart.Maximum = New Decimal(New Integer() {88157, 0, 0, 0})
        Me.tbStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbStart.Name = "tbStart"
        Me.tbStart.Size = New System.Drawing.Size(50, 21)
        Me.tbStart.TabIndex = 3
        Me.tbStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RtnVeDoanCong
        '
        Me.RtnVeDoanCong.AutoSize = True
        Me.RtnVeDoanCong.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RtnVeDoanCong.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RtnVeDoanCong.Location = New System.Drawing.Point(10, 42)
        Me.RtnVeDoanCong.Name = "RtnVeDoanCong"
        Me.RtnVeDoanCong.Size = New System.Drawing.Size(90, 17)
        Me.RtnVeDoanCong.TabIndex = 2
        Me.RtnVeDoanCong.Text = "Vẽ đoạn cống"
        Me.RtnVeDoanCong.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(241, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "-"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(156, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "STT"
        '
        'RtnVeTatCa
        '
        Me.RtnVeTatCa.AutoSize = True
        Me.RtnVeTatCa.Checked = True
        Me.RtnVeTatCa.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RtnVeTatCa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RtnVeTatCa.Location = New System.Drawing.Point(10, 19)
        Me.RtnVeTatCa.Name = "RtnVeTatCa"
        Me.RtnVeTatCa.Size = New System.Drawing.Size(125, 17)
        Me.RtnVeTatCa.TabIndex = 1
        Me.RtnVeTatCa.TabStop = True
        Me.RtnVeTatCa.Text = "Vẽ tất cả tuyến cống"
        Me.RtnVeTatCa.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Cao độ hố ga"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nmGocQuayCDHG)
        Me.GroupBox2.Controls.Add(Me.rtnFixed0)
        Me.GroupBox2.Controls.Add(Me.rtnRotate)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(6, 78)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(315, 44)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Góc quay cao độ hố ga"
        '
        'nmGocQuayCDHG
        '
        Me.nmGocQuayCDHG.Location = New System.Drawing.Point(130, 20)
        Me.nmGocQuayCDHG.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.nmGocQuayCDHG.Name = "nmGocQuayCDHG"
        Me.nmGocQuayCDHG.Size = New System.Drawing.Size(41, 20)
        Me.nmGocQuayCDHG.TabIndex = 7
        '
        'rtnFixed0
        '
        Me.rtnFixed0.AutoSize = True
        Me.rtnFixed0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnFixed0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnFixed0.Location = New System.Drawing.Point(10, 20)
        Me.rtnFixed0.Name = "rtnFixed0"
        Me.rtnFixed0.Size = New System.Drawing.Size(123, 17)
        Me.rtnFixed0.TabIndex = 6
        Me.rtnFixed0.Text = "Góc quay cố định (°)"
        Me.rtnFixed0.UseVisualStyleBackColor = True
        '
        'rtnRotate
        '
        Me.rtnRotate.AutoSize = True
        Me.rtnRotate.Checked = True
        Me.rtnRotate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnRotate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnRotate.Location = New System.Drawing.Point(185, 20)
        Me.rtnRotate.Name = "rtnRotate"
        Me.rtnRotate.Size = New System.Drawing.Size(103, 17)
        Me.rtnRotate.TabIndex = 8
        Me.rtnRotate.TabStop = True
        Me.rtnRotate.Text = "Quay theo tuyến"
        Me.rtnRotate.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CbBD_LoaiCong)
        Me.GroupBox3.Controls.Add(Me.cbDLShortLength)
        Me.GroupBox3.Controls.Add(Me.tbDLi_Length)
        Me.GroupBox3.Controls.Add(Me.rtnDLi)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.rtnDL)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(5, 128)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(316, 111)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ghi chú đường ống"
        '
        'CbBD_LoaiCong
        '
        Me.CbBD_LoaiCong.AutoSize = True
        Me.CbBD_LoaiCong.Location = New System.Drawing.Point(10, 88)
        Me.CbBD_LoaiCong.Name = "CbBD_LoaiCong"
        Me.CbBD_LoaiCong.Size = New System.Drawing.Size(158, 17)
        Me.CbBD_LoaiCong.TabIndex = 14
        Me.CbBD_LoaiCong.Text = "Ghi chú loại cống H10, H30"
        Me.CbBD_LoaiCong.UseVisualStyleBackColor = True
        '
        'cbDLShortLength
        '
        Me.cbDLShortLength.AutoSize = True
        Me.cbDLShortLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDLShortLength.Location = New System.Drawing.Point(74, 65)
        Me.cbDLShortLength.Name = "cbDLShortLength"
        Me.cbDLShortLength.Size = New System.Drawing.Size(178, 17)
        Me.cbDLShortLength.TabIndex = 12
        Me.cbDLShortLength.Text = "Chỉ ghi D - L những đoạn có  L<"
        Me.cbDLShortLength.UseVisualStyleBackColor = True
        '
        'tbDLi_Length
        '
        Me.tbDLi_Length.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDLi_Length.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDLi_Length.Location = New System.Drawing.Point(252, 63)
        Me.tbDLi_Length.Name = "tbDLi_Length"
        Me.tbDLi_Length.Size = New System.Drawing.Size(36, 20)
        Me.tbDLi_Length.TabIndex = 13
        Me.tbDLi_Length.Text = "15"
        Me.tbDLi_Length.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rtnDLi
        '
        Me.rtnDLi.AutoSize = True
        Me.rtnDLi.Checked = True
        Me.rtnDLi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnDLi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnDLi.Location = New System.Drawing.Point(10, 42)
        Me.rtnDLi.Name = "rtnDLi"
        Me.rtnDLi.Size = New System.Drawing.Size(225, 17)
        Me.rtnDLi.TabIndex = 11
        Me.rtnDLi.TabStop = True
        Me.rtnDLi.Text = "Đường kính (D) - Chiều dài (L) - Độ dốc (i)"
        Me.rtnDLi.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(289, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "(m)"
        '
        'rtnDL
        '
        Me.rtnDL.AutoSize = True
        Me.rtnDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnDL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnDL.Location = New System.Drawing.Point(11, 19)
        Me.rtnDL.Name = "rtnDL"
        Me.rtnDL.Size = New System.Drawing.Size(168, 17)
        Me.rtnDL.TabIndex = 10
        Me.rtnDL.Text = "Đường kính (D) - Chiều dài (L)"
        Me.rtnDL.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.NudBD_TextHeight)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.NudBD_WidthFactor)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(6, 245)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(147, 73)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Định dạng text"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbbLengthPrecision)
        Me.GroupBox5.Controls.Add(Me.cbbPrecision)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(159, 245)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(162, 73)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Làm tròn số"
        '
        'cbbLengthPrecision
        '
        Me.cbbLengthPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbLengthPrecision.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbLengthPrecision.FormattingEnabled = True
        Me.cbbLengthPrecision.Items.AddRange(New Object() {"0", "0.0", "0.00"})
        Me.cbbLengthPrecision.Location = New System.Drawing.Point(90, 44)
        Me.cbbLengthPrecision.Name = "cbbLengthPrecision"
        Me.cbbLengthPrecision.Size = New System.Drawing.Size(63, 21)
        Me.cbbLengthPrecision.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Chiều dài cống"
        '
        'DatabaseExcel
        '
        Me.DatabaseExcel.AllowUserToAddRows = False
        Me.DatabaseExcel.AllowUserToDeleteRows = False
        Me.DatabaseExcel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DatabaseExcel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DatabaseExcel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DatabaseExcel.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DatabaseExcel.DefaultCellStyle = DataGridViewCellStyle2
        Me.DatabaseExcel.Location = New System.Drawing.Point(6, 322)
        Me.DatabaseExcel.Name = "DatabaseExcel"
        Me.DatabaseExcel.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DatabaseExcel.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DatabaseExcel.RowHeadersVisible = False
        Me.DatabaseExcel.Size = New System.Drawing.Size(116, 34)
        Me.DatabaseExcel.TabIndex = 20
        Me.DatabaseExcel.Visible = False
        '
        'Dlg_BDVeBinhDo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(330, 363)
        Me.ControlBox = False
        Me.Controls.Add(Me.DatabaseExcel)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_BDVeBinhDo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " ZENLATO - Vẽ bình đồ thoát nước"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NudBD_WidthFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudBD_TextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.tbEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nmGocQuayCDHG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.DatabaseExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NudBD_WidthFactor As Windows.Forms.NumericUpDown
    Friend WithEvents NudBD_TextHeight As Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents cbbPrecision As Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents RtnVeDoanCong As Windows.Forms.RadioButton
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents RtnVeTatCa As Windows.Forms.RadioButton
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents rtnFixed0 As Windows.Forms.RadioButton
    Friend WithEvents rtnRotate As Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As Windows.Forms.GroupBox
    Friend WithEvents rtnDLi As Windows.Forms.RadioButton
    Friend WithEvents rtnDL As Windows.Forms.RadioButton
    Friend WithEvents cbDLShortLength As Windows.Forms.CheckBox
    Friend WithEvents tbDLi_Length As Windows.Forms.TextBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents OK_Button As Windows.Forms.Button
    Friend WithEvents Cancel_Button As Windows.Forms.Button
    Friend WithEvents GroupBox4 As Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As Windows.Forms.GroupBox
    Friend WithEvents cbbLengthPrecision As Windows.Forms.ComboBox
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents tbEnd As Windows.Forms.NumericUpDown
    Friend WithEvents tbStart As Windows.Forms.NumericUpDown
    Friend WithEvents CbBD_LoaiCong As Windows.Forms.CheckBox
    Friend WithEvents DatabaseExcel As Windows.Forms.DataGridView
    Friend WithEvents nmGocQuayCDHG As Windows.Forms.NumericUpDown
End Class
