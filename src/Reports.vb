''' <summary>
''' Writes a plain-text log of a scheduled repair run into Clean_Process.Report_Directory_Path.
''' Create_Scheduled_Repair_Logs names the file from a timestamp taken when the module is first
''' used. It writes a header with the account name and whether StatusOfCancel was set, then one line
''' per item of Form1's list view, so it must run after that list view is filled. Each line goes
''' through Write_text_to_a_file, which appends to the file and ignores errors.
''' </summary>
Module Reports
    Public Report_file_name As String = Nothing
    ''' <summary>
    ''' The file name is appended with no separator, so this path has to end with a backslash.
    ''' </summary>
    Public Report_file_path As String = Clean_Process.Report_Directory_Path
    Public Scheduled_Repair_Logs_file_fullname As String = Nothing
    ''' <summary>
    ''' This is evaluated once, when the module initializes, so every log written by one process
    ''' uses the same Scheduled_Repair_Logs_&lt;timestamp&gt;.txt name.
    ''' </summary>
    Public date_n_time As String = (System.DateTime.Now.ToString("yyyy_MM_dd_HH_mm_ss"))

    '==================================================================================================================================
    '==================================================================================================================================
    '==================================================================================================================================
    '==================================================================================================================================

    Public Sub Create_Scheduled_Repair_Logs()
        ' The header and the body are in separate Try blocks, so a failure while writing the
        ' header still lets the body be written.
        Try
            Report_file_name = "Scheduled_Repair_Logs_" & date_n_time & ".txt"
            Scheduled_Repair_Logs_file_fullname = Report_file_path & Report_file_name

            Write_text_to_a_file("* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * ", Scheduled_Repair_Logs_file_fullname)
            Write_text_to_a_file("", Scheduled_Repair_Logs_file_fullname)
            Write_text_to_a_file("Time: " & (date_n_time), Scheduled_Repair_Logs_file_fullname)
            Write_text_to_a_file("Account Name: " & Environment.UserName, Scheduled_Repair_Logs_file_fullname)
            Dim RepairStatust As String = Nothing
            ' The status comes only from the shared cancel flag, whether it was set by the Stop
            ' button or by the timer.
            If (Clean_Process.StatusOfCancel = True) Then
                RepairStatust = "Cancelled by User"
            Else
                RepairStatust = "Automatic Done"
            End If
            Write_text_to_a_file("Scheduled Repair Status:- " & RepairStatust, Scheduled_Repair_Logs_file_fullname)
            Write_text_to_a_file("", Scheduled_Repair_Logs_file_fullname)
            Write_text_to_a_file("\\\\\\\\\\\\\\\\\\\\\\\ Scheduled Repair Logs \\\\\\\\\\\\\\\\\\\\\\", Scheduled_Repair_Logs_file_fullname)
            Write_text_to_a_file("", Scheduled_Repair_Logs_file_fullname)

        Catch ex As Exception

        End Try
        Try
            ' With an empty list view, the log gets a "No results found" line in place of entries.
            If (Form1.ListView_Cleaning_Report.Items.Count = 0) Then
                Write_text_to_a_file("", Scheduled_Repair_Logs_file_fullname)
                Write_text_to_a_file("No results found", Scheduled_Repair_Logs_file_fullname)
            Else

                For i As Integer = 0 To Form1.ListView_Cleaning_Report.Items.Count - 1
                    Dim text_towrite As String = Nothing
                    ' Only the first three subitems are read. An item with fewer throws, and the
                    ' outer Catch then skips all remaining items. The trailing vbNewLine, plus the
                    ' one that Write_text_to_a_file adds, leaves a blank line between entries.
                    text_towrite = (Form1.ListView_Cleaning_Report.Items(i).SubItems(0).Text & " ->> " & Form1.ListView_Cleaning_Report.Items(i).SubItems(1).Text & " ->> " & Form1.ListView_Cleaning_Report.Items(i).SubItems(2).Text & vbNewLine)
                    Write_text_to_a_file(text_towrite, Scheduled_Repair_Logs_file_fullname)
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    '==================================================================================================================================
    '==================================================================================================================================
    '==================================================================================================================================
    '==================================================================================================================================

    Public Sub Write_text_to_a_file(ByVal Text_to_write As String, ByVal Filename_Withpath As String)
        Try
            ' Append is set to True, so the file is created on the first call and extended on
            ' later calls, and each line opens and closes the file.
            My.Computer.FileSystem.WriteAllText(Filename_Withpath, Text_to_write & vbNewLine, True)

        Catch ex As Exception
        End Try
    End Sub

End Module
