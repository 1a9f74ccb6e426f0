' Checks a scheduled-task name and turns the chosen weekly days or monthly months into one flag
' mask held in the shared dayoweek. ComboBox2 decides which schedule group is visible. Button3
' opens the months form, whose checkboxes are read later. Button1 runs its checks in a fixed
' order: name present, name not in use, length, characters, then the visible schedule. Any failed
' check exits before dayoweek is touched for that group and before the name reaches
' options.ListBox1.
Imports Microsoft.Win32.TaskScheduler

''' <summary>
''' Dialog for naming a scheduled task and choosing a weekly or monthly schedule. Its own
''' DialogResult, OK only from the OK button and Cancel however else it is closed, is what
''' ShowDialog returns to options, which keeps it as its own DialogResult.
''' </summary>
Public Class taskconfig
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closing makes this form's own DialogResult Cancel, which options takes from ShowDialog.
        options.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer
        Dim c As String
        Dim tempstr As String
        Dim charlen As Integer
        Dim str As String

        If TextBox1.Text = "" Then
            MsgBox("No Scheduled Task Name entered.", MsgBoxStyle.Exclamation, "Error...")
            TextBox1.Focus()
            Exit Sub
        End If

        If editing = False Then
            ' LCase turns the Boolean from Contains into "true" or "false", which converts back
            ' for the If. The lowercased input is matched exactly against the list, and names
            ' added below are lowercased first, so a name that differs only in case is refused.
            ' The check is skipped while editing, so an edited task can keep its own name.
            If LCase(options.ListBox1.Items.Contains(LCase(TextBox1.Text))) Then
                MsgBox("Task Name in use, enter another name.", MsgBoxStyle.Exclamation, "Error...")
                TextBox1.Focus()
                Exit Sub
            End If
        End If

        ' Lowercasing the box itself means the name added to the list at the end is lowercase too.
        TextBox1.Text = LCase(TextBox1.Text)

        ' The length and character checks run on a trimmed copy, so leading or trailing spaces are
        ' neither counted nor examined.
        str = Trim(TextBox1.Text)
        charlen = Len(str)
        If charlen > TextBox1.MaxLength Then
            MessageBox.Show("Task Name is too long, input another.", "Invalid task name...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBox1.Focus()
            Exit Sub
        End If

        ' Each pass takes the first character and keeps the rest, so str shrinks by one each time.
        ' For "ab" (charlen 2): i=1 gives c="a" and str="b"; i=2 gives c="b" and str="". That way
        ' every character is examined once.
        For i = 1 To charlen
            c = Microsoft.VisualBasic.Left(str, 1)
            str = Microsoft.VisualBasic.Right(str, charlen - i)
            ' The first forbidden character found stops the check and is named in the message.
            ' Spaces and other characters not listed here pass.
            If c = "\" Or c = "/" Or c = "&" Or c = "*" Or c = "^" Or c = "$" Or c = "£" Or c = "?" Or c = ">" Or c = "<" Or _
            c = "|" Or c = ":" Or c = Chr(34) Or c = "'" Or c = "%" Or c = "," Or c = "." Then
                MessageBox.Show("Task name contains the invalid character [ " + c + " ] input another task name.", "Invalid task name...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                TextBox1.Focus()
                Exit Sub
            End If
        Next

        ' Only the visible group is checked and turned into a mask. If neither group is visible,
        ' dayoweek keeps whatever value it already had.
        If GroupBox_weekly.Visible Then
            ' The message appears only when all seven days are unchecked; any single checked day
            ' falls through to building the mask.
            If Not CheckBox_mon.Checked Then
                If Not CheckBox_tue.Checked Then
                    If Not CheckBox_wed.Checked Then
                        If Not CheckBox_thu.Checked Then
                            If Not CheckBox_fri.Checked Then
                                If Not CheckBox_sat.Checked Then
                                    If Not CheckBox_sun.Checked Then
                                        MsgBox("Select day(s) for weekly schedule.", MsgBoxStyle.Information, "Day(s) not selected...")
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The chosen days as a DaysOfTheWeek mask, for save_task's weekly trigger.
            dayoweek = 0
            ' Each day flag is a separate bit and is added at most once, so adding gives the same
            ' result as a bitwise Or. For example, Monday plus Friday yields a mask with exactly
            ' those two bits set.
            If CheckBox_mon.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Monday
            End If

            If CheckBox_tue.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Tuesday
            End If

            If CheckBox_wed.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Wednesday
            End If

            If CheckBox_thu.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Thursday
            End If

            If CheckBox_fri.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Friday
            End If

            If CheckBox_sat.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Saturday
            End If

            If CheckBox_sun.Checked = True Then
                dayoweek = dayoweek + DaysOfTheWeek.Sunday
            End If

            ' This check runs after the day mask is built, so a rejection here leaves dayoweek
            ' already holding the new days.
            If everyweek.Text = "" Or everyweek.Text Is Nothing Then
                MsgBox("Select the weekly frequency for the task.", MsgBoxStyle.Exclamation, "Error...")
                everyweek.Focus()
                Exit Sub
            End If
        End If

        If GroupBox_monthly.Visible Then
            ' These checkboxes live on the months form opened by Button3. Their state persists
            ' between openings, so what was ticked there earlier is what is read here.
            If Not months.CheckBox_jan.Checked Then
                If Not months.CheckBox_feb.Checked Then
                    If Not months.CheckBox_mar.Checked Then
                        If Not months.CheckBox_apr.Checked Then
                            If Not months.CheckBox_may.Checked Then
                                If Not months.CheckBox_jun.Checked Then
                                    If Not months.CheckBox_jul.Checked Then
                                        If Not months.CheckBox_aug.Checked Then
                                            If Not months.CheckBox_sep.Checked Then
                                                If Not months.CheckBox_oct.Checked Then
                                                    If Not months.CheckBox_nov.Checked Then
                                                        If Not months.CheckBox_dec.Checked Then
                                                            MsgBox("Select month(s) for monthly schedule.", MsgBoxStyle.Information, "No Months selected...")
                                                            Exit Sub
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' dayoweek is reused for the chosen months as a MonthsOfTheYear mask.
            dayoweek = 0
            ' The month flags are also separate bits, each added at most once, so their sum is the
            ' combined MonthsOfTheYear mask.
            If months.CheckBox_jan.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.January
            End If

            If months.CheckBox_feb.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.February
            End If

            If months.CheckBox_mar.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.March
            End If

            If months.CheckBox_apr.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.April
            End If

            If months.CheckBox_may.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.May
            End If

            If months.CheckBox_jun.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.June
            End If

            If months.CheckBox_jul.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.July
            End If

            If months.CheckBox_aug.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.August
            End If

            If months.CheckBox_sep.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.September
            End If

            If months.CheckBox_oct.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.October
            End If

            If months.CheckBox_nov.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.November
            End If

            If months.CheckBox_dec.Checked = True Then
                dayoweek = dayoweek + MonthsOfTheYear.December
            End If
        End If

        ' The name is added once the checks have passed, so a refused try leaves no name behind.
        If Not options.ListBox1.Items.Contains(TextBox1.Text) Then
            options.ListBox1.Items.Add(TextBox1.Text)
            ' Selecting the new name makes it the current item in the options list.
            options.ListBox1.SelectedItem = TextBox1.Text
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub taskconfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The monthly group is moved to a fixed point on every load, whatever its position in the
        ' designer.
        GroupBox_monthly.Location = New Point(9, 95)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The months form is modal, so this waits until it closes. Its choices are read only when
        ' OK is pressed here.
        months.ShowDialog()
    End Sub

    Private Sub ComboBox2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedValueChanged

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires for user picks, not for changes made in code. Any item other
    ''' than "Weekly" or "Monthly" leaves both groups as they were.
    ''' </summary>
    Private Sub ComboBox2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted
        If ComboBox2.SelectedItem = "Weekly" Then
            GroupBox_weekly.Visible = True
            GroupBox_monthly.Visible = False
        End If

        If ComboBox2.SelectedItem = "Monthly" Then
            GroupBox_weekly.Visible = False
            GroupBox_monthly.Visible = True
        End If
    End Sub
End Class
