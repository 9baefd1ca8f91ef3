' Test helper: a temporary folder holding the given famtree.tex, made the current folder until
' Dispose.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TexFolder
    Implements IDisposable

    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly before As String = Directory.GetCurrentDirectory()

    Public Sub New(ByVal ParamArray lines() As String)
        Directory.CreateDirectory(Path)
        File.WriteAllLines(IO.Path.Combine(Path, "famtree.tex"), lines)
        Directory.SetCurrentDirectory(Path)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(before)
        Directory.Delete(Path, True)
    End Sub
End Class
