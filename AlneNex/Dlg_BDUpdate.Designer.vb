<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_BDUpdate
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.CbUpdateCong = New System.Windows.Forms.CheckBox()
        Me.CbUpdateHG = New System.Windows.Forms.CheckBox()
        Me.DBExcelMah = New System.Windows.Forms.DataGridView()
        Me.DBExcelAct = New System.Windows.Forms.DataGridView()
        Me.CbBD_LoaiCong = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbDLShortLength = New System.Windows.Forms.CheckBox()
        Me.tbDLi_Length = New System.Windows.Forms.TextBox()
        Me.rtnDLi = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rtnDL = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbbLengthPrecision = New System.Windows.Forms.ComboBox()
        Me.cbbPrecision = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DBExcelMah, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DBExcelAct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(164, 203)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(160, 36)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(72, 30)
        Me.OK_Button.TabIndex = 12
        Me.OK_Button.Text = "Cập nhật"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(84, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(72, 30)
        Me.Cancel_Button.TabIndex = 13
        Me.Cancel_Button.Text = "Đóng"
        '
        'CbUpdateCong
        '
        Me.CbUpdateCong.AutoSize = True
        Me.CbUpdateCong.Checked = True
        Me.CbUpdateCong.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbUpdateCong.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.CbUpdateCong.Location = New System.Drawing.Point(16, 11)
        Me.CbUpdateCong.Name = "CbUpdateCong"
        Me.CbUpdateCong.Size = New System.Drawing.Size(131, 17)
        Me.CbUpdateCong.TabIndex = 0
        Me.CbUpdateCong.Text = "Cập nhật dữ liệu cống"
        Me.CbUpdateCong.UseVisualStyleBackColor = True
        '
        'CbUpdateHG
        '
        Me.CbUpdateHG.AutoSize = True
        Me.CbUpdateHG.Checked = True
        Me.CbUpdateHG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbUpdateHG.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.CbUpdateHG.Location = New System.Drawing.Point(175, 11)
        Me.CbUpdateHG.Name = "CbUpdateHG"
        Me.CbUpdateHG.Size = New System.Drawing.Size(135, 17)
        Me.CbUpdateHG.TabIndex = 1
        Me.CbUpdateHG.Text = "Cập nhật dữ liệu hố ga"
        Me.CbUpdateHG.UseVisualStyleBackColor = True
        '
        'DBExcelMah
        '
        Me.DBExcelMah.AllowUserToAddRows = False
        Me.DBExcelMah.AllowUserToDeleteRows = False
        Me.DBExcelMah.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DBExcelMah.ColumnHeadersVisible = False
        Me.DBExcelMah.Location = New System.Drawing.Point(365, 8)
        Me.DBExcelMah.Name = "DBExcelMah"
        Me.DBExcelMah.ReadOnly = True
        Me.DBExcelMah.Size = New System.Drawing.Size(107, 36)
        Me.DBExcelMah.TabIndex = 2
        Me.DBExcelMah.Visible = False
        '
        'DBExcelAct
        '
        Me.DBExcelAct.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DBExcelAct.Location = New System.Drawing.Point(478, 8)
        Me.DBExcelAct.Name = "DBExcelAct"
        Me.DBExcelAct.Size = New System.Drawing.Size(93, 36)
        Me.DBExcelAct.TabIndex = 2
        Me.DBExcelAct.Visible = False
        '
        'CbBD_LoaiCong
        '
        Me.CbBD_LoaiCong.AutoSize = True
        Me.CbBD_LoaiCong.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.CbBD_LoaiCong.Location = New System.Drawing.Point(12, 88)
        Me.CbBD_LoaiCong.Name = "CbBD_LoaiCong"
        Me.CbBD_LoaiCong.Size = New System.Drawing.Size(154, 17)
        Me.CbBD_LoaiCong.TabIndex = 10
        Me.CbBD_LoaiCong.Text = "Ghi chú loại cống H10, H30"
        Me.CbBD_LoaiCong.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbDLShortLength)
        Me.GroupBox3.Controls.Add(Me.tbDLi_Length)
        Me.GroupBox3.Controls.Add(Me.CbBD_LoaiCong)
        Me.GroupBox3.Controls.Add(Me.rtnDLi)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.rtnDL)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(10, 87)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(309, 111)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ghi chú đường ống"
        '
        'cbDLShortLength
        '
        Me.cbDLShortLength.AutoSize = True
        Me.cbDLShortLength.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cbDLShortLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDLShortLength.Location = New System.Drawing.Point(29, 65)
        Me.cbDLShortLength.Name = "cbDLShortLength"
        Me.cbDLShortLength.Size = New System.Drawing.Size(177, 17)
        Me.cbDLShortLength.TabIndex = 8
        Me.cbDLShortLength.Text = "Chỉ ghi D - L những đoạn có  L<"
        Me.cbDLShortLength.UseVisualStyleBackColor = True
        '
        'tbDLi_Length
        '
        Me.tbDLi_Length.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDLi_Length.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDLi_Length.Location = New System.Drawing.Point(207, 63)
        Me.tbDLi_Length.Name = "tbDLi_Length"
        Me.tbDLi_Length.Size = New System.Drawing.Size(36, 20)
        Me.tbDLi_Length.TabIndex = 9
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
        Me.rtnDLi.TabIndex = 7
        Me.rtnDLi.TabStop = True
        Me.rtnDLi.Text = "Đường kính (D) - Chiều dài (L) - Độ dốc (i)"
        Me.rtnDLi.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(244, 66)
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
        Me.rtnDL.TabIndex = 6
        Me.rtnDL.Text = "Đường kính (D) - Chiều dài (L)"
        Me.rtnDL.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbbLengthPrecision)
        Me.GroupBox5.Controls.Add(Me.cbbPrecision)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(10, 35)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(309, 46)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Làm tròn số"
        '
        'cbbLengthPrecision
        '
        Me.cbbLengthPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbLengthPrecision.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbLengthPrecision.FormattingEnabled = True
        Me.cbbLengthPrecision.Items.AddRange(New Object() {"0", "0.0", "0.00"})
        Me.cbbLengthPrecision.Location = New System.Drawing.Point(240, 17)
        Me.cbbLengthPrecision.Name = "cbbLengthPrecision"
        Me.cbbLengthPrecision.Size = New System.Drawing.Size(63, 21)
        Me.cbbLengthPrecision.TabIndex = 4
        '
        'cbbPrecision
        '
        Me.cbbPrecision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPrecision.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbPrecision.FormattingEnabled = True
        Me.cbbPrecision.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        Me.cbbPrecision.Location = New System.Drawing.Point(82, 17)
        Me.cbbPrecision.Name = "cbbPrecision"
        Me.cbbPrecision.Size = New System.Drawing.Size(63, 21)
        Me.cbbPrecision.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(160, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Chiều dài cống"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(7, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Cao độ hố ga"
        '
        'Dlg_BDUpdate
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(328, 241)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.DBExcelAct)
        Me.Controls.Add(Me.DBExcelMah)
        Me.Controls.Add(Me.CbUpdateHG)
        Me.Controls.Add(Me.CbUpdateCong)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_BDUpdate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ZENLATO - Cập nhật bình đồ"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.DBExcelMah, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DBExcelAct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents CbUpdateCong As System.Windows.Forms.CheckBox
    Friend WithEvents CbUpdateHG As System.Windows.Forms.CheckBox
    Friend WithEvents DBExcelMah As System.Windows.Forms.DataGridView
    Friend WithEvents DBExcelAct As System.Windows.Forms.DataGridView
    Friend WithEvents CbBD_LoaiCong As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDLShortLength As System.Windows.Forms.CheckBox
    Friend WithEvents tbDLi_Length As System.Windows.Forms.TextBox
    Friend WithEvents rtnDLi As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rtnDL As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbbLengthPrecision As System.Windows.Forms.ComboBox
    Friend WithEvents cbbPrecision As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
