Imports System.IO

''' <summary>
''' A temporary working directory of the test's own, made current: backup/ holds the shipped
''' databases and C:/PLCData/ a copy of them, each unless told otherwise.
''' </summary>
Friend Class WorkDirectory
    Implements IDisposable

    Private ReadOnly _previous As String = Environment.CurrentDirectory
    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New(Optional ByVal withBackup As Boolean = True, Optional ByVal withDatabase As Boolean = True)
        Dim shipped As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(WorkDirectory).Assembly.Location), "backup")
        Directory.CreateDirectory(IO.Path.Combine(Path, "backup"))
        If withDatabase Then Directory.CreateDirectory(IO.Path.Combine(Path, "C:/PLCData"))
        For Each name As String In New String() {"Wire.mdb", "PowerLine.mdb"}
            If withBackup Then File.Copy(IO.Path.Combine(shipped, name), IO.Path.Combine(Path, "backup", name))
            If withDatabase Then File.Copy(IO.Path.Combine(shipped, name), IO.Path.Combine(Path, "C:/PLCData", name))
        Next
        Environment.CurrentDirectory = Path
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = _previous
        Directory.Delete(Path, True)
    End Sub
End Class
