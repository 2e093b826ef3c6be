' Stand-in for WMI (System.Management), a Windows service Mono cannot reach: only the members that
' Ulti.GetMainboard calls. Win32_BaseBoard is answered from this machine's own board data
' (/sys/class/dmi/id); a value the machine lacks or does not let us read is empty.
Imports System.Collections.Generic
Imports System.IO

Namespace Global.System.Management
    Public Class ManagementScope
        Public Sub New(ByVal path As String)
        End Sub

        ' This machine is the only one answered, so there is nothing to connect to.
        Public Sub Connect()
        End Sub
    End Class

    Public Class ManagementPath
        Public ReadOnly Path As String

        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub
    End Class

    Public Class ObjectGetOptions
    End Class

    Public Class PropertyData
        Public Name As String
        Public Value As Object
    End Class

    Public Class ManagementObject
        Public ReadOnly Properties As New List(Of PropertyData)

        ' The path names the class before its first dot, e.g. Win32_BaseBoard.Tag="Base Board".
        Public Sub New(ByVal scope As ManagementScope, ByVal path As ManagementPath, ByVal options As ObjectGetOptions)
            Me.New(path.Path.Split("."c)(0))
        End Sub

        Friend Sub New(ByVal className As String)
            If String.Equals(className, "Win32_BaseBoard", StringComparison.OrdinalIgnoreCase) Then
                Properties.Add(New PropertyData With {.Name = "SerialNumber", .Value = Dmi("board_serial")})
                Properties.Add(New PropertyData With {.Name = "Product", .Value = Dmi("board_name")})
            End If
        End Sub

        Private Shared Function Dmi(ByVal name As String) As String
            Try
                Return File.ReadAllText("/sys/class/dmi/id/" & name).Trim()
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties.Find(Function(p) String.Equals(p.Name, propertyName, StringComparison.OrdinalIgnoreCase)).Value
            End Get
        End Property
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly className As String

        ' Only the form "Select * From <class>" is used: the class is the last word.
        Public Sub New(ByVal queryString As String)
            Dim words As String() = queryString.Trim().Split(" "c)
            className = words(words.Length - 1)
        End Sub

        Public Function [Get]() As List(Of ManagementObject)
            Dim found As New List(Of ManagementObject)
            Dim obj As New ManagementObject(className)
            If obj.Properties.Count > 0 Then found.Add(obj)
            Return found
        End Function
    End Class
End Namespace
