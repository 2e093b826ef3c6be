' Edits the header-row settings for drawn profiles, which are kept in the XML config file at
' M_General.ConfigFile. On load, an XmlTextReader streams through the file and fills the numeric
' inputs, text boxes and combo lists. Two packed strings are held in fields until the read is done
' and are then spread over the twelve row checkboxes and combos. On OK, the file is reloaded as a
' DOM, every setting node is overwritten from the controls, and the file is saved. Both OK and
' Cancel close the dialog and then send ZENLATO_DrawProfiles to AutoCAD. Option Compare Text makes
' the element-name tests below case-insensitive.
Option Compare Text

Imports System
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Class Dlg_TDDauTracDoc
    ''' <summary>
    ''' Raw text of TD_Header_Header, read during the load loop. It is applied to the combos only
    ''' after the loop, because the combos get their items from later TD_Header_Name elements. Each
    ''' character, by position, becomes one row's selected index through ConvertLetterToNum.
    ''' </summary>
    Private TD_Header_Header As String
    ''' <summary>
    ''' Raw text of TD_Header_Check, read during the load loop. It is split by character position
    ''' with Mid into the twelve row checkboxes once the loop ends.
    ''' </summary>
    Private TD_Header_Check As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An error inside WriteConfigDTD passes up to this handler, which resumes at the next line
        ' after the call. The dialog therefore still closes and the command is still sent, but the
        ' rest of the write, including the Save, is skipped.
        On Error Resume Next
        If System.IO.File.Exists(M_General.ConfigFile) = False Then
            ' The file must exist before WriteConfigDTD, because XmlDocument.Load there needs it.
            Ulti.CreateXML()
        End If

        Call WriteConfigDTD()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
        ' The command is sent after Close, both here and on Cancel, so it runs whichever button
        ' ends the dialog.
        Ulti.ACADSendCM("ZENLATO_DrawProfiles")
    End Sub

    ''' <summary>
    ''' Cancel writes nothing, so edits made in the dialog are dropped.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
        Ulti.ACADSendCM("ZENLATO_DrawProfiles")
    End Sub

    ''' <summary>
    ''' Loads the whole config as a DOM and overwrites the InnerText of named child nodes of the
    ''' root element. It then saves over the same path. If a node is missing, SelectSingleNode
    ''' returns Nothing and the assignment raises. The error goes to the caller before Save, so a
    ''' config with a missing node gets none of the edits.
    ''' </summary>
    Private Sub WriteConfigDTD()
        Dim xmlDoc As New XmlDocument()
        ' With no resolver, Load does not fetch external resources such as a referenced DTD.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(M_General.ConfigFile)
        xmlDoc.DocumentElement.SelectSingleNode("TD_TextHeight").InnerText = NudTD_TextHeight.Value
        xmlDoc.DocumentElement.SelectSingleNode("TD_WidthFactor").InnerText = NudTD_WidthFactor.Value
        xmlDoc.DocumentElement.SelectSingleNode("TD_Offset").InnerText = tbTD_Offset.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_LinetypeScale").InnerText = nudLTS.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_Length").InnerText = tbDTD_Length.Text
        ' The stored index is the combo position, or -1 when nothing is selected. The load handler
        ' restores it with CInt.
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_TextCase").InnerText = tbDTD_TextCase.SelectedIndex

        ' One value is appended per row checkbox in row order 1 to 12, with no separator. The load
        ' handler reads this string back one character per row.
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_Check").InnerText = _
            Int(CbDTD1.Checked) & _
            Int(CbDTD2.Checked) & _
            Int(CbDTD3.Checked) & _
            Int(CbDTD4.Checked) & _
            Int(CbDTD5.Checked) & _
            Int(CbDTD6.Checked) & _
            Int(CbDTD7.Checked) & _
            Int(CbDTD8.Checked) & _
            Int(CbDTD9.Checked) & _
            Int(CbDTD10.Checked) & _
            Int(CbDTD11.Checked) & _
            Int(CbDTD12.Checked)

        Dim Header As XmlNode = xmlDoc.DocumentElement.SelectSingleNode("TD_Header_Header")
        Dim Header_Header() As String
        ' ReDim with upper bound 11 gives twelve slots, 0 to 11, one per header row.
        ReDim Header_Header(11)
        ' Each row's selected combo index goes through ConvertNumToLetter. Load reverses it one
        ' character at a time, so each result has to stay a single character for the later rows to
        ' line up.
        Header_Header(0) = M_General.ConvertNumToLetter(CbbDTDRow1.SelectedIndex)
        Header_Header(1) = M_General.ConvertNumToLetter(CbbDTDRow2.SelectedIndex)
        Header_Header(2) = M_General.ConvertNumToLetter(CbbDTDRow3.SelectedIndex)
        Header_Header(3) = M_General.ConvertNumToLetter(CbbDTDRow4.SelectedIndex)
        Header_Header(4) = M_General.ConvertNumToLetter(CbbDTDRow5.SelectedIndex)
        Header_Header(5) = M_General.ConvertNumToLetter(CbbDTDRow6.SelectedIndex)
        Header_Header(6) = M_General.ConvertNumToLetter(CbbDTDRow7.SelectedIndex)
        Header_Header(7) = M_General.ConvertNumToLetter(CbbDTDRow8.SelectedIndex)
        Header_Header(8) = M_General.ConvertNumToLetter(CbbDTDRow9.SelectedIndex)
        Header_Header(9) = M_General.ConvertNumToLetter(CbbDTDRow10.SelectedIndex)
        Header_Header(10) = M_General.ConvertNumToLetter(CbbDTDRow11.SelectedIndex)
        Header_Header(11) = M_General.ConvertNumToLetter(CbbDTDRow12.SelectedIndex)

        ' String.Concat joins the twelve pieces with no separator, matching the fixed-position Mid
        ' reads on load.
        Header.InnerText = String.Concat(Header_Header)

        ' Row heights are stored as typed. No number check is made here.
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H1Height").InnerText = TbDTDRow1.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H2Height").InnerText = TbDTDRow2.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H3Height").InnerText = TbDTDRow3.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H4Height").InnerText = TbDTDRow4.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H5Height").InnerText = TbDTDRow5.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H6Height").InnerText = TbDTDRow6.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H7Height").InnerText = TbDTDRow7.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H8Height").InnerText = TbDTDRow8.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H9Height").InnerText = TbDTDRow9.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H10Height").InnerText = TbDTDRow10.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H11Height").InnerText = TbDTDRow11.Text
        xmlDoc.DocumentElement.SelectSingleNode("TD_Header_H12Height").InnerText = TbDTDRow12.Text
        ' Save overwrites the file at the same path it was loaded from.
        xmlDoc.Save(M_General.ConfigFile)
    End Sub
    ''' <summary>
    ''' Fills the controls from the config file, creating the file first if it is absent. It then
    ''' applies the packed check and header strings, and finally applies the trial-version limits.
    ''' </summary>
    Private Sub Dlg_DauTracDoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xmlFile As XmlReader
        Dim temp_text As String = Nothing
        ' Setting UseCompatibleTextRendering to False makes these labels and buttons draw text
        ' with GDI (TextRenderer) rather than GDI+.
        Label1.UseCompatibleTextRendering = False
        Label3.UseCompatibleTextRendering = False
        Label4.UseCompatibleTextRendering = False
        Label5.UseCompatibleTextRendering = False
        Label6.UseCompatibleTextRendering = False
        Label7.UseCompatibleTextRendering = False
        btnSelectAll.UseCompatibleTextRendering = False
        btnReset.UseCompatibleTextRendering = False
        Cancel_Button.UseCompatibleTextRendering = False
        OK_Button.UseCompatibleTextRendering = False
        ' From here on, a failing statement is skipped. A non-numeric value, or one outside a
        ' NumericUpDown's range, leaves that control at its designer value, and loading carries
        ' on.
        On Error Resume Next
        If System.IO.File.Exists(M_General.ConfigFile) = False Then
            Ulti.CreateXML()
        End If

        ' A forward-only reader is used, with no resolver, so the file is read once, element by
        ' element, without fetching external resources.
        Dim textReader As New XmlTextReader(M_General.ConfigFile)
        textReader.XmlResolver = Nothing
        xmlFile = textReader

        Dim nodeType As XmlNodeType
        ' ReadInnerXml moves the reader past the matched element's end tag. The later name tests
        ' in the same pass then look at whatever node follows, and the next Read moves on from
        ' there.
        Do While xmlFile.Read
            nodeType = xmlFile.NodeType
            If nodeType = XmlNodeType.Element Then

                If xmlFile.Name = "TD_TextHeight" Then
                    NudTD_TextHeight.Value = Convert.ToDouble(xmlFile.ReadInnerXml.ToString())
                End If

                If xmlFile.Name = "TD_WidthFactor" Then
                    NudTD_WidthFactor.Value = Convert.ToDouble(xmlFile.ReadInnerXml.ToString())
                End If

                If xmlFile.Name = "TD_Offset" Then
                    ' Passing the text through Double normalises it the same way the Leave handler
                    ' does, for example "0250" shows as "250".
                    tbTD_Offset.Text = Convert.ToDouble(xmlFile.ReadInnerXml.ToString())
                End If

                If xmlFile.Name = "TD_LinetypeScale" Then
                    nudLTS.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_Length" Then
                    tbDTD_Length.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_TextCase" Then
                    tbDTD_TextCase.SelectedIndex = CInt(xmlFile.ReadInnerXml.ToString)
                End If

                If xmlFile.Name = "TD_Header_Check" Then
                    ' Only stored here. The checkboxes are set after the loop.
                    TD_Header_Check = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_Header" Then
                    ' Deferred, because setting SelectedIndex now would fail: the combos are still
                    ' empty until the TD_Header_Name elements have been read.
                    TD_Header_Header = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H1Height" Then
                    TbDTDRow1.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H2Height" Then
                    TbDTDRow2.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H3Height" Then
                    TbDTDRow3.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H4Height" Then
                    TbDTDRow4.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H5Height" Then
                    TbDTDRow5.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H6Height" Then
                    TbDTDRow6.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H7Height" Then
                    TbDTDRow7.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H8Height" Then
                    TbDTDRow8.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H9Height" Then
                    TbDTDRow9.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H10Height" Then
                    TbDTDRow10.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H11Height" Then
                    TbDTDRow11.Text = xmlFile.ReadInnerXml.ToString()
                End If

                If xmlFile.Name = "TD_Header_H12Height" Then
                    TbDTDRow12.Text = xmlFile.ReadInnerXml.ToString()
                End If

                ' Each of the elements TD_Header_Name1 to TD_Header_Name12 appends its text to all
                ' twelve combos. Every combo therefore holds the same list in document order, and
                ' the saved indices refer to that order.
                For i = 1 To 12
                    If xmlFile.Name = "TD_Header_Name" & i Then
                        temp_text = xmlFile.ReadInnerXml.ToString()
                        CbbDTDRow1.Items.Add(temp_text)
                        CbbDTDRow2.Items.Add(temp_text)
                        CbbDTDRow3.Items.Add(temp_text)
                        CbbDTDRow4.Items.Add(temp_text)
                        CbbDTDRow5.Items.Add(temp_text)
                        CbbDTDRow6.Items.Add(temp_text)
                        CbbDTDRow7.Items.Add(temp_text)
                        CbbDTDRow8.Items.Add(temp_text)
                        CbbDTDRow9.Items.Add(temp_text)
                        CbbDTDRow10.Items.Add(temp_text)
                        CbbDTDRow11.Items.Add(temp_text)
                        CbbDTDRow12.Items.Add(temp_text)
                    End If
                Next
            End If
        Loop
        xmlFile.Close()

        ' Mid takes the character at each position, and implicit conversion turns it into a
        ' Boolean: "0" gives False, and a nonzero digit gives True. A character that does not
        ' convert raises, and Resume Next skips it, so that box keeps its designer state.
        CbDTD1.Checked = Mid(TD_Header_Check, 1, 1)
        CbDTD2.Checked = Mid(TD_Header_Check, 2, 1)
        CbDTD3.Checked = Mid(TD_Header_Check, 3, 1)
        CbDTD4.Checked = Mid(TD_Header_Check, 4, 1)
        CbDTD5.Checked = Mid(TD_Header_Check, 5, 1)
        CbDTD6.Checked = Mid(TD_Header_Check, 6, 1)
        CbDTD7.Checked = Mid(TD_Header_Check, 7, 1)
        CbDTD8.Checked = Mid(TD_Header_Check, 8, 1)
        CbDTD9.Checked = Mid(TD_Header_Check, 9, 1)
        CbDTD10.Checked = Mid(TD_Header_Check, 10, 1)
        CbDTD11.Checked = Mid(TD_Header_Check, 11, 1)
        CbDTD12.Checked = Mid(TD_Header_Check, 12, 1)

        ' Runs after the loop so that the combos are filled. An index outside a combo's list
        ' raises, and Resume Next skips it, so that row keeps its previous selection.
        CbbDTDRow1.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 1, 1))
        CbbDTDRow2.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 2, 1))
        CbbDTDRow3.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 3, 1))
        CbbDTDRow4.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 4, 1))
        CbbDTDRow5.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 5, 1))
        CbbDTDRow6.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 6, 1))
        CbbDTDRow7.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 7, 1))
        CbbDTDRow8.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 8, 1))
        CbbDTDRow9.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 9, 1))
        CbbDTDRow10.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 10, 1))
        CbbDTDRow11.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 11, 1))
        CbbDTDRow12.SelectedIndex = ConvertLetterToNum(Mid(TD_Header_Header, 12, 1))

        ' Rows 7 to 12 are locked and unchecked. Unchecking fires their CheckedChanged handlers,
        ' which also disable those rows' combos and height boxes. Hiding Select All and Reset
        ' stops them from being checked again, so OK then saves them unchecked.
        If TrialVersion = True Then
            CbDTD7.Enabled = False
            CbDTD8.Enabled = False
            CbDTD9.Enabled = False
            CbDTD10.Enabled = False
            CbDTD11.Enabled = False
            CbDTD12.Enabled = False
            CbDTD7.Checked = False
            CbDTD8.Checked = False
            CbDTD9.Checked = False
            CbDTD10.Checked = False
            CbDTD11.Checked = False
            CbDTD12.Checked = False
            btnReset.Visible = False
            btnSelectAll.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each row handler ties that row's combo and height box to its checkbox. The handlers also run
    ''' when the load handler or the buttons change a checkbox, but only when the value actually
    ''' changes.
    ''' </summary>
    Private Sub CbTD1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD1.CheckedChanged
        CbbDTDRow1.Enabled = CbDTD1.Checked
        TbDTDRow1.Enabled = CbDTD1.Checked
    End Sub

    Private Sub CbTD2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD2.CheckedChanged
        CbbDTDRow2.Enabled = CbDTD2.Checked
        TbDTDRow2.Enabled = CbDTD2.Checked
    End Sub

    Private Sub CbTD3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD3.CheckedChanged
        CbbDTDRow3.Enabled = CbDTD3.Checked
        TbDTDRow3.Enabled = CbDTD3.Checked
    End Sub

    Private Sub CbTD4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD4.CheckedChanged
        CbbDTDRow4.Enabled = CbDTD4.Checked
        TbDTDRow4.Enabled = CbDTD4.Checked
    End Sub

    Private Sub CbTD5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD5.CheckedChanged
        CbbDTDRow5.Enabled = CbDTD5.Checked
        TbDTDRow5.Enabled = CbDTD5.Checked
    End Sub

    Private Sub CbTD6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD6.CheckedChanged
        CbbDTDRow6.Enabled = CbDTD6.Checked
        TbDTDRow6.Enabled = CbDTD6.Checked
    End Sub

    Private Sub CbTD7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD7.CheckedChanged
        CbbDTDRow7.Enabled = CbDTD7.Checked
        TbDTDRow7.Enabled = CbDTD7.Checked
    End Sub

    Private Sub CbTD8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD8.CheckedChanged
        CbbDTDRow8.Enabled = CbDTD8.Checked
        TbDTDRow8.Enabled = CbDTD8.Checked
    End Sub

    Private Sub CbTD9_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD9.CheckedChanged
        CbbDTDRow9.Enabled = CbDTD9.Checked
        TbDTDRow9.Enabled = CbDTD9.Checked
    End Sub

    Private Sub CbTD10_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD10.CheckedChanged
        CbbDTDRow10.Enabled = CbDTD10.Checked
        TbDTDRow10.Enabled = CbDTD10.Checked
    End Sub

    Private Sub CbTD11_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD11.CheckedChanged
        CbbDTDRow11.Enabled = CbDTD11.Checked
        TbDTDRow11.Enabled = CbDTD11.Checked
    End Sub

    Private Sub CbTD12_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDTD12.CheckedChanged
        CbbDTDRow12.Enabled = CbDTD12.Checked
        TbDTDRow12.Enabled = CbDTD12.Checked
    End Sub

    ''' <summary>
    ''' Only ticks the boxes. The combos and heights are left as they are.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        CbDTD1.Checked = True
        CbDTD2.Checked = True
        CbDTD3.Checked = True
        CbDTD4.Checked = True
        CbDTD5.Checked = True
        CbDTD6.Checked = True
        CbDTD7.Checked = True
        CbDTD8.Checked = True
        CbDTD9.Checked = True
        CbDTD10.Checked = True
        CbDTD11.Checked = True
        CbDTD12.Checked = True
    End Sub

    ''' <summary>
    ''' Ticks every row, gives row n the n-th header name (index n-1), and sets default heights.
    ''' This handler has no error trap. If fewer than twelve names were loaded, a SelectedIndex past
    ''' the end of a list raises an exception.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        CbDTD1.Checked = True
        CbDTD2.Checked = True
        CbDTD3.Checked = True
        CbDTD4.Checked = True
        CbDTD5.Checked = True
        CbDTD6.Checked = True
        CbDTD7.Checked = True
        CbDTD8.Checked = True
        CbDTD9.Checked = True
        CbDTD10.Checked = True
        CbDTD11.Checked = True
        CbDTD12.Checked = True
        CbbDTDRow1.SelectedIndex = 0
        CbbDTDRow2.SelectedIndex = 1
        CbbDTDRow3.SelectedIndex = 2
        CbbDTDRow4.SelectedIndex = 3
        CbbDTDRow5.SelectedIndex = 4
        CbbDTDRow6.SelectedIndex = 5
        CbbDTDRow7.SelectedIndex = 6
        CbbDTDRow8.SelectedIndex = 7
        CbbDTDRow9.SelectedIndex = 8
        CbbDTDRow10.SelectedIndex = 9
        CbbDTDRow11.SelectedIndex = 10
        CbbDTDRow12.SelectedIndex = 11

        ' The Integer values are converted implicitly to text, so the box shows "10" and
        ' WriteConfigDTD stores that text.
        TbDTDRow1.Text = 10
        TbDTDRow2.Text = 10
        TbDTDRow3.Text = 12
        TbDTDRow4.Text = 12
        TbDTDRow5.Text = 12
        TbDTDRow6.Text = 10
        TbDTDRow7.Text = 15
        TbDTDRow8.Text = 10
        TbDTDRow9.Text = 10
        TbDTDRow10.Text = 12
        TbDTDRow11.Text = 12
        TbDTDRow12.Text = 12
    End Sub

    ''' <summary>
    ''' When the box is left, a parsable entry is rewritten in Double's own format, for example
    ''' "0250" becomes "250". Text that does not parse is left as typed.
    ''' </summary>
    Private Sub tbTD_Offset_Leave(sender As Object, e As EventArgs) Handles tbTD_Offset.Leave
        Dim value As Double
        ' TryParse uses the current culture, so the separator that is accepted and written back
        ' follows the user's locale.
        If Double.TryParse(tbTD_Offset.Text, value) Then
            tbTD_Offset.Text = value
        End If
    End Sub

    ''' <summary>
    ''' Normalises the length box on leave, as the offset box is, for example "012" becomes "12".
    ''' Text that does not parse is kept and saved as typed.
    ''' </summary>
    Private Sub tbDTD_Length_Leave(sender As Object, e As EventArgs) Handles tbDTD_Length.Leave
        Dim value As Double
        If Double.TryParse(tbDTD_Length.Text, value) Then
            tbDTD_Length.Text = value
        End If
    End Sub
End Class
