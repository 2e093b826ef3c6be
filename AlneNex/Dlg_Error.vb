''' <summary>
''' Dialog form whose OK and Cancel buttons set the matching DialogResult before closing, so a
''' caller using ShowDialog can read the choice.
''' </summary>
Public Class Dlg_Error
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dlg_Error_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' False makes both labels draw text with GDI through TextRenderer instead of GDI+.
        Me.lbErrMaLoi.UseCompatibleTextRendering = False
        Me.lbErrNoiDung.UseCompatibleTextRendering = False
    End Sub
End Class
