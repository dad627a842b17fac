Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Tests for Form1 and the Reports log, with all form work run on one dedicated thread.
''' </summary>
Public Class Form1Tests
    Inherits InTempFolder

    Private Function LogLines() As String()
        ' The log file sits in the folder that the base class sets as Reports.Report_file_path.
        ' Its name is built from Reports.date_n_time.
        Return File.ReadAllLines(Path.Combine(Folder, "Scheduled_Repair_Logs_" & Reports.date_n_time & ".txt"))
    End Function

    ''' <summary>
    ''' Mono's Windows Forms posts a BackgroundWorker's completion to the first thread that ran a
    ''' form, so all the form work of these tests runs on one thread, as it does in the program.
    ''' </summary>
    Private Shared ReadOnly UiWork As New BlockingCollection(Of Action)
    ''' <summary>
    ''' This shared initialiser starts the UI thread once, the first time the class is used. From
    ''' then on the thread serves every test through UiWork.
    ''' </summary>
    Private Shared ReadOnly UiThread As Thread = StartUiThread()

    Private Shared Function StartUiThread() As Thread
        Dim ui As New Thread(Sub()
                                 ' Runs the queued actions one at a time in order, blocking while
                                 ' the queue is empty. As a background thread, it does not keep
                                 ' the test process alive.
                                 For Each work As Action In UiWork.GetConsumingEnumerable()
                                     work()
                                 Next
                             End Sub) With {.IsBackground = True}
        ' Windows Forms needs a single-threaded apartment.
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return ui
    End Function

    ''' <summary>
    ''' Queues work on the UI thread and blocks the calling test until that work finishes. An
    ''' exception is caught there and rethrown on the test thread, so it fails the test instead of
    ''' escaping the UI loop.
    ''' </summary>
    Private Shared Sub OnUiThread(work As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        UiWork.Add(Sub()
                       Try
                           work()
                       Catch ex As Exception
                           failure = ex
                       End Try
                       done.Set()
                   End Sub)
        ' After 60 seconds the test fails with this message instead of hanging.
        Assert.True(done.Wait(TimeSpan.FromSeconds(60)), "the window did not close")
        If failure IsNot Nothing Then Throw New Xunit.Sdk.XunitException(failure.ToString())
    End Sub

    <Fact>
    Public Sub Start_runs_the_schedule_and_ends_with_the_results_list_and_log()
        Dim fileA As String = MakeFile("a.txt")
        Dim folderB As String = Directory.CreateDirectory(Path.Combine(Folder, "b")).FullName
        File.WriteAllLines(Clean_Process.cleansched_file_fullname, {"file ->> " & fileA, "folder ->> " & folderB})
        Dim listed As New List(Of String)
        OnUiThread(Sub()
                       ' Uses the project's default Form1 instance from My.Forms.
                       Dim form As Form1 = Global.Repair_Process.My.MyProject.Forms.Form1
                       Dim sawMessageBox As Boolean = False
                       ' A Forms timer ticks on the UI thread, including inside a message box's
                       ' modal loop, so it can act while the box blocks.
                       Dim closer As New System.Windows.Forms.Timer With {.Interval = 100}
                       ' Closes the completion message box from outside its own loop, then the window once the box is gone.
                       AddHandler closer.Tick,
                           Sub()
                               ' Any open form other than Form1 is taken to be the completion box.
                               ' BeginInvoke defers its Close to that form's own message loop.
                               For Each other As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                   sawMessageBox = True
                                   other.BeginInvoke(New Action(AddressOf other.Close))
                               Next
                               ' Acts only after a box was seen and is now gone, so the results
                               ' list is final. It checks that each panel control fits inside the
                               ' panel, then copies each row as "status ->> type ->> path".
                               If sawMessageBox AndAlso Application.OpenForms.Count = 1 Then
                                   For Each control As Control In form.Panel_Repairing.Controls
                                       Assert.True(form.Panel_Repairing.ClientRectangle.Contains(control.Bounds), control.Name & " is cut off")
                                   Next
                                   listed.AddRange(form.ListView_Cleaning_Report.Items.Cast(Of ListViewItem)() _
                                       .Select(Function(item) item.SubItems(0).Text & " ->> " & item.SubItems(1).Text & " ->> " & item.SubItems(2).Text))
                                   closer.Stop()
                                   form.Close()
                               End If
                           End Sub
                       closer.Start()
                       ' Blocks until the tick handler calls form.Close.
                       Application.Run(form)
                   End Sub)

        Assert.Equal({"Deleted ->> File ->> " & fileA, "Deleted ->> Folder ->> " & folderB}, listed)
        Assert.False(File.Exists(fileA) OrElse Directory.Exists(folderB))
        Dim log As String() = LogLines()
        Assert.Contains("Scheduled Repair Status:- Automatic Done", log)
        ' The rows in the log follow the first line that starts with "\\\". The log lines that
        ' contain " ->> " must match the listed rows in order.
        Assert.Equal(listed, log.SkipWhile(Function(line) Not line.StartsWith("\\\")).Where(Function(line) line.Contains(" ->> ")))
    End Sub

    <Fact>
    Public Sub Log_of_a_stopped_run_with_no_results()
        Clean_Process.StatusOfCancel = True
        ' Writes the log directly with no run, so the cancelled status appears and the results
        ' section ends with "No results found".
        OnUiThread(AddressOf Reports.Create_Scheduled_Repair_Logs)

        Dim log As String() = LogLines()
        Assert.Contains("Scheduled Repair Status:- Cancelled by User", log)
        Assert.Equal("No results found", log.Last())
    End Sub

    <Fact>
    Public Sub Timer2_shows_Clean_Process_values_while_the_run_goes()
        Dim shown As String = Nothing
        OnUiThread(Sub()
                       Using form As New Form1()
                           ' Sets the shared values that Timer2 copies onto the form's labels and
                           ' progress bar.
                           Clean_Process.p_Current_Status = "Removing Files"
                           Clean_Process.p_CurrentLocation = Folder
                           Clean_Process.P_Progressbar_Value = 40
                           form.Timer2.Start()
                           Dim giveUp As DateTime = DateTime.Now.AddSeconds(10)
                           ' Pumps messages so that Timer2 can tick, giving up after 10 seconds if
                           ' the bar never shows 40.
                           While form.ProgressBar2.Value <> 40 AndAlso DateTime.Now < giveUp
                               Application.DoEvents()
                               Thread.Sleep(10)
                           End While
                           shown = form.Label_Current_Status2.Text & "|" & form.Label_Current_Location2.Text & "|" & form.ProgressBar2.Value
                       End Using
                   End Sub)

        Assert.Equal("Removing Files|" & Folder & "|40", shown)
    End Sub
End Class
