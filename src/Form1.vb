' Runs one scheduled cleaning pass behind a progress panel, then removes the program's own
' executable. On load the form resets the shared state in Clean_Process and starts a background
' worker whose DoWork handler calls Clean_Process.CleanProcess_startnow. While the worker runs,
' Timer2 copies the shared progress fields into the labels and progress bar on the UI thread. When
' the worker completes, the rows of the results table in Database.local_dataset go into the list
' view, Reports writes its log from that list view, and the RunOnce entry is removed. The Finish
' button then starts a hidden batch file that deletes the executable.
Imports System.ComponentModel
Imports System.Threading

Public Class Form1


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Start_at_first()

    End Sub

    Private Sub Start_at_first()
        Panel_Repairing.BringToFront()
        ' Database.main runs before the worker starts, so the results table that the completion
        ' handler reads is already set up.
        Database.main()
        Timer2.Start()
        Clean_Process.StatusOfCancel = False
        Label_Current_Status2.Text = "Please wait - Initializing"
        Label_Current_Location2.Text = "Please Wait"
        ProgressBar2.Maximum = 100
        ProgressBar2.Minimum = 0
        ProgressBar2.Value = 10
        ' The shared value is preset to the same 10 as the bar, so the first timer tick does not
        ' make the bar jump back.
        Clean_Process.P_Progressbar_Value = 10
        Button_Stop.Enabled = True
        ' RunWorkerAsync throws if the worker is already running, so the call is guarded by
        ' IsBusy.
        If Not (Worker_for_Cleaning_Process.IsBusy = True) Then
            Worker_for_Cleaning_Process.RunWorkerAsync()
        End If
    End Sub

    Private Sub Worker_for_Cleaning_Process_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker_for_Cleaning_Process.DoWork
        Clean_Process.CleanProcess_startnow()
    End Sub

    Private Sub Worker_for_Cleaning_Process_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Worker_for_Cleaning_Process.RunWorkerCompleted
        '' Add log 
        Dim Total_number_of_columns As Integer = Database.local_dataset.Tables(Database.Table_cleansched_result_table_name).Columns.Count
        ' Each DataTable row becomes one ListViewItem, with its columns in order as subitems.
        ' Reports relies on this order when it reads subitems 0 to 2.
        For i As Integer = 0 To Database.local_dataset.Tables(Database.Table_cleansched_result_table_name).Rows.Count - 1
            Dim str(Total_number_of_columns) As String
            For j As Integer = 0 To Total_number_of_columns - 1
                str(j) = Database.local_dataset.Tables(Database.Table_cleansched_result_table_name).Rows(i).Item(j).ToString
            Next
            'Create a listview item from the array 
            Dim item As New ListViewItem(str)
            'add the item to the ListView 
            ListView_Cleaning_Report.Items.Add(item)
        Next

        ' This must come after the list view is filled, because the log is built from the list
        ' view's items.
        Reports.Create_Scheduled_Repair_Logs()

        Timer2.Stop()
        Button_Stop.Enabled = False
        Label_Current_Status2.Text = "Finished"
        Label_Current_Location2.Text = "Click on finish button"
        ProgressBar2.Value = 100
        Button_Finish.Enabled = True
        ' Deletes the Schedule_for_cleaning value under the machine-wide RunOnce key, so that
        ' entry does not remain after this run.
        Clean_Process.Delete_Registry_value("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", "Schedule_for_cleaning")
        MsgBox("Scheduled tasks have been finihsed now. Click on OK to get results.")
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' The shared StatusOfCancel flag is also set by Button_Stop, and Reports reads it to
        ' decide between "Cancelled by User" and "Automatic Done".
        If (Me.Worker_for_Cleaning_Process.CancellationPending = True) Then
            Clean_Process.StatusOfCancel = True
        End If
        ' The worker only writes the shared fields. Copying them on timer ticks keeps every
        ' control update on the UI thread.
        Label_Current_Location2.Text = Clean_Process.p_CurrentLocation
        Label_Current_Status2.Text = Clean_Process.p_Current_Status
        ProgressBar2.Value = Clean_Process.P_Progressbar_Value

    End Sub
 
    Private Sub Button_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Stop.Click
        ' The worker is not cancelled directly. Only the shared flag is set, and the completion
        ' handler still fills the list and writes the log.
        Clean_Process.StatusOfCancel = True
    End Sub

    Private Sub Worker_for_Cleaning_Process_DoWork_1(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker_for_Cleaning_Process.DoWork

    End Sub

    Private Sub Button_Finish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Finish.Click
        killitself()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The batch file retries del until the executable is gone, because the file stays locked while
    ''' this process runs. "del %0" then deletes the batch file itself. Shell is called with Wait
    ''' set to False, so Button_Finish_Click can go on to Me.Close and free the executable.
    ''' </summary>
    Private Sub killitself()
        Dim DCommand As String = ""
        Dim lineBreak As String = vbNewLine
        DCommand &= "echo off" & lineBreak
        DCommand &= ":Begin" & lineBreak
        DCommand &= "del """ & Application.ExecutablePath & """" & lineBreak
        DCommand &= "if exist """ & Application.ExecutablePath & """ goto Begin" & lineBreak
        DCommand &= "del %0" & lineBreak
        My.Computer.FileSystem.WriteAllText(Environment.GetEnvironmentVariable("temp") & "\delete.bat", DCommand, False)
        Shell(Environment.GetEnvironmentVariable("temp") & "\delete.bat", AppWinStyle.Hide, False)

    End Sub
End Class
