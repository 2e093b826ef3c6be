<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_TDVeTracDoc
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RtnVeDoanCong As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RtnVeTatCa As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbbBeMatMSS As System.Windows.Forms.ComboBox
    Friend WithEvents rtnMssCoDinh As System.Windows.Forms.RadioButton
    Friend WithEvents rtnMssThayDoi As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbbPrecision As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ThiếtLậpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingDauTracDoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingCachTheHien As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbbLengthPrecision As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents HiệuChỉnhTiêuĐềTrắcDọcToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbEnd As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cbTD_Layout As System.Windows.Forms.CheckBox
    Friend WithEvents tbSoLuongCong As System.Windows.Forms.NumericUpDown
    Friend WithEvents DatabaseExcel As System.Windows.Forms.DataGridView
    Friend WithEvents tbTLD As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbTLN As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbMssCoDinh As System.Windows.Forms.NumericUpDown
End Class
