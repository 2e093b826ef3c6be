Option Compare Text

Public Class Dlg_editHeader

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' As in Dlg_TDDauTracDoc, errors are skipped: a name whose element is missing from the file
        ' is not saved, and the dialog still closes and sends the drawing command.
        On Error Resume Next
        If System.IO.File.Exists(M_General.ConfigFile) = False Then
            Ulti.CreateXML()
        End If

        For i = 1 To 12
            Ulti.UpdateXML("TD_Header_Name" & i, Me.Controls("tbHeaderName" & i).Text)
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
        Ulti.ACADSendCM("ZENLATO_DrawProfiles")
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
        ' Nothing is written on Cancel; the drawing uses the names the file already holds.
        Ulti.ACADSendCM("ZENLATO_DrawProfiles")
    End Sub

    ''' <summary>
    ''' Fills the twelve boxes with TD_Header_Name1..TD_Header_Name12 from the settings file.
    ''' </summary>
    Private Sub Dlg_editHeader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.UseCompatibleTextRendering = False
        Cancel_Button.UseCompatibleTextRendering = False
        For i = 1 To 12
            CType(Me.Controls("lbHeaderName" & i), Label).UseCompatibleTextRendering = False
            Me.Controls("tbHeaderName" & i).Text = Ulti.ViewXML("TD_Header_Name" & i)
        Next
    End Sub

    ''' <summary>
    ''' The length row (9). Its dialog saves TD_ConfigChieuDai and the row name on OK, so the box
    ''' shows the saved name afterwards.
    ''' </summary>
    Private Sub btnConfigChieuDai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigChieuDai.Click
        Dim _FormConfig As New Dlg_TD_ConfigChieuDai
        If _FormConfig.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbHeaderName9.Text = Ulti.ViewXML("TD_Header_Name9")
        End If
        _FormConfig = Nothing
    End Sub

    ''' <summary>
    ''' The pipe-segment row (12). Its dialog saves TD_ConfigLoaiCong and the row name on OK.
    ''' </summary>
    Private Sub btnConfigDotCong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigDotCong.Click
        Dim _FormConfig As New dlg_TD_ConfigDotCong
        If _FormConfig.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tbHeaderName12.Text = Ulti.ViewXML("TD_Header_Name12")
        End If
        _FormConfig = Nothing
    End Sub

    ''' <summary>
    ''' The manhole height row (7). Its dialog saves how the height is measured and the slab
    ''' thicknesses; it writes no row name.
    ''' </summary>
    Private Sub btnConfigChieuCaoHG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigChieuCaoHG.Click
        Dim _FormConfig As New Dlg_TD_ConfigChieuCaoHG
        _FormConfig.ShowDialog()
        _FormConfig = Nothing
    End Sub
End Class
