''' <summary>
''' While a command runs on this thread, a timer looks every 100 ms for an open form of type T, hands it to the action and
''' closes it (a modal dialog's ShowDialog then returns). A form of any other type still open after 5 s is closed too and
''' listed in Others, so a test never waits on a dialog it did not expect.
''' </summary>
Public Class FormWatch
    Implements IDisposable

    Private ReadOnly _Timer As New Timer With {.Interval = 100}
    Private ReadOnly _Ticks As New Dictionary(Of Form, Integer)
    Private ReadOnly _Done As New HashSet(Of Form)
    ''' <summary>How many forms of type T were seen.</summary>
    Public Property Count As Integer
    ''' <summary>The type names of other forms that were closed.</summary>
    Public ReadOnly Others As New List(Of String)

    Public Shared Function Watch(Of T As Form)(Optional action As Action(Of T) = Nothing) As FormWatch
        Dim w As New FormWatch
        AddHandler w._Timer.Tick, Sub()
                                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                          If Not f.Visible OrElse w._Done.Contains(f) Then Continue For
                                          If TypeOf f Is T Then
                                              w._Done.Add(f)
                                              w.Count += 1
                                              If action IsNot Nothing Then action(CType(f, T))
                                              If Not f.IsDisposed Then f.Close()
                                          Else
                                              w._Ticks(f) = If(w._Ticks.ContainsKey(f), w._Ticks(f), 0) + 1
                                              If w._Ticks(f) = 50 Then
                                                  w._Done.Add(f)
                                                  w.Others.Add(f.GetType.Name)
                                                  f.Close()
                                              End If
                                          End If
                                      Next
                                  End Sub
        w._Timer.Start()
        Return w
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _Timer.Dispose()
    End Sub
End Class
