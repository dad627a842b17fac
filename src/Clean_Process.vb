' Reads a schedule text file made of "file ->> path" and "folder ->> path" lines, deletes every
' listed file and then every listed folder, and records each outcome as a row in the shared result
' table from Database. CleanProcess_startnow drives the run. Fetch_txt_file_to_variables fills the
' two module lists, and File_Removal and Folder_Removal then handle one path each, passing the
' work to DeleteFile_try and DeleteDirectory_try, which try several deletion methods in turn.
' Progress, the current path and a status text are published through public module fields, and the
' public StatusOfCancel flag is checked between items. Database.main must run first so that the
' result table exists.
Imports System.IO
Imports System.IO.StringReader
Imports Microsoft.Win32
Module Clean_Process
    ''' <summary>
    ''' Checked only after each item in CleanProcess_startnow. Setting it True stops the run once
    ''' the current item is done, and the progress value stays at 40 or 80. Nothing in this module
    ''' resets it to False.
    ''' </summary>
    Public StatusOfCancel As Boolean = False
    Public p_CurrentLocation As String = String.Empty
    Public p_Current_Status As String = String.Empty
    ''' <summary>
    ''' Takes only fixed milestones: 40 before the files, 80 before the folders, and 100 once both
    ''' loops finish without a cancel.
    ''' </summary>
    Public P_Progressbar_Value As Integer = 0
    Public Home_Directory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Adware Removal Tool by DORMEVAN"
    Public Report_Directory_Path = Home_Directory + "\Reports\"
    Public cleansched_file_fullname As String = Home_Directory + "\cleansched.txt"

    ''' <summary>
    ''' Filled by Fetch_txt_file_to_variables, which clears both lists first, so each run uses only
    ''' the current schedule file.
    ''' </summary>
    Dim List_to_delete_file As New List(Of String)
    Dim List_to_delete_folder As New List(Of String)

    Sub CleanProcess_startnow()

        Fetch_txt_file_to_variables(cleansched_file_fullname, List_to_delete_file, List_to_delete_folder)

        P_Progressbar_Value = 40
        ' Files are removed before folders, so a cancel during the file loop skips every folder.
        For Each filpath As String In List_to_delete_file
            File_Removal(filpath)
            If StatusOfCancel = True Then
                Exit Sub
            End If
        Next

        P_Progressbar_Value = 80

        For Each fldpath As String In List_to_delete_folder
            Folder_Removal(fldpath)

            If StatusOfCancel = True Then
                Exit Sub
            End If
        Next

        P_Progressbar_Value = 100
    End Sub

    '-------------------------------------------------PROCESS FUNCTIONS ----------------------------------------------------------------------

    Sub File_Removal(ByRef FullPath As String)
        p_CurrentLocation = FullPath
        p_Current_Status = "Removing Files"

        Try
            If File.Exists(FullPath) Then
                DeleteFile_try(FullPath)
            End If

        Catch ex As Exception

        End Try

        ' The outcome is judged by whether the file still exists, not by any exception, so a path
        ' that was already missing is recorded as Deleted. Tables returns Nothing if Database.main
        ' has not run, and the Rows.Add call here sits outside any Try.
        If File.Exists(FullPath) Then
            ' Values follow the Action, Type, Path column order created in Database.main.
            Dim row_data_1() As String = {"Removal Failed", "File", FullPath}
            Database.local_dataset.Tables(Table_cleansched_result_table_name).Rows.Add(row_data_1)
        Else
            Dim row_data_1() As String = {"Deleted", "File", FullPath}
            Database.local_dataset.Tables(Table_cleansched_result_table_name).Rows.Add(row_data_1)

        End If


    End Sub

    Sub Folder_Removal(ByRef FullPath As String)
        p_CurrentLocation = FullPath
        p_Current_Status = "Removing Folders"
        Try
            If Directory.Exists(FullPath) Then
                DeleteDirectory_try(FullPath)
            End If
        Catch ex As Exception
        End Try

        ' Same existence-based verdict as for files: a folder that never existed is recorded as
        ' Deleted.
        If Directory.Exists(FullPath) Then

            Dim row_data_1() As String = {"Removal Failed", "Folder", FullPath}
            Database.local_dataset.Tables(Table_cleansched_result_table_name).Rows.Add(row_data_1)

        Else

            Dim row_data_1() As String = {"Deleted", "Folder", FullPath}
            Database.local_dataset.Tables(Table_cleansched_result_table_name).Rows.Add(row_data_1)

        End If
    End Sub

    ''' <summary>
    ''' Tries up to four deletion methods in sequence. Each is guarded by a fresh existence check
    ''' and swallows its own exception, so a later method runs only when the earlier ones left the
    ''' file in place, and the caller never sees an error.
    ''' </summary>
    Sub DeleteFile_try(ByVal fullfilename As String)
        If My.Computer.FileSystem.FileExists(fullfilename) = True Then
            Try
                If My.Computer.FileSystem.FileExists(fullfilename) = True Then
                    My.Computer.FileSystem.DeleteFile(fullfilename)
                End If
            Catch ex As Exception
            End Try

            Try
                If My.Computer.FileSystem.FileExists(fullfilename) = True Then
                    Dim objExe As New FileInfo(fullfilename)
                    objExe.Delete()
                End If
            Catch ex As Exception
            End Try

            Try
                If My.Computer.FileSystem.FileExists(fullfilename) = True Then
                    File.Delete(fullfilename)
                End If
            Catch ex As Exception
            End Try

            Try
                If My.Computer.FileSystem.FileExists(fullfilename) = True Then
                    Kill(fullfilename)
                End If
            Catch ex As Exception
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Uses the same fallback pattern for folders. The recursive deletes run first, and the final
    ''' parameterless DirectoryInfo.Delete only succeeds on a folder that is already empty.
    ''' </summary>
    Sub DeleteDirectory_try(ByVal dirpath As String)
        If Directory.Exists(dirpath) = True Then
            Try
                My.Computer.FileSystem.DeleteDirectory(dirpath, FileIO.DeleteDirectoryOption.DeleteAllContents, True)
            Catch ex As Exception
            End Try


            Try
                If Directory.Exists(dirpath) = True Then
                    Kill(dirpath)
                End If
            Catch ex As Exception
            End Try

            Try
                If Directory.Exists(dirpath) = True Then
                    Dim objFolder As DirectoryInfo = New DirectoryInfo(dirpath)
                    objFolder.Delete(True)
                End If
            Catch ex As Exception
            End Try

            Try
                If Directory.Exists(dirpath) = True Then
                    System.IO.Directory.Delete(dirpath, True)
                End If
            Catch ex As Exception
            End Try

            Try
                If Directory.Exists(dirpath) = True Then
                    Dim objFolder As DirectoryInfo = New DirectoryInfo(dirpath)
                    objFolder.Delete()
                End If
            Catch ex As Exception
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Each line is split at the first " -&gt;&gt; ". For example, "folder -&gt;&gt; C:\Temp\x"
    ''' finds the separator at index 6, giving type "folder", and the path from index 11,
    ''' "C:\Temp\x". The type must equal "file" or "folder" exactly, with matching case; other lines
    ''' are ignored, and a missing schedule file leaves both lists empty.
    ''' </summary>
    Sub Fetch_txt_file_to_variables(ByVal FILE_FULLNAME As String, ByVal temp_file_list As List(Of String), ByVal temp_folder_list As List(Of String))
        Dim lines_of_textfile() As String
        temp_file_list.Clear()
        temp_folder_list.Clear()
        Try
            If My.Computer.FileSystem.FileExists(FILE_FULLNAME) = True Then
                lines_of_textfile = File.ReadAllLines(FILE_FULLNAME)

                For Each line In lines_of_textfile

                    Try
                        Dim type_str As String = String.Empty
                        Dim path_str As String = String.Empty

                        type_str = LeftOf(line, " ->> ")
                        path_str = RightOf(line, " ->> ")

                        If type_str = "file" Then
                            temp_file_list.Add(path_str)
                        End If

                        If type_str = "folder" Then
                            temp_folder_list.Add(path_str)
                        End If

                    Catch ex As Exception

                    End Try


                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Splits FullPath at its first backslash into a hive name and a subkey path. For example,
    ''' "HKEY_CURRENT_USER\Software\X" gives Registry.CurrentUser and "Software\X". It then opens
    ''' that subkey writable and deletes valueName if it is present. Unlike file and folder removal,
    ''' it adds no result row.
    ''' </summary>
    Public Sub Delete_Registry_value(ByRef FullPath As String, ByRef valueName As String)
        p_CurrentLocation = FullPath & " ->> " & valueName
        p_Current_Status = "Removing cleaning process"

        Dim base_path As String
        Dim objKey As RegistryKey = Nothing
        Dim objSubKey As RegistryKey

        Dim basekey As String = String.Empty
        base_path = String.Empty
        objSubKey = Nothing


        Try
            basekey = LeftOf(FullPath, "\")
            base_path = RightOf(FullPath, "\")
            Select Case basekey


                Case "HKEY_CLASSES_ROOT"
                    objKey = Registry.ClassesRoot

                Case "HKEY_CURRENT_USER"
                    objKey = Registry.CurrentUser

                Case "HKEY_LOCAL_MACHINE"
                    objKey = Registry.LocalMachine

                Case "HKEY_CURRENT_CONFIG"
                    objKey = Registry.CurrentConfig

                Case "HKEY_USERS"
                    objKey = Registry.Users


            End Select

            ' An unrecognised hive name leaves objSubKey as Nothing. The GetValue call below then
            ' throws and is caught, so nothing is deleted.
            If objKey IsNot Nothing Then
                objSubKey = objKey.OpenSubKey(base_path, True)
            End If

        Catch ex As Exception

        End Try


        Try
            If objSubKey.GetValue(valueName) IsNot Nothing Then
                objSubKey.DeleteValue(valueName)
            End If
        Catch ex As Exception

        Finally
            ' Only the opened subkey is closed. The hive roots come from the shared Registry
            ' fields.
            If objSubKey IsNot Nothing Then objSubKey.Close()
        End Try

    End Sub

    ''' <summary>
    ''' IndexOf returns -1 when search is absent, so Substring(0, -1) throws and the whole string is
    ''' returned.
    ''' </summary>
    Public Function LeftOf(ByVal s As String, ByVal search As String) As String
        Dim SearchPosition As Integer

        Try
            SearchPosition = s.IndexOf(search)
            Return s.Substring(0, SearchPosition)
        Catch
            Return s
        End Try
    End Function

    ''' <summary>
    ''' When search is absent, the start index becomes -1 + search.Length. The result is then s
    ''' without its first search.Length - 1 characters, or s itself if that index lies past the end.
    ''' </summary>
    Public Function RightOf(ByVal s As String, ByVal search As String) As String
        Dim SearchPosition As Integer

        Try
            SearchPosition = s.IndexOf(search)
            Return s.Substring(SearchPosition + search.Length)
        Catch
            Return s
        End Try
    End Function

End Module
