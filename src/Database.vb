' Builds the in-memory DataSet shared with the cleaning code. main clears any existing tables and
' creates the schedule-data and schedule-result tables, each with Action, Type and Path columns.
Imports System.Data.OleDb
Module Database
    Public local_dataset As New DataSet

    Public Table_cleansched_data_table_name As String = "clean_schedule_data"
    Public Table_cleansched_result_table_name As String = "clean_schedule_result"
    Public clm_rr_name As String = "Action"
    Public clm_rr_type As String = "Type"
    Public clm_rr_path As String = "Path"


    ''' <summary>
    ''' Must run before any removal adds rows, and calling it again discards earlier results.
    ''' Columns added by name alone are typed String, which matches the string arrays Clean_Process
    ''' adds.
    ''' </summary>
    Public Sub main()
        local_dataset.Tables.Clear()


        local_dataset.Tables.Add(Table_cleansched_data_table_name)
        local_dataset.Tables.Add(Table_cleansched_result_table_name)

        local_dataset.Tables(Table_cleansched_data_table_name).Columns.Add(clm_rr_name)
        local_dataset.Tables(Table_cleansched_data_table_name).Columns.Add(clm_rr_type)
        local_dataset.Tables(Table_cleansched_data_table_name).Columns.Add(clm_rr_path)

        local_dataset.Tables(Table_cleansched_result_table_name).Columns.Add(clm_rr_name)
        local_dataset.Tables(Table_cleansched_result_table_name).Columns.Add(clm_rr_type)
        local_dataset.Tables(Table_cleansched_result_table_name).Columns.Add(clm_rr_path)

    End Sub


End Module
