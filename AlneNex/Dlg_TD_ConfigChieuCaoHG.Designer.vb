<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_TD_ConfigChieuCaoHG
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Rb_ChieuCaoHG1 = New System.Windows.Forms.RadioButton
        Me.Rb_ChieuCaoHG2 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Cb_ShowBetongLot = New System.Windows.Forms.CheckBox
        Me.Num_HDayHG = New System.Windows.Forms.NumericUpDown
        Me.Num_HBetongLot = New System.Windows.Forms.NumericUpDown
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Num_HDayHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Num_HBetongLot, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(104, 148)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 30)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Thể hiện phần chiều cao hố ga"
        '
        'Rb_ChieuCaoHG1
        '
        Me.Rb_ChieuCaoHG1.AutoSize = True
        Me.Rb_ChieuCaoHG1.Checked = True
        Me.Rb_ChieuCaoHG1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rb_ChieuCaoHG1.Location = New System.Drawing.Point(12, 31)
        Me.Rb_ChieuCaoHG1.Name = "Rb_ChieuCaoHG1"
        Me.Rb_ChieuCaoHG1.Size = New System.Drawing.Size(160, 17)
        Me.Rb_ChieuCaoHG1.TabIndex = 3
        Me.Rb_ChieuCaoHG1.TabStop = True
        Me.Rb_ChieuCaoHG1.Text = "Tính đến đáy trên của hố ga"
        Me.Rb_ChieuCaoHG1.UseVisualStyleBackColor = True
        '
        'Rb_ChieuCaoHG2
        '
        Me.Rb_ChieuCaoHG2.AutoSize = True
        Me.Rb_ChieuCaoHG2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rb_ChieuCaoHG2.Location = New System.Drawing.Point(12, 54)
        Me.Rb_ChieuCaoHG2.Name = "Rb_ChieuCaoHG2"
        Me.Rb_ChieuCaoHG2.Size = New System.Drawing.Size(161, 17)
        Me.Rb_ChieuCaoHG2.TabIndex = 4
        Me.Rb_ChieuCaoHG2.Text = "Tính đến đáy dưới của hố ga"
        Me.Rb_ChieuCaoHG2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(30, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Chiều dày bản đáy hố ga"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(210, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "(m)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(30, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Chiều dày bê tông lót"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(210, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "(m)"
        '
        'Cb_ShowBetongLot
        '
        Me.Cb_ShowBetongLot.AutoSize = True
        Me.Cb_ShowBetongLot.Checked = True
        Me.Cb_ShowBetongLot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_ShowBetongLot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cb_ShowBetongLot.Location = New System.Drawing.Point(12, 100)
        Me.Cb_ShowBetongLot.Name = "Cb_ShowBetongLot"
        Me.Cb_ShowBetongLot.Size = New System.Drawing.Size(139, 17)
        Me.Cb_ShowBetongLot.TabIndex = 6
        Me.Cb_ShowBetongLot.Text = "Thể hiện lớp bê tông lót"
        Me.Cb_ShowBetongLot.UseVisualStyleBackColor = True
        '
        'Num_HDayHG
        '
        Me.Num_HDayHG.DecimalPlaces = 2
        Me.Num_HDayHG.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.Num_HDayHG.Location = New System.Drawing.Point(161, 77)
        Me.Num_HDayHG.Name = "Num_HDayHG"
        Me.Num_HDayHG.Size = New System.Drawing.Size(46, 20)
        Me.Num_HDayHG.TabIndex = 7
        Me.Num_HDayHG.Value = New Decimal(New Integer() {2, 0, 0, 65536})
        '
        'Num_HBetongLot
        '
        Me.Num_HBetongLot.DecimalPlaces = 2
        Me.Num_HBetongLot.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.Num_HBetongLot.Location = New System.Drawing.Point(161, 120)
        Me.Num_HBetongLot.Name = "Num_HBetongLot"
        Me.Num_HBetongLot.Size = New System.Drawing.Size(46, 20)
        Me.Num_HBetongLot.TabIndex = 7
        Me.Num_HBetongLot.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'Dlg_TD_ConfigChieuCaoHG
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(256, 188)
        Me.Controls.Add(Me.Num_HBetongLot)
        Me.Controls.Add(Me.Num_HDayHG)
        Me.Controls.Add(Me.Cb_ShowBetongLot)
        Me.Controls.Add(Me.Rb_ChieuCaoHG2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Rb_ChieuCaoHG1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_TD_ConfigChieuCaoHG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hiệu chỉnh thể hiện chiều cao hố ga"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.Num_HDayHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Num_HBetongLot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Rb_ChieuCaoHG1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_ChieuCaoHG2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Cb_ShowBetongLot As System.Windows.Forms.CheckBox
    Friend WithEvents Num_HDayHG As System.Windows.Forms.NumericUpDown
    Friend WithEvents Num_HBetongLot As System.Windows.Forms.NumericUpDown

End Class
