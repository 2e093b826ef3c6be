' Lets the user edit profile-drawing settings stored as named elements in the XML file at
' M_General.ConfigFile. Load reads each known element into a checkbox, text box or radio button,
' and WriteConfigXref writes the same controls back through XmlDocument. Only one radio button of
' each pair is stored, so its partner is derived on load. A preview image is picked from the two
' pairs at load and whenever any of the four radio buttons changes. Option Compare Text makes
' every string = here case-insensitive, including the element-name and DWG version-code tests.
Option Compare Text

Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.Windows.Forms
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Settings dialog for profile drawing. It loads its values from M_General.ConfigFile, saves them
''' back on OK, and both buttons rerun ZENLATO_DrawProfiles.
''' </summary>
Public Class Dlg_TDXref

#Region ""
    ''' <summary>
    ''' The command is sent outside the Try, so the profile command reruns even when writing or
    ''' closing throws, and such errors are swallowed without a message.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            WriteConfigXref()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try
        Ulti.ACADSendCM("ZENLATO_DrawProfiles")
    End Sub

    ''' <summary>
    ''' Nothing is written on Cancel, yet the same command is still sent, so drawing reruns with
    ''' whatever settings are already in the file.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
        Ulti.ACADSendCM("ZENLATO_DrawProfiles")
    End Sub
    Private Sub Dlg_TDXref_Load(ByVal sender As Object, _
         ByVal e As System.EventArgs) Handles MyBase.Load
        Dim reader As System.Xml.XmlReader
        Dim nodeType As System.Xml.XmlNodeType
        Try
            ' Turning off compatible rendering makes these controls draw their text with GDI
            ' TextRenderer instead of GDI+.
            Label2.UseCompatibleTextRendering = False
            Label3.UseCompatibleTextRendering = False
            Label4.UseCompatibleTextRendering = False
            Label5.UseCompatibleTextRendering = False
            Label6.UseCompatibleTextRendering = False
            Label7.UseCompatibleTextRendering = False
            rtnHGBound.UseCompatibleTextRendering = False
            rtnHGNotBound.UseCompatibleTextRendering = False
            rtnPInside.UseCompatibleTextRendering = False
            rtnPOutside.UseCompatibleTextRendering = False
            btnXrefClick.UseCompatibleTextRendering = False
            btnBrowse.UseCompatibleTextRendering = False
            OK_Button.UseCompatibleTextRendering = False
            Cancel_Button.UseCompatibleTextRendering = False
            CbVeDuongThietKe.UseCompatibleTextRendering = False
            CbVeDuongTuNhien.UseCompatibleTextRendering = False
            ' A missing file is first created by Ulti.CreateXML so the reader below has a file to
            ' open.
            If Not IO.File.Exists(M_General.ConfigFile) Then Ulti.CreateXML()
            reader = New System.Xml.XmlTextReader(M_General.ConfigFile) With {.DtdProcessing = System.Xml.DtdProcessing.Ignore}
            Do While (reader.Read())
                nodeType = reader.NodeType
                ' ReadInnerXml moves the reader past the element's end tag, so the later name
                ' checks in the same pass test whichever node follows; when whitespace separates
                ' the elements, that node has an empty name and matches none.
                If (nodeType = System.Xml.XmlNodeType.Element) Then
                    If (reader.Name = "TD_DrawDuongTK") Then
                        ' CBool accepts the "True"/"False" text written by WriteConfigXref. Other
                        ' text throws, which stops loading the remaining keys and skips the
                        ' pairing below; the reader is still closed.
                        CbVeDuongThietKe.Checked = CBool(reader.ReadInnerXml.ToString)
                    End If
                    If (reader.Name = "TD_DrawDuongTN") Then
                        CbVeDuongTuNhien.Checked = CBool(reader.ReadInnerXml.ToString)
                    End If
                    If (reader.Name = "TD_XrefLeft") Then
                        tbXrefLeft.Text = reader.ReadInnerXml.ToString
                    End If

                    If (reader.Name = "TD_XrefBottom") Then
                        tbXrefBottom.Text = reader.ReadInnerXml.ToString
                    End If

                    If (reader.Name = "TD_XrefRight") Then
                        tbXrefRight.Text = reader.ReadInnerXml.ToString
                    End If

                    If (reader.Name = "TD_XrefPath") Then
                        tbXrefPath.Text = reader.ReadInnerXml.ToString
                    End If

                    If (reader.Name = "TD_XrefX") Then
                        tbXrefX.Text = reader.ReadInnerXml.ToString
                    End If

                    If (reader.Name = "TD_XrefY") Then
                        tbXrefY.Text = reader.ReadInnerXml.ToString
                    End If

                    If (reader.Name = "TD_Op_HGngoai") Then
                        rtnHGBound.Checked = CBool(reader.ReadInnerXml.ToString)
                    End If
                    If (reader.Name = "TD_Op_Congngoai") Then
                        rtnPInside.Checked = CBool(reader.ReadInnerXml.ToString)
                    End If
                End If
            Loop

            ' Only rtnHGBound and rtnPInside are stored, so each partner button is set to the
            ' opposite value; for example, a stored TD_Op_Congngoai of False leaves rtnPInside
            ' unchecked and checks rtnPOutside.
            If rtnHGBound.Checked = True Then
                rtnHGNotBound.Checked = False
            Else
                rtnHGNotBound.Checked = True
            End If
            If rtnPInside.Checked = True Then
                rtnPOutside.Checked = False
            Else
                rtnPOutside.Checked = True
            End If

            ' Each of the four combinations maps to one preview image; for example, bound with
            ' outside gives _0_1, and not bound with inside gives _1_0. The CheckedChanged handler
            ' below repeats this table.
            If rtnHGBound.Checked = True And rtnPOutside.Checked = True Then
                PictureBox1.Image = My.Resources._0_1
            ElseIf rtnHGBound.Checked = False And rtnPOutside.Checked = False Then
                PictureBox1.Image = My.Resources._1_0
            ElseIf rtnHGBound.Checked = True And rtnPOutside.Checked = False Then
                PictureBox1.Image = My.Resources._0_0
            ElseIf rtnHGBound.Checked = False And rtnPOutside.Checked = True Then
                PictureBox1.Image = My.Resources._1_1
            End If

        Catch ex As Exception
        Finally
            ' Closing in Finally releases the file even when a CBool conversion throws partway
            ' through the loop.
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Sub

    Private Sub WriteConfigXref()
        ' If a key is absent from the file, SelectSingleNode returns Nothing and the assignment
        ' throws. Resume Next then continues with the next key, so Save still runs and stores the
        ' keys that exist.
        On Error Resume Next
        If Not IO.File.Exists(M_General.ConfigFile) Then Ulti.CreateXML()
        Dim doc As New Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities referenced by the file.
        doc.XmlResolver = Nothing
        doc.Load(M_General.ConfigFile)
        ' The Boolean Checked value becomes the text "True" or "False" through implicit
        ' conversion, which is the form CBool reads back in Load.
        doc.DocumentElement.SelectSingleNode("TD_DrawDuongTK").InnerText = CbVeDuongThietKe.Checked
        doc.DocumentElement.SelectSingleNode("TD_DrawDuongTN").InnerText = CbVeDuongTuNhien.Checked
        doc.DocumentElement.SelectSingleNode("TD_XrefLength").InnerText = tbXrefLength.Text
        doc.DocumentElement.SelectSingleNode("TD_XrefLeft").InnerText = tbXrefLeft.Text
        doc.DocumentElement.SelectSingleNode("TD_XrefBottom").InnerText = tbXrefBottom.Text
        doc.DocumentElement.SelectSingleNode("TD_XrefRight").InnerText = tbXrefRight.Text
        doc.DocumentElement.SelectSingleNode("TD_XrefPath").InnerText = tbXrefPath.Text
        doc.DocumentElement.SelectSingleNode("TD_XrefX").InnerText = tbXrefX.Text
        doc.DocumentElement.SelectSingleNode("TD_XrefY").InnerText = tbXrefY.Text
        doc.DocumentElement.SelectSingleNode("TD_Op_HGngoai").InnerText = rtnHGBound.Checked
        doc.DocumentElement.SelectSingleNode("TD_Op_Congngoai").InnerText = rtnPInside.Checked
        doc.Save(M_General.ConfigFile)
    End Sub

    Private Sub ChooseDWG()
        On Error Resume Next
        Dim fd As OpenFileDialog = New OpenFileDialog()
        Dim strFileName As String

        fd.Title = "Chọn file khung tên bản vẽ (Khổ giấy A3)"
        fd.InitialDirectory = "C:\"
        fd.Filter = "Drawing (*.dwg)|*.dwg"
        fd.FilterIndex = 2
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        fd.RestoreDirectory = True

        If fd.ShowDialog() = DialogResult.OK Then
            strFileName = fd.FileName
            Me.tbXrefPath.Text = strFileName
            ' If DwgVersion throws, for example on an unreadable file or a first line shorter than
            ' six characters, Resume Next skips only this line. The path stays filled in and the
            ' tooltip is left unchanged.
            ToolTip1.SetToolTip(tbXrefPath, DwgVersion(fd.FileName))
        End If
    End Sub
    ''' <summary>
    ''' Reads the file's first line as text and compares its first six characters, the DWG header
    ''' version code, against a fixed list to build a release label; any code not in the list gets
    ''' the final fallback label.
    ''' </summary>
    Private Function DwgVersion(ByVal filename As String) As String
        Using sr As New StreamReader(filename)
            Dim str As String = sr.ReadLine().Substring(0, 6)
            If str = "AC1032" Then
                Return "AutoCAD 2018/2019"
            ElseIf str = "AC1027" Then
                Return "AutoCAD 2013/2014/2015/2016/2017"
            ElseIf str = "AC1024" Then
                Return "AutoCAD 2010/2011/2012"
            ElseIf str = "AC1021" Then
                Return "AutoCAD 2007/2008/2009"
            ElseIf str = "AC1018" Then
                Return "AutoCAD 2004/2005/2006"
            ElseIf str = "AC1015" Then
                Return "AutoCAD 2000/2000i/2002"
            ElseIf str = "AC1014" Then
                Return "AutoCAD R14"
            Else
                Return "Trước AutoCAD R14"
            End If
        End Using
    End Function

    Private Sub btnXrefClick_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles btnXrefClick.Click
        Dim doc As Document = acadApp.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim db As DocumentCollection = acadApp.DocumentManager
        Dim ppr As PromptPointResult
        Dim pt As Point3d

        ' Setting TILEMODE to 0 makes a layout (paper space) current before the pick, so the point
        ' is taken in layout coordinates.
        acadApp.SetSystemVariable("TILEMODE", 0)
        Dim ppo As New PromptPointOptions(vbLf & "Chọn điểm đặt khung tên")
        ppr = ed.GetPoint(ppo)

        ' A cancelled or failed pick leaves both coordinate fields unchanged.
        If ppr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        pt = ppr.Value
        ' Only X and Y are kept and Z is dropped; each Double becomes text through implicit
        ' conversion using the current culture's number format.
        tbXrefX.Text = pt.X
        tbXrefY.Text = pt.Y
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btnBrowse.Click
        ChooseDWG()
    End Sub

    ''' <summary>
    ''' Bound to all four radio buttons, so switching within a pair raises this event for both
    ''' buttons. Each run re-evaluates the same table used in Load, so the last run shows the final
    ''' state.
    ''' </summary>
    Private Sub rtnHGBound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtnHGNotBound.CheckedChanged, rtnHGBound.CheckedChanged, rtnPInside.CheckedChanged, rtnPOutside.CheckedChanged
        If rtnHGBound.Checked = True And rtnPOutside.Checked = True Then
            PictureBox1.Image = My.Resources._0_1
        ElseIf rtnHGBound.Checked = False And rtnPOutside.Checked = False Then
            PictureBox1.Image = My.Resources._1_0
        ElseIf rtnHGBound.Checked = True And rtnPOutside.Checked = False Then
            PictureBox1.Image = My.Resources._0_0
        ElseIf rtnHGBound.Checked = False And rtnPOutside.Checked = True Then
            PictureBox1.Image = My.Resources._1_1
        End If
    End Sub
#End Region

End Class
