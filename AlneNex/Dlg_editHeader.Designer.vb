<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_editHeader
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
        Me.lbHeaderName1 = New System.Windows.Forms.Label()
        Me.tbHeaderName1 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName2 = New System.Windows.Forms.Label()
        Me.tbHeaderName2 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName3 = New System.Windows.Forms.Label()
        Me.tbHeaderName3 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName4 = New System.Windows.Forms.Label()
        Me.tbHeaderName4 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName5 = New System.Windows.Forms.Label()
        Me.tbHeaderName5 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName6 = New System.Windows.Forms.Label()
        Me.tbHeaderName6 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName7 = New System.Windows.Forms.Label()
        Me.tbHeaderName7 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName8 = New System.Windows.Forms.Label()
        Me.tbHeaderName8 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName9 = New System.Windows.Forms.Label()
        Me.tbHeaderName9 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName10 = New System.Windows.Forms.Label()
        Me.tbHeaderName10 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName11 = New System.Windows.Forms.Label()
        Me.tbHeaderName11 = New System.Windows.Forms.TextBox()
        Me.lbHeaderName12 = New System.Windows.Forms.Label()
        Me.tbHeaderName12 = New System.Windows.Forms.TextBox()
        Me.btnConfigChieuCaoHG = New System.Windows.Forms.Button()
        Me.btnConfigChieuDai = New System.Windows.Forms.Button()
        Me.btnConfigDotCong = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(275, 328)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 36)
        Me.TableLayoutPanel1.TabIndex = 20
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
        Me.Cancel_Button.Text = "Đóng"
        '
        'lbHeaderName1
        '
        Me.lbHeaderName1.AutoSize = True
        Me.lbHeaderName1.Location = New System.Drawing.Point(12, 15)
        Me.lbHeaderName1.Name = "lbHeaderName1"
        Me.lbHeaderName1.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName1.TabIndex = 0
        Me.lbHeaderName1.Text = "Hàng 1"
        '
        'tbHeaderName1
        '
        Me.tbHeaderName1.Location = New System.Drawing.Point(70, 12)
        Me.tbHeaderName1.Name = "tbHeaderName1"
        Me.tbHeaderName1.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName1.TabIndex = 1
        '
        'lbHeaderName2
        '
        Me.lbHeaderName2.AutoSize = True
        Me.lbHeaderName2.Location = New System.Drawing.Point(12, 41)
        Me.lbHeaderName2.Name = "lbHeaderName2"
        Me.lbHeaderName2.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName2.TabIndex = 2
        Me.lbHeaderName2.Text = "Hàng 2"
        '
        'tbHeaderName2
        '
        Me.tbHeaderName2.Location = New System.Drawing.Point(70, 38)
        Me.tbHeaderName2.Name = "tbHeaderName2"
        Me.tbHeaderName2.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName2.TabIndex = 3
        '
        'lbHeaderName3
        '
        Me.lbHeaderName3.AutoSize = True
        Me.lbHeaderName3.Location = New System.Drawing.Point(12, 67)
        Me.lbHeaderName3.Name = "lbHeaderName3"
        Me.lbHeaderName3.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName3.TabIndex = 4
        Me.lbHeaderName3.Text = "Hàng 3"
        '
        'tbHeaderName3
        '
        Me.tbHeaderName3.Location = New System.Drawing.Point(70, 64)
        Me.tbHeaderName3.Name = "tbHeaderName3"
        Me.tbHeaderName3.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName3.TabIndex = 5
        '
        'lbHeaderName4
        '
        Me.lbHeaderName4.AutoSize = True
        Me.lbHeaderName4.Location = New System.Drawing.Point(12, 93)
        Me.lbHeaderName4.Name = "lbHeaderName4"
        Me.lbHeaderName4.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName4.TabIndex = 6
        Me.lbHeaderName4.Text = "Hàng 4"
        '
        'tbHeaderName4
        '
        Me.tbHeaderName4.Location = New System.Drawing.Point(70, 90)
        Me.tbHeaderName4.Name = "tbHeaderName4"
        Me.tbHeaderName4.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName4.TabIndex = 7
        '
        'lbHeaderName5
        '
        Me.lbHeaderName5.AutoSize = True
        Me.lbHeaderName5.Location = New System.Drawing.Point(12, 119)
        Me.lbHeaderName5.Name = "lbHeaderName5"
        Me.lbHeaderName5.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName5.TabIndex = 8
        Me.lbHeaderName5.Text = "Hàng 5"
        '
        'tbHeaderName5
        '
        Me.tbHeaderName5.Location = New System.Drawing.Point(70, 116)
        Me.tbHeaderName5.Name = "tbHeaderName5"
        Me.tbHeaderName5.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName5.TabIndex = 9
        '
        'lbHeaderName6
        '
        Me.lbHeaderName6.AutoSize = True
        Me.lbHeaderName6.Location = New System.Drawing.Point(12, 145)
        Me.lbHeaderName6.Name = "lbHeaderName6"
        Me.lbHeaderName6.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName6.TabIndex = 10
        Me.lbHeaderName6.Text = "Hàng 6"
        '
        'tbHeaderName6
        '
        Me.tbHeaderName6.Location = New System.Drawing.Point(70, 142)
        Me.tbHeaderName6.Name = "tbHeaderName6"
        Me.tbHeaderName6.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName6.TabIndex = 11
        '
        'lbHeaderName7
        '
        Me.lbHeaderName7.AutoSize = True
        Me.lbHeaderName7.Location = New System.Drawing.Point(12, 171)
        Me.lbHeaderName7.Name = "lbHeaderName7"
        Me.lbHeaderName7.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName7.TabIndex = 12
        Me.lbHeaderName7.Text = "Hàng 7"
        '
        'tbHeaderName7
        '
        Me.tbHeaderName7.Location = New System.Drawing.Point(70, 168)
        Me.tbHeaderName7.Name = "tbHeaderName7"
        Me.tbHeaderName7.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName7.TabIndex = 13
        '
        'btnConfigChieuCaoHG
        '
        Me.btnConfigChieuCaoHG.Location = New System.Drawing.Point(396, 167)
        Me.btnConfigChieuCaoHG.Name = "btnConfigChieuCaoHG"
        Me.btnConfigChieuCaoHG.Size = New System.Drawing.Size(25, 22)
        Me.btnConfigChieuCaoHG.TabIndex = 14
        Me.btnConfigChieuCaoHG.Text = "..."
        '
        'lbHeaderName8
        '
        Me.lbHeaderName8.AutoSize = True
        Me.lbHeaderName8.Location = New System.Drawing.Point(12, 197)
        Me.lbHeaderName8.Name = "lbHeaderName8"
        Me.lbHeaderName8.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName8.TabIndex = 15
        Me.lbHeaderName8.Text = "Hàng 8"
        '
        'tbHeaderName8
        '
        Me.tbHeaderName8.Location = New System.Drawing.Point(70, 194)
        Me.tbHeaderName8.Name = "tbHeaderName8"
        Me.tbHeaderName8.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName8.TabIndex = 16
        '
        'lbHeaderName9
        '
        Me.lbHeaderName9.AutoSize = True
        Me.lbHeaderName9.Location = New System.Drawing.Point(12, 223)
        Me.lbHeaderName9.Name = "lbHeaderName9"
        Me.lbHeaderName9.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName9.TabIndex = 17
        Me.lbHeaderName9.Text = "Hàng 9"
        '
        'tbHeaderName9
        '
        Me.tbHeaderName9.Location = New System.Drawing.Point(70, 220)
        Me.tbHeaderName9.Name = "tbHeaderName9"
        Me.tbHeaderName9.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName9.TabIndex = 18
        '
        'btnConfigChieuDai
        '
        Me.btnConfigChieuDai.Location = New System.Drawing.Point(396, 219)
        Me.btnConfigChieuDai.Name = "btnConfigChieuDai"
        Me.btnConfigChieuDai.Size = New System.Drawing.Size(25, 22)
        Me.btnConfigChieuDai.TabIndex = 19
        Me.btnConfigChieuDai.Text = "..."
        '
        'lbHeaderName10
        '
        Me.lbHeaderName10.AutoSize = True
        Me.lbHeaderName10.Location = New System.Drawing.Point(12, 249)
        Me.lbHeaderName10.Name = "lbHeaderName10"
        Me.lbHeaderName10.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName10.TabIndex = 20
        Me.lbHeaderName10.Text = "Hàng 10"
        '
        'tbHeaderName10
        '
        Me.tbHeaderName10.Location = New System.Drawing.Point(70, 246)
        Me.tbHeaderName10.Name = "tbHeaderName10"
        Me.tbHeaderName10.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName10.TabIndex = 21
        '
        'lbHeaderName11
        '
        Me.lbHeaderName11.AutoSize = True
        Me.lbHeaderName11.Location = New System.Drawing.Point(12, 275)
        Me.lbHeaderName11.Name = "lbHeaderName11"
        Me.lbHeaderName11.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName11.TabIndex = 22
        Me.lbHeaderName11.Text = "Hàng 11"
        '
        'tbHeaderName11
        '
        Me.tbHeaderName11.Location = New System.Drawing.Point(70, 272)
        Me.tbHeaderName11.Name = "tbHeaderName11"
        Me.tbHeaderName11.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName11.TabIndex = 23
        '
        'lbHeaderName12
        '
        Me.lbHeaderName12.AutoSize = True
        Me.lbHeaderName12.Location = New System.Drawing.Point(12, 301)
        Me.lbHeaderName12.Name = "lbHeaderName12"
        Me.lbHeaderName12.Size = New System.Drawing.Size(45, 13)
        Me.lbHeaderName12.TabIndex = 24
        Me.lbHeaderName12.Text = "Hàng 12"
        '
        'tbHeaderName12
        '
        Me.tbHeaderName12.Location = New System.Drawing.Point(70, 298)
        Me.tbHeaderName12.Name = "tbHeaderName12"
        Me.tbHeaderName12.Size = New System.Drawing.Size(320, 20)
        Me.tbHeaderName12.TabIndex = 25
        '
        'btnConfigDotCong
        '
        Me.btnConfigDotCong.Location = New System.Drawing.Point(396, 297)
        Me.btnConfigDotCong.Name = "btnConfigDotCong"
        Me.btnConfigDotCong.Size = New System.Drawing.Size(25, 22)
        Me.btnConfigDotCong.TabIndex = 26
        Me.btnConfigDotCong.Text = "..."
        '
        'Dlg_editHeader
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(433, 370)
        Me.Controls.Add(Me.lbHeaderName1)
        Me.Controls.Add(Me.tbHeaderName1)
        Me.Controls.Add(Me.lbHeaderName2)
        Me.Controls.Add(Me.tbHeaderName2)
        Me.Controls.Add(Me.lbHeaderName3)
        Me.Controls.Add(Me.tbHeaderName3)
        Me.Controls.Add(Me.lbHeaderName4)
        Me.Controls.Add(Me.tbHeaderName4)
        Me.Controls.Add(Me.lbHeaderName5)
        Me.Controls.Add(Me.tbHeaderName5)
        Me.Controls.Add(Me.lbHeaderName6)
        Me.Controls.Add(Me.tbHeaderName6)
        Me.Controls.Add(Me.lbHeaderName7)
        Me.Controls.Add(Me.tbHeaderName7)
        Me.Controls.Add(Me.btnConfigChieuCaoHG)
        Me.Controls.Add(Me.lbHeaderName8)
        Me.Controls.Add(Me.tbHeaderName8)
        Me.Controls.Add(Me.lbHeaderName9)
        Me.Controls.Add(Me.tbHeaderName9)
        Me.Controls.Add(Me.btnConfigChieuDai)
        Me.Controls.Add(Me.lbHeaderName10)
        Me.Controls.Add(Me.tbHeaderName10)
        Me.Controls.Add(Me.lbHeaderName11)
        Me.Controls.Add(Me.tbHeaderName11)
        Me.Controls.Add(Me.lbHeaderName12)
        Me.Controls.Add(Me.tbHeaderName12)
        Me.Controls.Add(Me.btnConfigDotCong)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_editHeader"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " ZENLATO - Hiệu chỉnh tiêu đề trắc dọc"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbHeaderName1 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName1 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName2 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName2 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName3 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName3 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName4 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName4 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName5 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName5 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName6 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName6 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName7 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName7 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName8 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName8 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName9 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName9 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName10 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName10 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName11 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName11 As System.Windows.Forms.TextBox
    Friend WithEvents lbHeaderName12 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderName12 As System.Windows.Forms.TextBox
    Friend WithEvents btnConfigChieuCaoHG As System.Windows.Forms.Button
    Friend WithEvents btnConfigChieuDai As System.Windows.Forms.Button
    Friend WithEvents btnConfigDotCong As System.Windows.Forms.Button

End Class
