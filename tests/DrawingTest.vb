Imports System.Globalization
Imports System.Xml
Imports Microsoft.Win32
Imports AlneNex
Imports AcadHost
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Base of the tests that draw through the plug-in's dialogs, opened directly as their commands do once DRW passes (the
''' check stays in force). Each test gets its own workbook (_Book, sheet "Cong"), LIC as Welcome writes it (False, so
''' the trial limits hold) and a new drawing; app.config, the registry values and the host's queues are put back after.
''' </summary>
Public MustInherit Class DrawingTest
    Implements IDisposable

    Protected Const Key As String = "HKEY_CURRENT_USER\SOFTWARE\ZENLATO"
    Protected Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Protected ReadOnly _Config As String = (Registry.GetValue(Key, "InstallDir", "") & "\app.config").Replace("\", "/")
    Protected ReadOnly _ConfigText As Byte() = IO.File.ReadAllBytes(_Config)
    Protected ReadOnly _Book As String = IO.Path.Combine(IO.Path.GetTempPath, [GetType].Name & ".xlsx")
    Private ReadOnly _Saved As New Dictionary(Of String, Object)

    Protected Sub New()
        For Each name In {"RecentFile", "SheetName", "SheetManhole", "LIC", "DRW"}
            _Saved(name) = Registry.GetValue(Key, name, Nothing)
        Next
        Registry.SetValue(Key, "RecentFile", _Book)
        Registry.SetValue(Key, "SheetName", "Cong")
        Ulti.WriteVTDinWindowsVersion("LIC", "False")
        Host.Start()
        Application.DocumentManager.MdiActiveDocument = New Document(New Database(True, False))
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllBytes(_Config, _ConfigText)
        For Each v In _Saved
            PutBack(v.Key, v.Value)
        Next
        IO.File.Delete(_Book)
        Host.Answers.Clear()
        HostSide.CommandQueue.Clear()
    End Sub

    ''' <summary>Puts a value of the ZENLATO key back as it was found; Nothing deletes it.</summary>
    Friend Shared Sub PutBack(name As String, value As Object)
        If value Is Nothing Then
            Registry.CurrentUser.OpenSubKey("SOFTWARE\ZENLATO", True).DeleteValue(name, False)
        Else
            Registry.SetValue(Key, name, value)
        End If
    End Sub

    ''' <summary>
    ''' Pipe j of run M, N or P, in the columns M_General.Col_* number: from design level top, 1.7 m deep, D600, manholes
    ''' 1 m wide; columns 38 and 39 are length and chainage along manhole centres.
    ''' </summary>
    Protected Shared Function PipeRow(stt As Integer, run As String, j As Integer, length As Double, total As Double, top As Double) As Object()
        Return New Object() {stt, run & (j + 1), run & (j + 2), "Ha", "Ha", top - 1.7, 0, top - 1.7, 0, top, top - 0.2,
                             top - 1.7, top - 1.85, top, top - 0.2, top - 0.3, top - 0.5, top - 1.8, top - 2.0, 600, length, total, 0.5,
                             0, 0, 0, 0, 1.0, 1.0, 0.05, 1, "BTCT 004", top - 2, 400, top - 2, 0, "H1", "H1", length + 1, total + j + 1, 0,
                             0, 0, 0, 0, "600", 0, 0, "T", "T", 0, 0, "T", "T"}
    End Function

    ''' <summary>The sheet's three header rows and run M1..M4: 30, 40, 25 m from design level 12.30.</summary>
    Protected Shared Function RunM() As List(Of Object())
        Dim rows As New List(Of Object()) From {New Object() {"STT"}, New Object() {"-"}, New Object() {"-"}}
        For j = 0 To 2
            rows.Add(PipeRow(j + 1, "M", j, {30.0, 40.0, 25.0}(j), {30.0, 70.0, 95.0}(j), 12.3 - 0.2 * j))
        Next
        Return rows
    End Function

    ''' <summary>The open drawing's database.</summary>
    Protected Shared ReadOnly Property Db As Database
        Get
            Return Application.DocumentManager.MdiActiveDocument.Database
        End Get
    End Property

    Protected Sub SetConfig(ParamArray values() As (Name As String, Value As String))
        Dim doc As New XmlDocument
        doc.Load(_Config)
        For Each v In values
            doc.DocumentElement.SelectSingleNode(v.Name).InnerText = v.Value
        Next
        doc.Save(_Config)
    End Sub

    Protected Function Config(name As String) As String
        Dim doc As New XmlDocument
        doc.Load(_Config)
        Return doc.DocumentElement.SelectSingleNode(name).InnerText
    End Function

    Protected Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Opens the dialog (as its command does once the checks pass), lets type() fill it and presses its OK.</summary>
    Protected Shared Sub Run(Of T As {Form, New})(Optional type As Action(Of T) = Nothing)
        Using w = FormWatch.Watch(Of T)(Sub(f)
                                            If type IsNot Nothing Then type(f)
                                            f.AcceptButton.PerformClick()
                                        End Sub)
            Using f As New T
                f.ShowDialog()
            End Using
            Assert.Equal(1, w.Count)
            Assert.Empty(w.Others)
        End Using
    End Sub

    ''' <summary>Draws a profile through Dlg_TDVeTracDoc's OK, picking 100,200.</summary>
    Protected Shared Sub Draw(Optional type As Action(Of Dlg_TDVeTracDoc) = Nothing)
        Host.Answers.Enqueue("100,200")
        Run(type)
    End Sub

    ''' <summary>The drawing as the host writes it: one entity a line, the type name under the key "" and its fields.</summary>
    Protected Shared Function Entities() As List(Of Dictionary(Of String, String))
        Dim sw As New IO.StringWriter
        DrawingText.Write(Application.DocumentManager.MdiActiveDocument.Database, sw)
        Dim list As New List(Of Dictionary(Of String, String))
        For Each line In sw.ToString.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If line.StartsWith("#") Then Continue For
            Dim parts As String() = line.Split(vbTab)
            Dim e As New Dictionary(Of String, String) From {{"", parts(0)}}
            For Each p In parts.Skip(1)
                e(p.Substring(0, p.IndexOf("="c))) = p.Substring(p.IndexOf("="c) + 1)
            Next
            list.Add(e)
        Next
        Return list
    End Function

    ''' <summary>The drawing's entities of one type as the host writes them: field name to value.</summary>
    Protected Shared Function Entities(type As String) As List(Of Dictionary(Of String, String))
        Return Entities().Where(Function(e) e("") = type).ToList
    End Function

    ''' <summary>"x,y" rounded to 0.01, in invariant culture.</summary>
    Protected Shared Function XY(point As String) As String
        Dim v = point.Split(","c).Select(Function(s) Math.Round(Double.Parse(s, Inv), 2).ToString(Inv)).ToArray
        Return v(0) & "," & v(1)
    End Function

    ''' <summary>Where the drawing has the text: the positions "x,y" of every DBText with it, in drawing order.</summary>
    Protected Shared Function TextAt(text As String) As String
        Return String.Join(" ", Entities("DBText").Where(Function(e) e("TextString") = text).Select(Function(e) XY(e("Position"))))
    End Function
End Class
