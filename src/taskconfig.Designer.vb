<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class taskconfig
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.everyweek = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckBox_mon = New System.Windows.Forms.CheckBox
        Me.CheckBox_tue = New System.Windows.Forms.CheckBox
        Me.CheckBox_wed = New System.Windows.Forms.CheckBox
        Me.CheckBox_thu = New System.Windows.Forms.CheckBox
        Me.CheckBox_fri = New System.Windows.Forms.CheckBox
        Me.CheckBox_sat = New System.Windows.Forms.CheckBox
        Me.CheckBox_sun = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox_weekly = New System.Windows.Forms.GroupBox
        Me.GroupBox_monthly = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.dayofmonth = New System.Windows.Forms.ComboBox
        Me.start_time = New System.Windows.Forms.DateTimePicker
        Me.GroupBox_weekly.SuspendLayout()
        Me.GroupBox_monthly.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Task name"
        '
        'TextBox1
        '
        Me.TextBox1.ForeColor = System.Drawing.Color.Black
        Me.TextBox1.Location = New System.Drawing.Point(9, 23)
        Me.TextBox1.MaxLength = 60
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(314, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(202, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "i.e. 'My Weekly Backup'"
        '
        'everyweek
        '
        Me.everyweek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.everyweek.ForeColor = System.Drawing.Color.Black
        Me.everyweek.FormattingEnabled = True
        Me.everyweek.Items.AddRange(New Object() {"1", "2", "3", "4", "8", "13", "26", "52"})
        Me.everyweek.Location = New System.Drawing.Point(41, 21)
        Me.everyweek.Name = "everyweek"
        Me.everyweek.Size = New System.Drawing.Size(40, 21)
        Me.everyweek.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Every"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(84, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "week(s) on a "
        '
        'CheckBox_mon
        '
        Me.CheckBox_mon.AutoSize = True
        Me.CheckBox_mon.Checked = True
        Me.CheckBox_mon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_mon.Location = New System.Drawing.Point(161, 23)
        Me.CheckBox_mon.Name = "CheckBox_mon"
        Me.CheckBox_mon.Size = New System.Drawing.Size(64, 17)
        Me.CheckBox_mon.TabIndex = 6
        Me.CheckBox_mon.Text = "Monday"
        Me.CheckBox_mon.UseVisualStyleBackColor = True
        '
        'CheckBox_tue
        '
        Me.CheckBox_tue.AutoSize = True
        Me.CheckBox_tue.Location = New System.Drawing.Point(161, 40)
        Me.CheckBox_tue.Name = "CheckBox_tue"
        Me.CheckBox_tue.Size = New System.Drawing.Size(67, 17)
        Me.CheckBox_tue.TabIndex = 7
        Me.CheckBox_tue.Text = "Tuesday"
        Me.CheckBox_tue.UseVisualStyleBackColor = True
        '
        'CheckBox_wed
        '
        Me.CheckBox_wed.AutoSize = True
        Me.CheckBox_wed.Location = New System.Drawing.Point(161, 57)
        Me.CheckBox_wed.Name = "CheckBox_wed"
        Me.CheckBox_wed.Size = New System.Drawing.Size(83, 17)
        Me.CheckBox_wed.TabIndex = 8
        Me.CheckBox_wed.Text = "Wednesday"
        Me.CheckBox_wed.UseVisualStyleBackColor = True
        '
        'CheckBox_thu
        '
        Me.CheckBox_thu.AutoSize = True
        Me.CheckBox_thu.Location = New System.Drawing.Point(161, 74)
        Me.CheckBox_thu.Name = "CheckBox_thu"
        Me.CheckBox_thu.Size = New System.Drawing.Size(70, 17)
        Me.CheckBox_thu.TabIndex = 9
        Me.CheckBox_thu.Text = "Thursday"
        Me.CheckBox_thu.UseVisualStyleBackColor = True
        '
        'CheckBox_fri
        '
        Me.CheckBox_fri.AutoSize = True
        Me.CheckBox_fri.Location = New System.Drawing.Point(161, 91)
        Me.CheckBox_fri.Name = "CheckBox_fri"
        Me.CheckBox_fri.Size = New System.Drawing.Size(54, 17)
        Me.CheckBox_fri.TabIndex = 10
        Me.CheckBox_fri.Text = "Friday"
        Me.CheckBox_fri.UseVisualStyleBackColor = True
        '
        'CheckBox_sat
        '
        Me.CheckBox_sat.AutoSize = True
        Me.CheckBox_sat.Location = New System.Drawing.Point(240, 23)
        Me.CheckBox_sat.Name = "CheckBox_sat"
        Me.CheckBox_sat.Size = New System.Drawing.Size(68, 17)
        Me.CheckBox_sat.TabIndex = 11
        Me.CheckBox_sat.Text = "Saturday"
        Me.CheckBox_sat.UseVisualStyleBackColor = True
        '
        'CheckBox_sun
        '
        Me.CheckBox_sun.AutoSize = True
        Me.CheckBox_sun.Location = New System.Drawing.Point(240, 40)
        Me.CheckBox_sun.Name = "CheckBox_sun"
        Me.CheckBox_sun.Size = New System.Drawing.Size(62, 17)
        Me.CheckBox_sun.TabIndex = 12
        Me.CheckBox_sun.Text = "Sunday"
        Me.CheckBox_sun.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(170, 220)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(249, 220)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.ForeColor = System.Drawing.Color.Black
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"Weekly", "Monthly"})
        Me.ComboBox2.Location = New System.Drawing.Point(10, 68)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox2.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Schedule task"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(272, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Start time"
        '
        'GroupBox_weekly
        '
        Me.GroupBox_weekly.Controls.Add(Me.Label4)
        Me.GroupBox_weekly.Controls.Add(Me.everyweek)
        Me.GroupBox_weekly.Controls.Add(Me.Label3)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_mon)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_tue)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_wed)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_sun)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_thu)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_sat)
        Me.GroupBox_weekly.Controls.Add(Me.CheckBox_fri)
        Me.GroupBox_weekly.Location = New System.Drawing.Point(9, 95)
        Me.GroupBox_weekly.Name = "GroupBox_weekly"
        Me.GroupBox_weekly.Size = New System.Drawing.Size(314, 116)
        Me.GroupBox_weekly.TabIndex = 18
        Me.GroupBox_weekly.TabStop = False
        Me.GroupBox_weekly.Text = "Schedule task weekly"
        '
        'GroupBox_monthly
        '
        Me.GroupBox_monthly.Controls.Add(Me.Label8)
        Me.GroupBox_monthly.Controls.Add(Me.Button3)
        Me.GroupBox_monthly.Controls.Add(Me.Label7)
        Me.GroupBox_monthly.Controls.Add(Me.dayofmonth)
        Me.GroupBox_monthly.Location = New System.Drawing.Point(10, 249)
        Me.GroupBox_monthly.Name = "GroupBox_monthly"
        Me.GroupBox_monthly.Size = New System.Drawing.Size(314, 62)
        Me.GroupBox_monthly.TabIndex = 19
        Me.GroupBox_monthly.TabStop = False
        Me.GroupBox_monthly.Text = "Schedule task monthly"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "On Day"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(195, 23)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 23)
        Me.Button3.TabIndex = 25
        Me.Button3.Text = "Select Months"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(109, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "of the month(s)"
        '
        'dayofmonth
        '
        Me.dayofmonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dayofmonth.ForeColor = System.Drawing.Color.Black
        Me.dayofmonth.FormattingEnabled = True
        Me.dayofmonth.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.dayofmonth.Location = New System.Drawing.Point(66, 25)
        Me.dayofmonth.Name = "dayofmonth"
        Me.dayofmonth.Size = New System.Drawing.Size(40, 21)
        Me.dayofmonth.TabIndex = 13
        '
        'start_time
        '
        Me.start_time.CalendarForeColor = System.Drawing.Color.Black
        Me.start_time.CustomFormat = "HH:mm"
        Me.start_time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.start_time.Location = New System.Drawing.Point(235, 69)
        Me.start_time.Name = "start_time"
        Me.start_time.ShowUpDown = True
        Me.start_time.Size = New System.Drawing.Size(87, 20)
        Me.start_time.TabIndex = 21
        '
        'taskconfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.ClientSize = New System.Drawing.Size(334, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.start_time)
        Me.Controls.Add(Me.GroupBox_monthly)
        Me.Controls.Add(Me.GroupBox_weekly)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "taskconfig"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Task Schedule"
        Me.TopMost = True
        Me.GroupBox_weekly.ResumeLayout(False)
        Me.GroupBox_weekly.PerformLayout()
        Me.GroupBox_monthly.ResumeLayout(False)
        Me.GroupBox_monthly.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents everyweek As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_mon As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_tue As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_wed As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_thu As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_fri As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_sat As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_sun As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_weekly As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_monthly As System.Windows.Forms.GroupBox
    Friend WithEvents start_time As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dayofmonth As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
