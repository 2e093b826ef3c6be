<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_TDXref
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dlg_TDXref))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.rtnHGNotBound = New System.Windows.Forms.RadioButton()
        Me.rtnHGBound = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rtnPOutside = New System.Windows.Forms.RadioButton()
        Me.rtnPInside = New System.Windows.Forms.RadioButton()
        Me.tbXrefLength = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnXrefClick = New System.Windows.Forms.Button()
        Me.tbXrefPath = New System.Windows.Forms.TextBox()
        Me.tbXrefLeft = New System.Windows.Forms.TextBox()
        Me.tbXrefBottom = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbXrefY = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbXrefX = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbXrefRight = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CbVeDuongTuNhien = New System.Windows.Forms.CheckBox()
        Me.CbVeDuongThietKe = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(363, 353)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(164, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(76, 30)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.Location = New System.Drawing.Point(85, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(76, 30)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Đóng"
        '
        'rtnHGNotBound
        '
        Me.rtnHGNotBound.AutoSize = True
        Me.rtnHGNotBound.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnHGNotBound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnHGNotBound.Location = New System.Drawing.Point(141, 19)
        Me.rtnHGNotBound.Name = "rtnHGNotBound"
        Me.rtnHGNotBound.Size = New System.Drawing.Size(90, 17)
        Me.rtnHGNotBound.TabIndex = 1
        Me.rtnHGNotBound.Text = "Vẽ tường bao"
        Me.ToolTip1.SetToolTip(Me.rtnHGNotBound, "Vẽ nét tường trong và ngoài của hố ga")
        Me.rtnHGNotBound.UseVisualStyleBackColor = True
        '
        'rtnHGBound
        '
        Me.rtnHGBound.AutoSize = True
        Me.rtnHGBound.Checked = True
        Me.rtnHGBound.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnHGBound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnHGBound.Location = New System.Drawing.Point(10, 19)
        Me.rtnHGBound.Name = "rtnHGBound"
        Me.rtnHGBound.Size = New System.Drawing.Size(123, 17)
        Me.rtnHGBound.TabIndex = 0
        Me.rtnHGBound.TabStop = True
        Me.rtnHGBound.Text = "Không vẽ tường bao"
        Me.ToolTip1.SetToolTip(Me.rtnHGBound, "Chỉ vẽ 1 nét hố ga")
        Me.rtnHGBound.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rtnHGNotBound)
        Me.GroupBox1.Controls.Add(Me.rtnHGBound)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox1.Location = New System.Drawing.Point(4, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 42)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tùy chọn vẽ hố ga"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rtnPOutside)
        Me.GroupBox2.Controls.Add(Me.rtnPInside)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox2.Location = New System.Drawing.Point(4, 100)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(300, 42)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tùy chọn vẽ cống"
        '
        'rtnPOutside
        '
        Me.rtnPOutside.AutoSize = True
        Me.rtnPOutside.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnPOutside.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnPOutside.Location = New System.Drawing.Point(141, 18)
        Me.rtnPOutside.Name = "rtnPOutside"
        Me.rtnPOutside.Size = New System.Drawing.Size(155, 17)
        Me.rtnPOutside.TabIndex = 1
        Me.rtnPOutside.Text = "Vẽ nét cống trong và ngoài"
        Me.ToolTip1.SetToolTip(Me.rtnPOutside, "Vẽ nét trong và ngoài của cống")
        Me.rtnPOutside.UseVisualStyleBackColor = True
        '
        'rtnPInside
        '
        Me.rtnPInside.AutoSize = True
        Me.rtnPInside.Checked = True
        Me.rtnPInside.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtnPInside.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtnPInside.Location = New System.Drawing.Point(10, 18)
        Me.rtnPInside.Name = "rtnPInside"
        Me.rtnPInside.Size = New System.Drawing.Size(111, 17)
        Me.rtnPInside.TabIndex = 0
        Me.rtnPInside.TabStop = True
        Me.rtnPInside.Text = "Vẽ nét cống trong"
        Me.ToolTip1.SetToolTip(Me.rtnPInside, "Vẽ 1 nét của cống")
        Me.rtnPInside.UseVisualStyleBackColor = True
        '
        'tbXrefLength
        '
        Me.tbXrefLength.Enabled = False
        Me.tbXrefLength.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefLength.Location = New System.Drawing.Point(240, 94)
        Me.tbXrefLength.Name = "tbXrefLength"
        Me.tbXrefLength.Size = New System.Drawing.Size(46, 21)
        Me.tbXrefLength.TabIndex = 1
        Me.tbXrefLength.Text = "420"
        Me.tbXrefLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.tbXrefLength, "Cách khoảng theo phương ngang của các Xref khung tên được chèn vào")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Bề rộng khung tên (A)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ToolTip1
        '
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.Location = New System.Drawing.Point(262, 17)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 23)
        Me.btnBrowse.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Chọn file Xref khung tên bản vẽ")
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnXrefClick
        '
        Me.btnXrefClick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnXrefClick.Image = CType(resources.GetObject("btnXrefClick.Image"), System.Drawing.Image)
        Me.btnXrefClick.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXrefClick.Location = New System.Drawing.Point(7, 42)
        Me.btnXrefClick.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.btnXrefClick.Name = "btnXrefClick"
        Me.btnXrefClick.Size = New System.Drawing.Size(160, 47)
        Me.btnXrefClick.TabIndex = 24
        Me.btnXrefClick.Text = "Điểm đặt Xref trong Layout"
        Me.btnXrefClick.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnXrefClick, "Chọn điểm đặt khung tên trong Layout")
        Me.btnXrefClick.UseVisualStyleBackColor = True
        '
        'tbXrefPath
        '
        Me.tbXrefPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefPath.Location = New System.Drawing.Point(7, 18)
        Me.tbXrefPath.Name = "tbXrefPath"
        Me.tbXrefPath.Size = New System.Drawing.Size(254, 21)
        Me.tbXrefPath.TabIndex = 22
        Me.tbXrefPath.Text = "C:\"
        Me.ToolTip1.SetToolTip(Me.tbXrefPath, "Đường dẫn Xref khung tên")
        '
        'tbXrefLeft
        '
        Me.tbXrefLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefLeft.Location = New System.Drawing.Point(240, 121)
        Me.tbXrefLeft.Name = "tbXrefLeft"
        Me.tbXrefLeft.Size = New System.Drawing.Size(46, 21)
        Me.tbXrefLeft.TabIndex = 1
        Me.tbXrefLeft.Text = "30"
        Me.tbXrefLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbXrefBottom
        '
        Me.tbXrefBottom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefBottom.Location = New System.Drawing.Point(240, 148)
        Me.tbXrefBottom.Name = "tbXrefBottom"
        Me.tbXrefBottom.Size = New System.Drawing.Size(46, 21)
        Me.tbXrefBottom.TabIndex = 1
        Me.tbXrefBottom.Text = "30"
        Me.tbXrefBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(310, 174)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(220, 174)
        Me.Panel1.TabIndex = 21
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(220, 174)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 20
        Me.PictureBox2.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.tbXrefLeft)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.tbXrefY)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.tbXrefX)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.btnBrowse)
        Me.GroupBox4.Controls.Add(Me.btnXrefClick)
        Me.GroupBox4.Controls.Add(Me.tbXrefPath)
        Me.GroupBox4.Controls.Add(Me.tbXrefRight)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.tbXrefBottom)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.tbXrefLength)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox4.Location = New System.Drawing.Point(4, 147)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(300, 201)
        Me.GroupBox4.TabIndex = 22
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dàn trang Layout"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Khoảng cách lề trái (B)"
        '
        'tbXrefY
        '
        Me.tbXrefY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefY.Location = New System.Drawing.Point(207, 68)
        Me.tbXrefY.Name = "tbXrefY"
        Me.tbXrefY.Size = New System.Drawing.Size(79, 21)
        Me.tbXrefY.TabIndex = 26
        Me.tbXrefY.Text = "0.00000"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(179, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Y="
        '
        'tbXrefX
        '
        Me.tbXrefX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefX.Location = New System.Drawing.Point(207, 45)
        Me.tbXrefX.Name = "tbXrefX"
        Me.tbXrefX.Size = New System.Drawing.Size(79, 21)
        Me.tbXrefX.TabIndex = 25
        Me.tbXrefX.Text = "0.00000"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(179, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "X="
        '
        'tbXrefRight
        '
        Me.tbXrefRight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbXrefRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbXrefRight.Location = New System.Drawing.Point(240, 175)
        Me.tbXrefRight.Name = "tbXrefRight"
        Me.tbXrefRight.Size = New System.Drawing.Size(46, 21)
        Me.tbXrefRight.TabIndex = 1
        Me.tbXrefRight.Text = "10"
        Me.tbXrefRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 179)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Khoảng cách lề phải (D)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Khoảng cách đáy (C)"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = My.Resources.Resources._1_1
        Me.PictureBox1.Location = New System.Drawing.Point(310, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(220, 147)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CbVeDuongTuNhien)
        Me.GroupBox3.Controls.Add(Me.CbVeDuongThietKe)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GroupBox3.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(300, 42)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tùy chọn vẽ đường thiết kế, tự nhiên"
        '
        'CbVeDuongTuNhien
        '
        Me.CbVeDuongTuNhien.AutoSize = True
        Me.CbVeDuongTuNhien.Checked = True
        Me.CbVeDuongTuNhien.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbVeDuongTuNhien.ForeColor = System.Drawing.Color.Black
        Me.CbVeDuongTuNhien.Location = New System.Drawing.Point(141, 20)
        Me.CbVeDuongTuNhien.Name = "CbVeDuongTuNhien"
        Me.CbVeDuongTuNhien.Size = New System.Drawing.Size(115, 17)
        Me.CbVeDuongTuNhien.TabIndex = 2
        Me.CbVeDuongTuNhien.Text = "Vẽ đường tự nhiên"
        Me.CbVeDuongTuNhien.UseVisualStyleBackColor = True
        '
        'CbVeDuongThietKe
        '
        Me.CbVeDuongThietKe.AutoSize = True
        Me.CbVeDuongThietKe.Checked = True
        Me.CbVeDuongThietKe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbVeDuongThietKe.ForeColor = System.Drawing.Color.Black
        Me.CbVeDuongThietKe.Location = New System.Drawing.Point(10, 20)
        Me.CbVeDuongThietKe.Name = "CbVeDuongThietKe"
        Me.CbVeDuongThietKe.Size = New System.Drawing.Size(111, 17)
        Me.CbVeDuongThietKe.TabIndex = 2
        Me.CbVeDuongThietKe.Text = "Vẽ đường thiết kế"
        Me.CbVeDuongThietKe.UseVisualStyleBackColor = True
        '
        'Dlg_TDXref
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(535, 391)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_TDXref"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " ZENLATO - Hiệu chỉnh cách thể hiện"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rtnHGNotBound As System.Windows.Forms.RadioButton
    Friend WithEvents rtnHGBound As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rtnPOutside As System.Windows.Forms.RadioButton
    Friend WithEvents rtnPInside As System.Windows.Forms.RadioButton
    Friend WithEvents tbXrefLength As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents tbXrefLeft As System.Windows.Forms.TextBox
    Friend WithEvents tbXrefBottom As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbXrefY As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbXrefX As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnXrefClick As System.Windows.Forms.Button
    Friend WithEvents tbXrefPath As System.Windows.Forms.TextBox
    Friend WithEvents tbXrefRight As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbVeDuongTuNhien As System.Windows.Forms.CheckBox
    Friend WithEvents CbVeDuongThietKe As System.Windows.Forms.CheckBox

End Class
