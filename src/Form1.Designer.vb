<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel_Repairing = New System.Windows.Forms.Panel
        Me.Button_Stop = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label_Current_Location2 = New System.Windows.Forms.Label
        Me.Label_Current_Status2 = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ListView_Cleaning_Report = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Button_Finish = New System.Windows.Forms.Button
        Me.Worker_for_Cleaning_Process = New System.ComponentModel.BackgroundWorker
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Repairing.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(11, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(542, 136)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Panel_Repairing
        '
        Me.Panel_Repairing.Controls.Add(Me.Button_Stop)
        Me.Panel_Repairing.Controls.Add(Me.GroupBox4)
        Me.Panel_Repairing.Controls.Add(Me.GroupBox3)
        Me.Panel_Repairing.Controls.Add(Me.Button_Finish)
        Me.Panel_Repairing.Location = New System.Drawing.Point(2, 150)
        Me.Panel_Repairing.MaximumSize = New System.Drawing.Size(560, 380)
        Me.Panel_Repairing.Name = "Panel_Repairing"
        Me.Panel_Repairing.Size = New System.Drawing.Size(560, 380)
        Me.Panel_Repairing.TabIndex = 19
        '
        'Button_Stop
        '
        Me.Button_Stop.Location = New System.Drawing.Point(11, 342)
        Me.Button_Stop.Name = "Button_Stop"
        Me.Button_Stop.Size = New System.Drawing.Size(100, 31)
        Me.Button_Stop.TabIndex = 17
        Me.Button_Stop.Text = "Stop"
        Me.Button_Stop.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label_Current_Location2)
        Me.GroupBox4.Controls.Add(Me.Label_Current_Status2)
        Me.GroupBox4.Controls.Add(Me.ProgressBar2)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(540, 118)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Cleaning Status"
        '
        'Label_Current_Location2
        '
        Me.Label_Current_Location2.ForeColor = System.Drawing.Color.Silver
        Me.Label_Current_Location2.Location = New System.Drawing.Point(9, 62)
        Me.Label_Current_Location2.MaximumSize = New System.Drawing.Size(520, 50)
        Me.Label_Current_Location2.Name = "Label_Current_Location2"
        Me.Label_Current_Location2.Size = New System.Drawing.Size(520, 50)
        Me.Label_Current_Location2.TabIndex = 17
        Me.Label_Current_Location2.Text = "-"
        '
        'Label_Current_Status2
        '
        Me.Label_Current_Status2.AutoSize = True
        Me.Label_Current_Status2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label_Current_Status2.Location = New System.Drawing.Point(7, 20)
        Me.Label_Current_Status2.Name = "Label_Current_Status2"
        Me.Label_Current_Status2.Size = New System.Drawing.Size(10, 13)
        Me.Label_Current_Status2.TabIndex = 16
        Me.Label_Current_Status2.Text = "-"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(7, 39)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(521, 20)
        Me.ProgressBar2.TabIndex = 15
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListView_Cleaning_Report)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 133)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(540, 199)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cleaning Report"
        '
        'ListView_Cleaning_Report
        '
        Me.ListView_Cleaning_Report.BackColor = System.Drawing.SystemColors.MenuBar
        Me.ListView_Cleaning_Report.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView_Cleaning_Report.FullRowSelect = True
        Me.ListView_Cleaning_Report.HideSelection = False
        Me.ListView_Cleaning_Report.Location = New System.Drawing.Point(8, 21)
        Me.ListView_Cleaning_Report.Name = "ListView_Cleaning_Report"
        Me.ListView_Cleaning_Report.Size = New System.Drawing.Size(519, 160)
        Me.ListView_Cleaning_Report.TabIndex = 13
        Me.ListView_Cleaning_Report.UseCompatibleStateImageBehavior = False
        Me.ListView_Cleaning_Report.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Action"
        Me.ColumnHeader1.Width = 71
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Type"
        Me.ColumnHeader2.Width = 72
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Path"
        Me.ColumnHeader3.Width = 1000
        '
        'Button_Finish
        '
        Me.Button_Finish.Enabled = False
        Me.Button_Finish.Location = New System.Drawing.Point(450, 342)
        Me.Button_Finish.Name = "Button_Finish"
        Me.Button_Finish.Size = New System.Drawing.Size(100, 31)
        Me.Button_Finish.TabIndex = 13
        Me.Button_Finish.Text = "Finsh"
        Me.Button_Finish.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 2
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 542)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel_Repairing)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(580, 580)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(580, 580)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adware Removal Tool - Schedule Cleaner"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Repairing.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_Repairing As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Current_Location2 As System.Windows.Forms.Label
    Friend WithEvents Label_Current_Status2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView_Cleaning_Report As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Finish As System.Windows.Forms.Button
    Friend WithEvents Worker_for_Cleaning_Process As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Button_Stop As System.Windows.Forms.Button

End Class
