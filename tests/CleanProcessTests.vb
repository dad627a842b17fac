Imports Microsoft.Win32

''' <summary>
''' Tests for Clean_Process that run the cleaning against a schedule file in the test's own temp
''' folder and read back the result table and progress value.
''' </summary>
Public Class CleanProcessTests
    Inherits InTempFolder

    ''' <summary>
    ''' Clean_Process keeps its cancel flag as shared state, so it is reset here before each test.
    ''' Database.main() runs first so that ResultRows can read the result table.
    ''' </summary>
    Public Sub New()
        Clean_Process.StatusOfCancel = False
        Database.main()
    End Sub

    ''' <summary>
    ''' Joins each result row's values with "|", giving strings such as "Deleted|File|" followed by
    ''' the path.
    ''' </summary>
    Private Function ResultRows() As String()
        Return Database.local_dataset.Tables(Database.Table_cleansched_result_table_name).Rows.Cast(Of DataRow)() _
            .Select(Function(row) String.Join("|", row.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Scheduled_clean_deletes_listed_files_then_folders_and_records_each()
        Dim fileA As String = MakeFile("a.txt")
        ' The name holds " ->> " itself, which shows that the path is taken as everything after
        ' the first separator.
        Dim fileB As String = MakeFile("two ->> parts.txt")
        Dim missing As String = Path.Combine(Folder, "missing.txt")
        Dim skipped As String = MakeFile("skipped.txt")
        Dim folderC As String = Path.Combine(Folder, "dir")
        Directory.CreateDirectory(Path.Combine(folderC, "sub"))
        File.WriteAllText(Path.Combine(folderC, "sub", "c.txt"), "c")
        ' Only lower-case "file ->> " and "folder ->> " lines are acted on. "File ->> ", "registry
        ' ->> " and a bare path all leave the skipped file in place.
        File.WriteAllLines(Clean_Process.cleansched_file_fullname, {"folder ->> " & folderC, "file ->> " & fileA,
            "File ->> " & skipped, "registry ->> " & skipped, skipped, "file ->> " & fileB, "file ->> " & missing})

        Clean_Process.CleanProcess_startnow()

        ' Files are recorded before folders even though the folder is listed first. A file that
        ' never existed is still recorded as Deleted.
        Assert.Equal({"Deleted|File|" & fileA, "Deleted|File|" & fileB, "Deleted|File|" & missing, "Deleted|Folder|" & folderC}, ResultRows())
        Assert.False(File.Exists(fileA) OrElse File.Exists(fileB) OrElse Directory.Exists(folderC))
        Assert.True(File.Exists(skipped))
        Assert.Equal(100, Clean_Process.P_Progressbar_Value)
    End Sub

    <Fact>
    Public Sub Missing_schedule_records_nothing()
        ' No schedule file is written, so the run finds nothing to do but still sets progress to
        ' 100.
        Clean_Process.CleanProcess_startnow()

        Assert.Empty(ResultRows())
        Assert.Equal(100, Clean_Process.P_Progressbar_Value)
    End Sub

    <Fact>
    Public Sub Stop_ends_the_run_after_the_current_item()
        Dim fileA As String = MakeFile("a.txt")
        Dim fileB As String = MakeFile("b.txt")
        Dim folderC As String = Directory.CreateDirectory(Path.Combine(Folder, "dir")).FullName
        File.WriteAllLines(Clean_Process.cleansched_file_fullname, {"file ->> " & fileA, "file ->> " & fileB, "folder ->> " & folderC})
        ' The cancel flag is set before the start, yet the first item is still processed. The run
        ' stops before the second item, and progress never reaches 100.
        Clean_Process.StatusOfCancel = True

        Clean_Process.CleanProcess_startnow()

        Assert.Equal({"Deleted|File|" & fileA}, ResultRows())
        Assert.True(File.Exists(fileB) AndAlso Directory.Exists(folderC))
        Assert.NotEqual(100, Clean_Process.P_Progressbar_Value)
    End Sub

    <Fact>
    Public Sub RunOnce_clean_up_removes_only_the_named_value_under_a_full_hive_name()
        Const TestKey As String = "Software\RepairProcessTests\RunOnce"
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(TestKey)
            key.SetValue("Schedule_for_cleaning", "x")
            key.SetValue("Other", "keep")
        End Using
        Try
            ' The short hive prefix "HKCU\" leaves the value in place.
            Clean_Process.Delete_Registry_value("HKCU\" & TestKey, "Schedule_for_cleaning")
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(TestKey)
                Assert.NotNull(key.GetValue("Schedule_for_cleaning"))
            End Using

            ' The full hive name removes the named value and leaves its sibling "Other" untouched.
            Clean_Process.Delete_Registry_value("HKEY_CURRENT_USER\" & TestKey, "Schedule_for_cleaning")
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(TestKey)
                Assert.Null(key.GetValue("Schedule_for_cleaning"))
                Assert.Equal("keep", key.GetValue("Other"))
            End Using
        Finally
            ' Removes the whole test tree, even when an assertion fails.
            Registry.CurrentUser.DeleteSubKeyTree("Software\RepairProcessTests")
        End Try
    End Sub
End Class
