<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test works in a folder of its own, as strPath (the exe's folder, with a trailing "\").
''' </summary>
Module Common
    Function NewFolder(Optional ByVal settings As String = "") As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "lotw2thw_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        strPath = d & "\"
        File.WriteAllText(d & "/LoTW2Thw.ini", "[Config]" & vbLf & settings)
        Call ini.ini_read()
        Return d
    End Function

    Public Closed As String

    ''' <summary>
    ''' Closes a message box or dialog that the job opens, once it waits for the user; Closed
    ''' keeps its title.
    ''' </summary>
    Sub CloseDialogs(Optional ByVal formType As String = "MessageBoxForm", Optional ByVal count As Integer = 1)
        Closed = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = formType Then
                                       count -= 1
                                       If count = 0 Then t.Stop()
                                       Closed = f.Text
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub
End Module

''' <summary>
''' Removes the test's folder after each test.
''' </summary>
Public Class FolderTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(strPath.TrimEnd("\"c), True)
    End Sub
End Class
