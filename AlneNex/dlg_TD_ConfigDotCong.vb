' Lets the user choose one of three modes for showing culvert segments and stores that choice in
' the shared XML config file at M_General.ConfigFile. On load, the dialog reads the
' TD_ConfigLoaiCong element and checks the matching radio button. On OK, it writes the mode code
' into that element and a matching header label into TD_Header_Name12, then saves the file. Option
' Compare Text makes the element-name and code comparisons case-insensitive.
Option Compare Text

Imports System.Xml

Public Class dlg_TD_ConfigDotCong

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' If no radio button is checked, both strings stay empty and the two elements are saved
        ' with empty text.
        Dim strName As String = ""
        Dim strValue As String = ""
        Dim xmlTDConfigDoc As XmlDocument = New XmlDocument
        ' Setting the resolver to Nothing stops the loader from fetching external DTDs or
        ' entities.
        xmlTDConfigDoc.XmlResolver = Nothing
        Dim strTDTemplateFile As String = M_General.ConfigFile
        Try
            xmlTDConfigDoc.Load(strTDTemplateFile)
            If Rb_LoaiCong1.Checked = True Then
                strValue = "1"
                strName = "Số lượng đốt cống - Loại cống"
            ElseIf Rb_LoaiCong2.Checked = True Then
                strValue = "2"
                strName = "Số lượng đốt cống"
            ElseIf Rb_LoaiCong3.Checked = True Then
                strValue = "3"
                strName = "Loại cống"
            End If
            ' Both elements must already exist under the root, since SelectSingleNode does not
            ' create them; otherwise nothing is saved and the dialog returns Cancel.
            xmlTDConfigDoc.DocumentElement.SelectSingleNode("TD_ConfigLoaiCong").InnerText = strValue
            ' The header label follows the code: 1 is the combined count-and-type label, 2 is the
            ' count label, and 3 is the type label.
            xmlTDConfigDoc.DocumentElement.SelectSingleNode("TD_Header_Name12").InnerText = strName
            xmlTDConfigDoc.Save(strTDTemplateFile)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch Ex As Exception
            ' Any failure in loading, looking up or saving lands here, so the caller sees Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Cancel writes nothing to the config file.
        Me.Close()
    End Sub

    Private Sub dlg_TD_ConfigDotCong_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Label1.UseCompatibleTextRendering = False
            Rb_LoaiCong1.UseCompatibleTextRendering = False
            Rb_LoaiCong2.UseCompatibleTextRendering = False
            Rb_LoaiCong3.UseCompatibleTextRendering = False
            'Hàm dùng để lấy config từ file config thể hiện loại hiển thị đốt cống 
            '  nếu chọn loại 1 thì thể hiện Rb_LoaiCong1.checked = true
            '              loại 2 thì thể hiện Rb_LoaiCong2.checked = true
            '              loại 3 thì thể hiện Rb_LoaiCong3.checked = true
            Dim _LoaiCong As String = "3" ' default value
            ' The default "3" is used only when the file parses but has no TD_ConfigLoaiCong
            ' element.
            Dim reader As XmlReader
            Dim textReader As XmlTextReader = New XmlTextReader(M_General.ConfigFile)
            textReader.XmlResolver = Nothing
            reader = textReader
            ' Each matching element overwrites _LoaiCong, so the last one wins; ReadInnerXml also
            ' moves the reader past that element.
            Do While (reader.Read())
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        If (reader.Name = "TD_ConfigLoaiCong") Then
                            _LoaiCong = reader.ReadInnerXml.ToString
                        End If
                End Select
            Loop
            reader.Close()
            ' A value other than 1, 2 or 3 checks no radio button.
            If _LoaiCong = "1" Then
                Rb_LoaiCong1.Checked = True
            ElseIf _LoaiCong = "2" Then
                Rb_LoaiCong2.Checked = True
            ElseIf _LoaiCong = "3" Then
                Rb_LoaiCong3.Checked = True
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
