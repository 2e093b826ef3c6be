<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_About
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
        Me.lbTenSanPham = New System.Windows.Forms.Label
        Me.lbPhienBan = New System.Windows.Forms.Label
        Me.OK_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbTenSanPham
        '
        Me.lbTenSanPham.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTenSanPham.Location = New System.Drawing.Point(12, 9)
        Me.lbTenSanPham.Name = "lbTenSanPham"
        Me.lbTenSanPham.Size = New System.Drawing.Size(319, 24)
        Me.lbTenSanPham.TabIndex = 1
        Me.lbTenSanPham.Text = "ZENLATO"
        Me.lbTenSanPham.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbPhienBan
        '
        Me.lbPhienBan.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPhienBan.Location = New System.Drawing.Point(12, 37)
        Me.lbPhienBan.Name = "lbPhienBan"
        Me.lbPhienBan.Size = New System.Drawing.Size(319, 18)
        Me.lbPhienBan.TabIndex = 2
        Me.lbPhienBan.Text = "Phiên bản"
        Me.lbPhienBan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK_Button.Location = New System.Drawing.Point(136, 63)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(72, 30)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Dlg_About
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(344, 98)
        Me.Controls.Add(Me.lbTenSanPham)
        Me.Controls.Add(Me.lbPhienBan)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_About"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ZENLATO - Giới thiệu"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbTenSanPham As System.Windows.Forms.Label
    Friend WithEvents lbPhienBan As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button

End Class
