''' <summary>
''' Shows a small about box that returns an OK result when its button is clicked and, on loading,
''' displays the running assembly's version.
''' </summary>
Public Class Dlg_About
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Dlg_About_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' False makes these labels draw with GDI TextRenderer instead of GDI+, which can change
        ' how the Vietnamese text looks.
        Me.lbTenSanPham.UseCompatibleTextRendering = False
        Me.lbPhienBan.UseCompatibleTextRendering = False
        ' Version of this plug-in assembly, not of the program that loaded it.
        Me.lbPhienBan.Text = "Phiên bản: " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
    End Sub
End Class
