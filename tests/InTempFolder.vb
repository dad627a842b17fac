<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the program's schedule and log at a folder of each test's own, so nothing is deleted
''' outside it.
''' </summary>
Public MustInherit Class InTempFolder
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "RepairProcessTests_" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Clean_Process.cleansched_file_fullname = Path.Combine(Folder, "cleansched.txt")
        Reports.Report_file_path = Folder & Path.DirectorySeparatorChar
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    Protected Function MakeFile(name As String) As String
        Dim fullname As String = Path.Combine(Folder, name)
        File.WriteAllText(fullname, name)
        Return fullname
    End Function
End Class
