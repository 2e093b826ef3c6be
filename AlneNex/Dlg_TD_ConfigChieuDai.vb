' A dialog that stores a length-display choice in the XML file at ConfigFile. On load, it reads
' the TD_ConfigChieuDai element and checks the matching radio button. On OK, it writes the chosen
' code "1" to "3" into that element and a matching header text into TD_Header_Name9, then saves
' the file. Option Compare Text makes the name and value comparisons below case-insensitive.
Option Compare Text
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry

Public Class Dlg_TD_ConfigChieuDai
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim _ChieuDai As String = ""
        Dim _HeaderName As String
        Dim xmlDoc As New System.Xml.XmlDocument()
        ' Clearing the resolver stops Load from fetching external DTDs or entities.
        xmlDoc.XmlResolver = Nothing
        _HeaderName = ""
        Try
            xmlDoc.Load(ConfigFile)
            ' If no button is checked, both values stay empty and empty text is written.
            If Rb_ChieuDai1.Checked Then
                _ChieuDai = "1"
                _HeaderName = "Chiều dài cống (m) - Chiều dài cống cộng dồn (m)"
            ElseIf Rb_ChieuDai2.Checked Then
                _ChieuDai = "2"
                _HeaderName = "Chiều dài cống (m) - Khoảng cách cộng dồn theo tim hố ga (m)"
            ElseIf Rb_ChieuDai3.Checked Then
                _ChieuDai = "3"
                _HeaderName = "Khoảng cách - Khoảng cách cộng dồn theo tim hố ga (m)"
            End If
            ' If either element is missing, SelectSingleNode returns Nothing and the exception
            ' skips Save, so the file stays unchanged and the dialog returns Cancel.
            xmlDoc.DocumentElement.SelectSingleNode("TD_ConfigChieuDai").InnerText = _ChieuDai
            xmlDoc.DocumentElement.SelectSingleNode("TD_Header_Name9").InnerText = _HeaderName
            xmlDoc.Save(ConfigFile)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As System.Exception
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Try
        ' Close returns the DialogResult set in the Try or Catch to the caller of ShowDialog.
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dlg_TD_ConfigChieuDai_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' False makes these controls draw text with GDI TextRenderer instead of GDI+.
            Label1.UseCompatibleTextRendering = False
            Rb_ChieuDai1.UseCompatibleTextRendering = False
            Rb_ChieuDai2.UseCompatibleTextRendering = False
            Rb_ChieuDai3.UseCompatibleTextRendering = False
            ' Option 3 is the default when the file has no TD_ConfigChieuDai element.
            Dim _config As String = "3"
            Dim reader As System.Xml.XmlReader
            Dim textReader As New System.Xml.XmlTextReader(ConfigFile)
            textReader.XmlResolver = Nothing
            reader = textReader
            While reader.Read()
                Select Case reader.NodeType
                    Case Xml.XmlNodeType.Element
                        If reader.Name = "TD_ConfigChieuDai" Then
                            ' ReadInnerXml moves the reader past the element, so if the element
                            ' repeats, the last one wins.
                            _config = reader.ReadInnerXml.ToString
                        End If
                End Select
            End While
            reader.Close()
            ' A value other than 1, 2 or 3 leaves the designer's default checked.
            If _config = "1" Then
                Rb_ChieuDai1.Checked = True
            ElseIf _config = "2" Then
                Rb_ChieuDai2.Checked = True
            ElseIf _config = "3" Then
                Rb_ChieuDai3.Checked = True
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
