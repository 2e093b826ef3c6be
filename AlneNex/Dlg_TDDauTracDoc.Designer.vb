<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_TDDauTracDoc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dlg_TDDauTracDoc))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TbDTDRow1 = New System.Windows.Forms.TextBox()
        Me.CbbDTDRow10 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow9 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow8 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow7 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow6 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow5 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow4 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow3 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow2 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow1 = New System.Windows.Forms.ComboBox()
        Me.TbDTDRow2 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow3 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow4 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow5 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow6 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow7 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow8 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow9 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow10 = New System.Windows.Forms.TextBox()
        Me.CbDTD1 = New System.Windows.Forms.CheckBox()
        Me.CbDTD2 = New System.Windows.Forms.CheckBox()
        Me.CbDTD3 = New System.Windows.Forms.CheckBox()
        Me.CbDTD4 = New System.Windows.Forms.CheckBox()
        Me.CbDTD5 = New System.Windows.Forms.CheckBox()
        Me.CbDTD6 = New System.Windows.Forms.CheckBox()
        Me.CbDTD7 = New System.Windows.Forms.CheckBox()
        Me.CbDTD8 = New System.Windows.Forms.CheckBox()
        Me.CbDTD9 = New System.Windows.Forms.CheckBox()
        Me.CbDTD10 = New System.Windows.Forms.CheckBox()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CbDTD12 = New System.Windows.Forms.CheckBox()
        Me.CbDTD11 = New System.Windows.Forms.CheckBox()
        Me.TbDTDRow12 = New System.Windows.Forms.TextBox()
        Me.TbDTDRow11 = New System.Windows.Forms.TextBox()
        Me.CbbDTDRow12 = New System.Windows.Forms.ComboBox()
        Me.CbbDTDRow11 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbDTD_TextCase = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbDTD_Length = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbTD_Offset = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NudTD_TextHeight = New System.Windows.Forms.NumericUpDown()
        Me.NudTD_WidthFactor = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudLTS = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NudTD_TextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudTD_WidthFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(419, 334)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(168, 39)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.Location = New System.Drawing.Point(3, 4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 30)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cancel_Button.Location = New System.Drawing.Point(87, 4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Đóng"
        '
        'TbDTDRow1
        '
        Me.TbDTDRow1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow1.Location = New System.Drawing.Point(226, 38)
        Me.TbDTDRow1.Name = "TbDTDRow1"
        Me.TbDTDRow1.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow1.TabIndex = 4
        Me.TbDTDRow1.Text = "10"
        Me.TbDTDRow1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CbbDTDRow10
        '
        Me.CbbDTDRow10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow10.FormattingEnabled = True
        Me.CbbDTDRow10.Location = New System.Drawing.Point(32, 280)
        Me.CbbDTDRow10.Name = "CbbDTDRow10"
        Me.CbbDTDRow10.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow10.TabIndex = 30
        '
        'CbbDTDRow9
        '
        Me.CbbDTDRow9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow9.FormattingEnabled = True
        Me.CbbDTDRow9.Location = New System.Drawing.Point(32, 254)
        Me.CbbDTDRow9.Name = "CbbDTDRow9"
        Me.CbbDTDRow9.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow9.TabIndex = 27
        '
        'CbbDTDRow8
        '
        Me.CbbDTDRow8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow8.FormattingEnabled = True
        Me.CbbDTDRow8.Location = New System.Drawing.Point(32, 227)
        Me.CbbDTDRow8.Name = "CbbDTDRow8"
        Me.CbbDTDRow8.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow8.TabIndex = 24
        '
        'CbbDTDRow7
        '
        Me.CbbDTDRow7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow7.FormattingEnabled = True
        Me.CbbDTDRow7.Location = New System.Drawing.Point(32, 200)
        Me.CbbDTDRow7.Name = "CbbDTDRow7"
        Me.CbbDTDRow7.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow7.TabIndex = 21
        '
        'CbbDTDRow6
        '
        Me.CbbDTDRow6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow6.FormattingEnabled = True
        Me.CbbDTDRow6.Location = New System.Drawing.Point(32, 173)
        Me.CbbDTDRow6.Name = "CbbDTDRow6"
        Me.CbbDTDRow6.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow6.TabIndex = 18
        '
        'CbbDTDRow5
        '
        Me.CbbDTDRow5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow5.FormattingEnabled = True
        Me.CbbDTDRow5.Location = New System.Drawing.Point(32, 146)
        Me.CbbDTDRow5.Name = "CbbDTDRow5"
        Me.CbbDTDRow5.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow5.TabIndex = 15
        '
        'CbbDTDRow4
        '
        Me.CbbDTDRow4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow4.FormattingEnabled = True
        Me.CbbDTDRow4.Location = New System.Drawing.Point(32, 119)
        Me.CbbDTDRow4.Name = "CbbDTDRow4"
        Me.CbbDTDRow4.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow4.TabIndex = 12
        '
        'CbbDTDRow3
        '
        Me.CbbDTDRow3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow3.FormattingEnabled = True
        Me.CbbDTDRow3.Location = New System.Drawing.Point(32, 92)
        Me.CbbDTDRow3.Name = "CbbDTDRow3"
        Me.CbbDTDRow3.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow3.TabIndex = 9
        '
        'CbbDTDRow2
        '
        Me.CbbDTDRow2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow2.FormattingEnabled = True
        Me.CbbDTDRow2.Location = New System.Drawing.Point(32, 65)
        Me.CbbDTDRow2.Name = "CbbDTDRow2"
        Me.CbbDTDRow2.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow2.TabIndex = 6
        '
        'CbbDTDRow1
        '
        Me.CbbDTDRow1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow1.FormattingEnabled = True
        Me.CbbDTDRow1.Location = New System.Drawing.Point(32, 38)
        Me.CbbDTDRow1.Name = "CbbDTDRow1"
        Me.CbbDTDRow1.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow1.TabIndex = 3
        '
        'TbDTDRow2
        '
        Me.TbDTDRow2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow2.Location = New System.Drawing.Point(226, 65)
        Me.TbDTDRow2.Name = "TbDTDRow2"
        Me.TbDTDRow2.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow2.TabIndex = 7
        Me.TbDTDRow2.Text = "10"
        Me.TbDTDRow2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow3
        '
        Me.TbDTDRow3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow3.Location = New System.Drawing.Point(226, 92)
        Me.TbDTDRow3.Name = "TbDTDRow3"
        Me.TbDTDRow3.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow3.TabIndex = 10
        Me.TbDTDRow3.Text = "12"
        Me.TbDTDRow3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow4
        '
        Me.TbDTDRow4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow4.Location = New System.Drawing.Point(226, 119)
        Me.TbDTDRow4.Name = "TbDTDRow4"
        Me.TbDTDRow4.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow4.TabIndex = 13
        Me.TbDTDRow4.Text = "12"
        Me.TbDTDRow4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow5
        '
        Me.TbDTDRow5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow5.Location = New System.Drawing.Point(226, 146)
        Me.TbDTDRow5.Name = "TbDTDRow5"
        Me.TbDTDRow5.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow5.TabIndex = 16
        Me.TbDTDRow5.Text = "12"
        Me.TbDTDRow5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow6
        '
        Me.TbDTDRow6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow6.Location = New System.Drawing.Point(226, 173)
        Me.TbDTDRow6.Name = "TbDTDRow6"
        Me.TbDTDRow6.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow6.TabIndex = 19
        Me.TbDTDRow6.Text = "12"
        Me.TbDTDRow6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow7
        '
        Me.TbDTDRow7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow7.Location = New System.Drawing.Point(226, 200)
        Me.TbDTDRow7.Name = "TbDTDRow7"
        Me.TbDTDRow7.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow7.TabIndex = 22
        Me.TbDTDRow7.Text = "15"
        Me.TbDTDRow7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow8
        '
        Me.TbDTDRow8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow8.Location = New System.Drawing.Point(226, 227)
        Me.TbDTDRow8.Name = "TbDTDRow8"
        Me.TbDTDRow8.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow8.TabIndex = 25
        Me.TbDTDRow8.Text = "12"
        Me.TbDTDRow8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow9
        '
        Me.TbDTDRow9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow9.Location = New System.Drawing.Point(226, 254)
        Me.TbDTDRow9.Name = "TbDTDRow9"
        Me.TbDTDRow9.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow9.TabIndex = 28
        Me.TbDTDRow9.Text = "10"
        Me.TbDTDRow9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow10
        '
        Me.TbDTDRow10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow10.Location = New System.Drawing.Point(226, 281)
        Me.TbDTDRow10.Name = "TbDTDRow10"
        Me.TbDTDRow10.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow10.TabIndex = 31
        Me.TbDTDRow10.Text = "12"
        Me.TbDTDRow10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CbDTD1
        '
        Me.CbDTD1.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD1.Checked = True
        Me.CbDTD1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD1.Location = New System.Drawing.Point(6, 41)
        Me.CbDTD1.Name = "CbDTD1"
        Me.CbDTD1.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD1.TabIndex = 2
        Me.CbDTD1.UseVisualStyleBackColor = True
        '
        'CbDTD2
        '
        Me.CbDTD2.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD2.Checked = True
        Me.CbDTD2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD2.Location = New System.Drawing.Point(6, 68)
        Me.CbDTD2.Name = "CbDTD2"
        Me.CbDTD2.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD2.TabIndex = 5
        Me.CbDTD2.UseVisualStyleBackColor = True
        '
        'CbDTD3
        '
        Me.CbDTD3.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD3.Checked = True
        Me.CbDTD3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD3.Location = New System.Drawing.Point(6, 95)
        Me.CbDTD3.Name = "CbDTD3"
        Me.CbDTD3.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD3.TabIndex = 8
        Me.CbDTD3.UseVisualStyleBackColor = True
        '
        'CbDTD4
        '
        Me.CbDTD4.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD4.Checked = True
        Me.CbDTD4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD4.Location = New System.Drawing.Point(6, 122)
        Me.CbDTD4.Name = "CbDTD4"
        Me.CbDTD4.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD4.TabIndex = 11
        Me.CbDTD4.UseVisualStyleBackColor = True
        '
        'CbDTD5
        '
        Me.CbDTD5.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD5.Checked = True
        Me.CbDTD5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD5.Location = New System.Drawing.Point(6, 149)
        Me.CbDTD5.Name = "CbDTD5"
        Me.CbDTD5.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD5.TabIndex = 14
        Me.CbDTD5.UseVisualStyleBackColor = True
        '
        'CbDTD6
        '
        Me.CbDTD6.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD6.Checked = True
        Me.CbDTD6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD6.Location = New System.Drawing.Point(6, 176)
        Me.CbDTD6.Name = "CbDTD6"
        Me.CbDTD6.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD6.TabIndex = 17
        Me.CbDTD6.UseVisualStyleBackColor = True
        '
        'CbDTD7
        '
        Me.CbDTD7.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD7.Checked = True
        Me.CbDTD7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD7.Location = New System.Drawing.Point(6, 203)
        Me.CbDTD7.Name = "CbDTD7"
        Me.CbDTD7.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD7.TabIndex = 20
        Me.CbDTD7.UseVisualStyleBackColor = True
        '
        'CbDTD8
        '
        Me.CbDTD8.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD8.Checked = True
        Me.CbDTD8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD8.Location = New System.Drawing.Point(6, 230)
        Me.CbDTD8.Name = "CbDTD8"
        Me.CbDTD8.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD8.TabIndex = 23
        Me.CbDTD8.UseVisualStyleBackColor = True
        '
        'CbDTD9
        '
        Me.CbDTD9.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD9.Checked = True
        Me.CbDTD9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD9.Location = New System.Drawing.Point(6, 257)
        Me.CbDTD9.Name = "CbDTD9"
        Me.CbDTD9.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD9.TabIndex = 26
        Me.CbDTD9.UseVisualStyleBackColor = True
        '
        'CbDTD10
        '
        Me.CbDTD10.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD10.Checked = True
        Me.CbDTD10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD10.Location = New System.Drawing.Point(6, 284)
        Me.CbDTD10.Name = "CbDTD10"
        Me.CbDTD10.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD10.TabIndex = 29
        Me.CbDTD10.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectAll.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnSelectAll.Image = CType(resources.GetObject("btnSelectAll.Image"), System.Drawing.Image)
        Me.btnSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectAll.Location = New System.Drawing.Point(309, 207)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(120, 30)
        Me.btnSelectAll.TabIndex = 3
        Me.btnSelectAll.Text = "Chọn tất cả"
        Me.btnSelectAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReset.Location = New System.Drawing.Point(309, 242)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(120, 30)
        Me.btnReset.TabIndex = 4
        Me.btnReset.Text = "Thiết lập mặc định"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CbDTD12)
        Me.GroupBox1.Controls.Add(Me.CbDTD11)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow12)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow11)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow12)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow11)
        Me.GroupBox1.Controls.Add(Me.CbDTD10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CbDTD9)
        Me.GroupBox1.Controls.Add(Me.CbDTD8)
        Me.GroupBox1.Controls.Add(Me.CbDTD7)
        Me.GroupBox1.Controls.Add(Me.CbDTD6)
        Me.GroupBox1.Controls.Add(Me.CbDTD5)
        Me.GroupBox1.Controls.Add(Me.CbDTD4)
        Me.GroupBox1.Controls.Add(Me.CbDTD3)
        Me.GroupBox1.Controls.Add(Me.CbDTD2)
        Me.GroupBox1.Controls.Add(Me.CbDTD1)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow10)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow9)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow8)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow7)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow6)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow5)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow4)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow3)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow2)
        Me.GroupBox1.Controls.Add(Me.TbDTDRow1)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow10)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow9)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow8)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow7)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow6)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow5)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow4)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow3)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow2)
        Me.GroupBox1.Controls.Add(Me.CbbDTDRow1)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox1.Location = New System.Drawing.Point(8, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 362)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Khai báo đầu trắc dọc"
        '
        'CbDTD12
        '
        Me.CbDTD12.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD12.Checked = True
        Me.CbDTD12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD12.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD12.Location = New System.Drawing.Point(6, 338)
        Me.CbDTD12.Name = "CbDTD12"
        Me.CbDTD12.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD12.TabIndex = 35
        Me.CbDTD12.UseVisualStyleBackColor = True
        '
        'CbDTD11
        '
        Me.CbDTD11.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CbDTD11.Checked = True
        Me.CbDTD11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDTD11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbDTD11.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbDTD11.Location = New System.Drawing.Point(6, 311)
        Me.CbDTD11.Name = "CbDTD11"
        Me.CbDTD11.Size = New System.Drawing.Size(20, 15)
        Me.CbDTD11.TabIndex = 32
        Me.CbDTD11.UseVisualStyleBackColor = True
        '
        'TbDTDRow12
        '
        Me.TbDTDRow12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow12.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow12.Location = New System.Drawing.Point(226, 335)
        Me.TbDTDRow12.Name = "TbDTDRow12"
        Me.TbDTDRow12.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow12.TabIndex = 37
        Me.TbDTDRow12.Text = "12"
        Me.TbDTDRow12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TbDTDRow11
        '
        Me.TbDTDRow11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDTDRow11.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TbDTDRow11.Location = New System.Drawing.Point(226, 308)
        Me.TbDTDRow11.Name = "TbDTDRow11"
        Me.TbDTDRow11.Size = New System.Drawing.Size(59, 20)
        Me.TbDTDRow11.TabIndex = 34
        Me.TbDTDRow11.Text = "12"
        Me.TbDTDRow11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CbbDTDRow12
        '
        Me.CbbDTDRow12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow12.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow12.FormattingEnabled = True
        Me.CbbDTDRow12.Location = New System.Drawing.Point(32, 334)
        Me.CbbDTDRow12.Name = "CbbDTDRow12"
        Me.CbbDTDRow12.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow12.TabIndex = 36
        '
        'CbbDTDRow11
        '
        Me.CbbDTDRow11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbbDTDRow11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbbDTDRow11.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.CbbDTDRow11.FormattingEnabled = True
        Me.CbbDTDRow11.Location = New System.Drawing.Point(32, 307)
        Me.CbbDTDRow11.Name = "CbbDTDRow11"
        Me.CbbDTDRow11.Size = New System.Drawing.Size(187, 21)
        Me.CbbDTDRow11.TabIndex = 33
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label9.Location = New System.Drawing.Point(229, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Chiều cao"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label8.Location = New System.Drawing.Point(87, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Đầu trắc dọc"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Vẽ"
        '
        'tbDTD_TextCase
        '
        Me.tbDTD_TextCase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDTD_TextCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tbDTD_TextCase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDTD_TextCase.FormattingEnabled = True
        Me.tbDTD_TextCase.Items.AddRange(New Object() {"CHỮ VIẾT HOA", "Chữ viết thường"})
        Me.tbDTD_TextCase.Location = New System.Drawing.Point(136, 148)
        Me.tbDTD_TextCase.Name = "tbDTD_TextCase"
        Me.tbDTD_TextCase.Size = New System.Drawing.Size(133, 21)
        Me.tbDTD_TextCase.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(7, 151)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Kiểu chữ đầu trắc dọc"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(7, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Chiều dài đầu trắc dọc"
        '
        'tbDTD_Length
        '
        Me.tbDTD_Length.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDTD_Length.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDTD_Length.Location = New System.Drawing.Point(209, 122)
        Me.tbDTD_Length.Name = "tbDTD_Length"
        Me.tbDTD_Length.Size = New System.Drawing.Size(60, 20)
        Me.tbDTD_Length.TabIndex = 5
        Me.tbDTD_Length.Text = "45"
        Me.tbDTD_Length.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Chiều cao chữ trên trắc dọc"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Co ngang chữ trên trắc dọc"
        '
        'tbTD_Offset
        '
        Me.tbTD_Offset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTD_Offset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTD_Offset.Location = New System.Drawing.Point(209, 96)
        Me.tbTD_Offset.Name = "tbTD_Offset"
        Me.tbTD_Offset.Size = New System.Drawing.Size(60, 20)
        Me.tbTD_Offset.TabIndex = 4
        Me.tbTD_Offset.Text = "250"
        Me.tbTD_Offset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(157, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Khoảng cách giữa các trắc dọc"
        '
        'NudTD_TextHeight
        '
        Me.NudTD_TextHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NudTD_TextHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudTD_TextHeight.DecimalPlaces = 1
        Me.NudTD_TextHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudTD_TextHeight.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NudTD_TextHeight.Location = New System.Drawing.Point(209, 15)
        Me.NudTD_TextHeight.Name = "NudTD_TextHeight"
        Me.NudTD_TextHeight.Size = New System.Drawing.Size(60, 20)
        Me.NudTD_TextHeight.TabIndex = 1
        Me.NudTD_TextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudTD_TextHeight.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NudTD_WidthFactor
        '
        Me.NudTD_WidthFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NudTD_WidthFactor.DecimalPlaces = 2
        Me.NudTD_WidthFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudTD_WidthFactor.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NudTD_WidthFactor.Location = New System.Drawing.Point(209, 42)
        Me.NudTD_WidthFactor.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NudTD_WidthFactor.Minimum = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NudTD_WidthFactor.Name = "NudTD_WidthFactor"
        Me.NudTD_WidthFactor.Size = New System.Drawing.Size(60, 20)
        Me.NudTD_WidthFactor.TabIndex = 2
        Me.NudTD_WidthFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudTD_WidthFactor.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Linetype scale"
        '
        'nudLTS
        '
        Me.nudLTS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudLTS.DecimalPlaces = 1
        Me.nudLTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLTS.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudLTS.Location = New System.Drawing.Point(209, 69)
        Me.nudLTS.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudLTS.Name = "nudLTS"
        Me.nudLTS.Size = New System.Drawing.Size(60, 20)
        Me.nudLTS.TabIndex = 3
        Me.nudLTS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudLTS.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbDTD_TextCase)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.nudLTS)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.tbDTD_Length)
        Me.GroupBox2.Controls.Add(Me.tbTD_Offset)
        Me.GroupBox2.Controls.Add(Me.NudTD_WidthFactor)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.NudTD_TextHeight)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(309, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(277, 182)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'Dlg_TDDauTracDoc
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(593, 379)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btnSelectAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_TDDauTracDoc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " ZENLATO - Hiệu chỉnh đầu trắc dọc"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NudTD_TextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudTD_WidthFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TbDTDRow1 As System.Windows.Forms.TextBox
    Friend WithEvents CbbDTDRow10 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow9 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow8 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow7 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow6 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow5 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow4 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow3 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow1 As System.Windows.Forms.ComboBox
    Friend WithEvents TbDTDRow2 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow3 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow4 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow5 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow6 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow7 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow8 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow9 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow10 As System.Windows.Forms.TextBox
    Friend WithEvents CbDTD1 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD2 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD3 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD4 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD5 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD6 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD7 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD8 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD9 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD10 As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbTD_Offset As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbDTD_TextCase As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbDTD_Length As System.Windows.Forms.TextBox
    Friend WithEvents NudTD_TextHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents NudTD_WidthFactor As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudLTS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbDTD12 As System.Windows.Forms.CheckBox
    Friend WithEvents CbDTD11 As System.Windows.Forms.CheckBox
    Friend WithEvents TbDTDRow12 As System.Windows.Forms.TextBox
    Friend WithEvents TbDTDRow11 As System.Windows.Forms.TextBox
    Friend WithEvents CbbDTDRow12 As System.Windows.Forms.ComboBox
    Friend WithEvents CbbDTDRow11 As System.Windows.Forms.ComboBox

End Class
