''' <summary>
''' Shows a message label drawn with GDI text rendering, and closes with DialogResult OK when OK is
''' clicked.
''' </summary>
Public Class Dlg_ThongBao
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Dlg_ThongBao_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.lbThongBao.UseCompatibleTextRendering = False
    End Sub
End Class
