' Dialog that loads four settings from the shared XML config file into its controls and writes
' them back when OK is pressed. The Load handler scans the file with a forward-only reader and
' keeps defaults (mode "2", thickness 0.2) for any element it does not find. The OK handler
' reopens the file as a DOM, overwrites the same four elements and saves. The radio buttons and
' the checkbox turn the two numeric boxes on and off. Option Compare Text makes the element-name
' and mode comparisons case-insensitive.
Option Compare Text

Imports System.Xml

Public Class Dlg_TD_ConfigChieuCaoHG

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim CauHinh As String = ""
        Dim configDoc As New XmlDocument
        ' With no resolver, Load does not fetch external resources that the file refers to.
        configDoc.XmlResolver = Nothing
        Try
            configDoc.Load(M_General.ConfigFile)
            ' If neither radio is checked, CauHinh stays "" and an empty element is written.
            If Me.Rb_ChieuCaoHG1.Checked = True Then
                CauHinh = "1"
            ElseIf Me.Rb_ChieuCaoHG2.Checked = True Then
                CauHinh = "2"
            End If

            ' Save runs only after all four nodes are found. A missing node or any load or save
            ' error writes nothing, and the dialog then closes with Cancel.
            configDoc.DocumentElement.SelectSingleNode("TD_ConfigChieuCaoHG").InnerText = CauHinh
            configDoc.DocumentElement.SelectSingleNode("TD_BeDayBanDayHG").InnerText = CStr(Num_HDayHG.Value)
            ' CStr on a Boolean writes "True" or "False", which CBool in the Load handler reads
            ' back.
            configDoc.DocumentElement.SelectSingleNode("TD_ShowBTLot").InnerText = CStr(Cb_ShowBetongLot.Checked)
            configDoc.DocumentElement.SelectSingleNode("TD_BeDayBTLot").InnerText = CStr(Num_HBetongLot.Value)
            configDoc.Save(M_General.ConfigFile)
            Me.DialogResult = DialogResult.OK
        Catch Ex As Exception
            Me.DialogResult = DialogResult.Cancel
        End Try

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dlg_TD_ConfigChieuCaoHG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label1.UseCompatibleTextRendering = False
        Me.Label2.UseCompatibleTextRendering = False
        Me.Label3.UseCompatibleTextRendering = False
        Me.Label4.UseCompatibleTextRendering = False
        Me.Label5.UseCompatibleTextRendering = False
        Me.Rb_ChieuCaoHG1.UseCompatibleTextRendering = False
        Me.Rb_ChieuCaoHG2.UseCompatibleTextRendering = False
        Me.Cb_ShowBetongLot.UseCompatibleTextRendering = False

        ' These defaults stay in effect when the matching element is absent from the file.
        Dim ChieuDayBanDayHG As Double = 0.2
        Dim CauHinh As String = "2"
        Dim xmlFile As XmlReader
        Dim textReader As New XmlTextReader(M_General.ConfigFile)
        textReader.XmlResolver = Nothing
        xmlFile = textReader
        ' Loop through the XML file
        While (xmlFile.Read())
            Select Case xmlFile.NodeType
                Case XmlNodeType.Element
                    If xmlFile.Name = "TD_ConfigChieuCaoHG" Then
                        ' ReadInnerXml moves the reader past the element's end tag, so the next
                        ' Read continues after it.
                        CauHinh = xmlFile.ReadInnerXml.ToString
                    End If
                    If xmlFile.Name = "TD_BeDayBanDayHG" Then
                        ' CDbl parses with the current culture. Text that is not a number throws,
                        ' and nothing in this handler catches it.
                        ChieuDayBanDayHG = CDbl(xmlFile.ReadInnerXml.ToString)
                    End If
                    If xmlFile.Name = "TD_ShowBTLot" Then
                        Me.Cb_ShowBetongLot.Checked = CBool(xmlFile.ReadInnerXml.ToString)
                    End If
                    If xmlFile.Name = "TD_BeDayBTLot" Then
                        ' A Double outside the control's Minimum/Maximum range makes the Value
                        ' setter throw.
                        Me.Num_HBetongLot.Value = CDbl(xmlFile.ReadInnerXml.ToString)
                    End If
            End Select
        End While
        ' Close the XmlTextReader object
        xmlFile.Close()
        ' This is applied after the loop so that the default 0.2 is used when the element is
        ' missing.
        Me.Num_HDayHG.Value = ChieuDayBanDayHG
        ' Any other stored value leaves the radios in their designer state.
        If CauHinh = "1" Then
            Me.Rb_ChieuCaoHG1.Checked = True
        ElseIf CauHinh = "2" Then
            Me.Rb_ChieuCaoHG2.Checked = True
        End If
    End Sub

    Private Sub Rb_ChieuCaoHG2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_ChieuCaoHG2.CheckedChanged, Rb_ChieuCaoHG1.CheckedChanged
        ' Both radios share this handler. The thickness box is enabled only in mode 2: selecting
        ' mode 1 disables it.
        Me.Num_HDayHG.Enabled = Me.Rb_ChieuCaoHG2.Checked
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_ShowBetongLot.CheckedChanged
        Me.Num_HBetongLot.Enabled = Cb_ShowBetongLot.Checked
    End Sub

    Private Sub Tb_HBetongLot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A value of 0 unchecks the checkbox, and any other value, such as 0.15, checks it.
        If Convert.ToDouble(Num_HBetongLot.Value) = 0 Then
            Me.Cb_ShowBetongLot.Checked = False
        Else
            Me.Cb_ShowBetongLot.Checked = True
        End If
    End Sub

    Private Sub Num_HDayHG_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Num_HDayHG.ValueChanged, Num_HBetongLot.ValueChanged

    End Sub
End Class
