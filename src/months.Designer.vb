<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class months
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBox_jan = New System.Windows.Forms.CheckBox
        Me.CheckBox_feb = New System.Windows.Forms.CheckBox
        Me.CheckBox_mar = New System.Windows.Forms.CheckBox
        Me.CheckBox_apr = New System.Windows.Forms.CheckBox
        Me.CheckBox_may = New System.Windows.Forms.CheckBox
        Me.CheckBox_jun = New System.Windows.Forms.CheckBox
        Me.CheckBox_dec = New System.Windows.Forms.CheckBox
        Me.CheckBox_nov = New System.Windows.Forms.CheckBox
        Me.CheckBox_oct = New System.Windows.Forms.CheckBox
        Me.CheckBox_sep = New System.Windows.Forms.CheckBox
        Me.CheckBox_aug = New System.Windows.Forms.CheckBox
        Me.CheckBox_jul = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(242, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select the months  you would like the task to  run:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(41, 186)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(138, 186)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBox_jan
        '
        Me.CheckBox_jan.AutoSize = True
        Me.CheckBox_jan.Checked = True
        Me.CheckBox_jan.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_jan.Location = New System.Drawing.Point(41, 36)
        Me.CheckBox_jan.Name = "CheckBox_jan"
        Me.CheckBox_jan.Size = New System.Drawing.Size(63, 17)
        Me.CheckBox_jan.TabIndex = 3
        Me.CheckBox_jan.Text = "January"
        Me.CheckBox_jan.UseVisualStyleBackColor = True
        '
        'CheckBox_feb
        '
        Me.CheckBox_feb.AutoSize = True
        Me.CheckBox_feb.Checked = True
        Me.CheckBox_feb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_feb.Location = New System.Drawing.Point(41, 59)
        Me.CheckBox_feb.Name = "CheckBox_feb"
        Me.CheckBox_feb.Size = New System.Drawing.Size(67, 17)
        Me.CheckBox_feb.TabIndex = 4
        Me.CheckBox_feb.Text = "February"
        Me.CheckBox_feb.UseVisualStyleBackColor = True
        '
        'CheckBox_mar
        '
        Me.CheckBox_mar.AutoSize = True
        Me.CheckBox_mar.Checked = True
        Me.CheckBox_mar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_mar.Location = New System.Drawing.Point(41, 82)
        Me.CheckBox_mar.Name = "CheckBox_mar"
        Me.CheckBox_mar.Size = New System.Drawing.Size(56, 17)
        Me.CheckBox_mar.TabIndex = 5
        Me.CheckBox_mar.Text = "March"
        Me.CheckBox_mar.UseVisualStyleBackColor = True
        '
        'CheckBox_apr
        '
        Me.CheckBox_apr.AutoSize = True
        Me.CheckBox_apr.Checked = True
        Me.CheckBox_apr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_apr.Location = New System.Drawing.Point(41, 105)
        Me.CheckBox_apr.Name = "CheckBox_apr"
        Me.CheckBox_apr.Size = New System.Drawing.Size(46, 17)
        Me.CheckBox_apr.TabIndex = 6
        Me.CheckBox_apr.Text = "April"
        Me.CheckBox_apr.UseVisualStyleBackColor = True
        '
        'CheckBox_may
        '
        Me.CheckBox_may.AutoSize = True
        Me.CheckBox_may.Checked = True
        Me.CheckBox_may.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_may.Location = New System.Drawing.Point(41, 128)
        Me.CheckBox_may.Name = "CheckBox_may"
        Me.CheckBox_may.Size = New System.Drawing.Size(46, 17)
        Me.CheckBox_may.TabIndex = 7
        Me.CheckBox_may.Text = "May"
        Me.CheckBox_may.UseVisualStyleBackColor = True
        '
        'CheckBox_jun
        '
        Me.CheckBox_jun.AutoSize = True
        Me.CheckBox_jun.Checked = True
        Me.CheckBox_jun.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_jun.Location = New System.Drawing.Point(41, 151)
        Me.CheckBox_jun.Name = "CheckBox_jun"
        Me.CheckBox_jun.Size = New System.Drawing.Size(49, 17)
        Me.CheckBox_jun.TabIndex = 8
        Me.CheckBox_jun.Text = "June"
        Me.CheckBox_jun.UseVisualStyleBackColor = True
        '
        'CheckBox_dec
        '
        Me.CheckBox_dec.AutoSize = True
        Me.CheckBox_dec.Checked = True
        Me.CheckBox_dec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_dec.Location = New System.Drawing.Point(138, 151)
        Me.CheckBox_dec.Name = "CheckBox_dec"
        Me.CheckBox_dec.Size = New System.Drawing.Size(75, 17)
        Me.CheckBox_dec.TabIndex = 14
        Me.CheckBox_dec.Text = "December"
        Me.CheckBox_dec.UseVisualStyleBackColor = True
        '
        'CheckBox_nov
        '
        Me.CheckBox_nov.AutoSize = True
        Me.CheckBox_nov.Checked = True
        Me.CheckBox_nov.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_nov.Location = New System.Drawing.Point(138, 128)
        Me.CheckBox_nov.Name = "CheckBox_nov"
        Me.CheckBox_nov.Size = New System.Drawing.Size(75, 17)
        Me.CheckBox_nov.TabIndex = 13
        Me.CheckBox_nov.Text = "November"
        Me.CheckBox_nov.UseVisualStyleBackColor = True
        '
        'CheckBox_oct
        '
        Me.CheckBox_oct.AutoSize = True
        Me.CheckBox_oct.Checked = True
        Me.CheckBox_oct.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_oct.Location = New System.Drawing.Point(138, 105)
        Me.CheckBox_oct.Name = "CheckBox_oct"
        Me.CheckBox_oct.Size = New System.Drawing.Size(64, 17)
        Me.CheckBox_oct.TabIndex = 12
        Me.CheckBox_oct.Text = "October"
        Me.CheckBox_oct.UseVisualStyleBackColor = True
        '
        'CheckBox_sep
        '
        Me.CheckBox_sep.AutoSize = True
        Me.CheckBox_sep.Checked = True
        Me.CheckBox_sep.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_sep.Location = New System.Drawing.Point(138, 82)
        Me.CheckBox_sep.Name = "CheckBox_sep"
        Me.CheckBox_sep.Size = New System.Drawing.Size(77, 17)
        Me.CheckBox_sep.TabIndex = 11
        Me.CheckBox_sep.Text = "September"
        Me.CheckBox_sep.UseVisualStyleBackColor = True
        '
        'CheckBox_aug
        '
        Me.CheckBox_aug.AutoSize = True
        Me.CheckBox_aug.Checked = True
        Me.CheckBox_aug.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_aug.Location = New System.Drawing.Point(138, 59)
        Me.CheckBox_aug.Name = "CheckBox_aug"
        Me.CheckBox_aug.Size = New System.Drawing.Size(59, 17)
        Me.CheckBox_aug.TabIndex = 10
        Me.CheckBox_aug.Text = "August"
        Me.CheckBox_aug.UseVisualStyleBackColor = True
        '
        'CheckBox_jul
        '
        Me.CheckBox_jul.AutoSize = True
        Me.CheckBox_jul.Checked = True
        Me.CheckBox_jul.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_jul.Location = New System.Drawing.Point(138, 36)
        Me.CheckBox_jul.Name = "CheckBox_jul"
        Me.CheckBox_jul.Size = New System.Drawing.Size(44, 17)
        Me.CheckBox_jul.TabIndex = 9
        Me.CheckBox_jul.Text = "July"
        Me.CheckBox_jul.UseVisualStyleBackColor = True
        '
        'months
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.ClientSize = New System.Drawing.Size(260, 220)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBox_dec)
        Me.Controls.Add(Me.CheckBox_nov)
        Me.Controls.Add(Me.CheckBox_oct)
        Me.Controls.Add(Me.CheckBox_sep)
        Me.Controls.Add(Me.CheckBox_aug)
        Me.Controls.Add(Me.CheckBox_jul)
        Me.Controls.Add(Me.CheckBox_jun)
        Me.Controls.Add(Me.CheckBox_may)
        Me.Controls.Add(Me.CheckBox_apr)
        Me.Controls.Add(Me.CheckBox_mar)
        Me.Controls.Add(Me.CheckBox_feb)
        Me.Controls.Add(Me.CheckBox_jan)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "months"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Months"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBox_jan As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_feb As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_mar As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_apr As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_may As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_jun As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_dec As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_nov As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_oct As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_sep As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_aug As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_jul As System.Windows.Forms.CheckBox
End Class
