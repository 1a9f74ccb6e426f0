' Stand-in, built into the program off Windows, for the TaskScheduler package
' (Microsoft.Win32.TaskScheduler), which reaches the Windows Task Scheduler service: only the
' members options.vb calls. Registered tasks are kept as a file each under the user's local
' application data folder, in "Task Scheduler stand-in"; nothing here starts them.

Imports System.IO

Namespace Global.Microsoft.Win32.TaskScheduler

    <Flags()> Public Enum DaysOfTheWeek As Short
        Sunday = 1
        Monday = 2
        Tuesday = 4
        Wednesday = 8
        Thursday = 16
        Friday = 32
        Saturday = 64
    End Enum

    <Flags()> Public Enum MonthsOfTheYear As Short
        January = 1
        February = 2
        March = 4
        April = 8
        May = 16
        June = 32
        July = 64
        August = 128
        September = 256
        October = 512
        November = 1024
        December = 2048
        AllMonths = 4095
    End Enum

    Public Enum TaskTriggerType
        Weekly
        Monthly
    End Enum

    Public Class TaskService
        Public ReadOnly Property RootFolder As New TaskFolder

        Public Function NewTask() As TaskDefinition
            Return New TaskDefinition
        End Function

        ''' <summary>
        ''' Nothing when no task has that name.
        ''' </summary>
        Public Function GetTask(ByVal taskPath As String) As Task
            If Not RootFolder.Tasks.Contains(taskPath) Then Return Nothing
            Return RootFolder.Tasks(taskPath)
        End Function

        ''' <summary>
        ''' searchAllFolders is ignored, and the name is looked up only among the root folder's
        ''' tasks, as GetTask does; the library's FindTask searches the folders by name when that
        ''' flag is true.
        ''' </summary>
        Public Function FindTask(ByVal name As String, Optional ByVal searchAllFolders As Boolean = True) As Task
            Return GetTask(name)
        End Function
    End Class

    Public Class TaskFolder
        Private Shared ReadOnly Store As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Task Scheduler stand-in")

        ''' <summary>
        ''' Read from the store at each call. A task file holds a line for each trigger and action,
        ''' fields separated by tabs.
        ''' </summary>
        Public ReadOnly Property Tasks As TaskCollection
            Get
                Tasks = New TaskCollection
                If Not Directory.Exists(Store) Then Exit Property
                For Each taskFile As String In Directory.GetFiles(Store)
                    Dim definition As New TaskDefinition
                    For Each line As String In File.ReadAllLines(taskFile)
                        Dim fields As String() = line.Split(ControlChars.Tab)
                        Select Case fields(0)
                            Case "Weekly"
                                definition.Triggers.Add(New WeeklyTrigger(CShort(fields(2)), CShort(fields(3))))
                            Case "Monthly"
                                definition.Triggers.Add(New MonthlyTrigger(CInt(fields(2)), CShort(fields(3))))
                            Case "Exec"
                                definition.Actions.Add(New ExecAction(fields(1), fields(2), fields(3)))
                        End Select
                        If fields(0) <> "Exec" Then definition.Triggers(definition.Triggers.Count - 1).StartBoundary = Date.Parse(fields(1), Nothing, Globalization.DateTimeStyles.RoundtripKind)
                    Next
                    Tasks.Add(New Task(Path.GetFileName(taskFile), definition))
                Next
            End Get
        End Property

        ''' <summary>
        ''' Only triggers and actions are written, and of a monthly trigger only its first day. When
        ''' Tasks reads the file back, RegistrationInfo, Settings and Enabled therefore come back
        ''' with their defaults; the library registers the whole definition with the service.
        ''' </summary>
        Public Function RegisterTaskDefinition(ByVal taskPath As String, ByVal definition As TaskDefinition) As Task
            Dim lines As New List(Of String)
            For Each trigger As Trigger In definition.Triggers
                If TypeOf trigger Is WeeklyTrigger Then
                    Dim weekly As WeeklyTrigger = trigger
                    lines.Add(String.Join(ControlChars.Tab, "Weekly", weekly.StartBoundary.ToString("o"), CShort(weekly.DaysOfWeek), weekly.WeeksInterval))
                Else
                    Dim monthly As MonthlyTrigger = trigger
                    lines.Add(String.Join(ControlChars.Tab, "Monthly", monthly.StartBoundary.ToString("o"), monthly.DaysOfMonth(0), CShort(monthly.MonthsOfYear)))
                End If
            Next
            For Each action As ExecAction In definition.Actions
                lines.Add(String.Join(ControlChars.Tab, "Exec", action.Path, action.Arguments, action.WorkingDirectory))
            Next
            Directory.CreateDirectory(Store)
            File.WriteAllLines(Path.Combine(Store, taskPath), lines)
            Return New Task(taskPath, definition)
        End Function

        Public Sub DeleteTask(ByVal name As String)
            ' A name with no task file passes silently here, since File.Delete ignores a missing
            ' file; the library's DeleteTask throws by default for a task that does not exist.
            File.Delete(Path.Combine(Store, name))
        End Sub
    End Class

    Public Class TaskCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Task)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As Task) As String
            Return item.Name
        End Function
    End Class

    Public Class Task
        Public ReadOnly Property Name As String
        Public ReadOnly Property Definition As TaskDefinition

        Public Sub New(ByVal name As String, ByVal definition As TaskDefinition)
            Me.Name = name
            Me.Definition = definition
        End Sub

        ''' <summary>
        ''' The first time after now, and not before the start, at which the first trigger fires;
        ''' Date.MinValue when it fires on none of the next five years' days.
        ''' </summary>
        Public ReadOnly Property NextRunTime As Date
            Get
                ' Only the first trigger is weighed, its Enabled is not looked at, and a task
                ' without triggers throws here; the library gets the next run time from the Task
                ' Scheduler service across the task's triggers.
                Dim trigger As Trigger = Definition.Triggers(0)
                Dim day As Date = Date.Today
                If trigger.StartBoundary.Date > day Then day = trigger.StartBoundary.Date
                Do While day < Date.Today.AddYears(5)
                    Dim runTime As Date = day + trigger.StartBoundary.TimeOfDay
                    If runTime > Date.Now And trigger.FiresOn(day) Then Return runTime
                    day = day.AddDays(1)
                Loop
                Return Date.MinValue
            End Get
        End Property
    End Class

    Public Class TaskDefinition
        Public ReadOnly Property RegistrationInfo As New TaskRegistrationInfo
        Public ReadOnly Property Settings As New TaskSettings
        Public ReadOnly Property Triggers As New List(Of Trigger)
        Public ReadOnly Property Actions As New List(Of ExecAction)
    End Class

    Public Class TaskRegistrationInfo
        Public Property Author As String
        Public Property Description As String
    End Class

    Public Class TaskSettings
        Public Property DisallowStartIfOnBatteries As Boolean
        Public Property ExecutionTimeLimit As TimeSpan
        Public ReadOnly Property IdleSettings As New IdleSettings
        Public Property Priority As System.Diagnostics.ProcessPriorityClass
        Public Property RunOnlyIfIdle As Boolean
        Public Property RunOnlyIfNetworkAvailable As Boolean
        Public Property StopIfGoingOnBatteries As Boolean
    End Class

    Public Class IdleSettings
        Public Property IdleDuration As TimeSpan
        Public Property RestartOnIdle As Boolean
        Public Property StopOnIdleEnd As Boolean
        Public Property WaitTimeout As TimeSpan
    End Class

    Public MustInherit Class Trigger
        Public Property Enabled As Boolean = True
        Public Property StartBoundary As Date
        Public MustOverride ReadOnly Property TriggerType As TaskTriggerType
        Friend MustOverride Function FiresOn(ByVal day As Date) As Boolean
    End Class

    Public Class WeeklyTrigger
        Inherits Trigger
        Public Property DaysOfWeek As DaysOfTheWeek
        Public Property WeeksInterval As Short

        Public Sub New(ByVal daysOfWeek As DaysOfTheWeek, ByVal weeksInterval As Short)
            Me.DaysOfWeek = daysOfWeek
            Me.WeeksInterval = weeksInterval
        End Sub

        Public Overrides ReadOnly Property TriggerType As TaskTriggerType = TaskTriggerType.Weekly

        ''' <summary>
        ''' Weeks are counted from the Sunday that begins the start's week.
        ''' </summary>
        Friend Overrides Function FiresOn(ByVal day As Date) As Boolean
            Dim weeks As Integer = (day - StartBoundary.Date.AddDays(-StartBoundary.DayOfWeek)).Days \ 7
            Return (DaysOfWeek And (1 << day.DayOfWeek)) <> 0 And weeks Mod WeeksInterval = 0
        End Function

        ''' <summary>
        ''' "At 14:30 every Monday, Friday", with " of every 2 weeks" when the interval is over 1.
        ''' </summary>
        Public Overrides Function ToString() As String
            ToString = "At " & StartBoundary.ToString("HH:mm") & " every " & DaysOfWeek.ToString()
            If WeeksInterval > 1 Then ToString = ToString & " of every " & WeeksInterval & " weeks"
        End Function
    End Class

    Public Class MonthlyTrigger
        Inherits Trigger
        Public Property DaysOfMonth As Integer()
        Public Property MonthsOfYear As MonthsOfTheYear

        Public Sub New(ByVal dayOfMonth As Integer, ByVal monthsOfYear As MonthsOfTheYear)
            Me.DaysOfMonth = {dayOfMonth}
            Me.MonthsOfYear = monthsOfYear
        End Sub

        Public Overrides ReadOnly Property TriggerType As TaskTriggerType = TaskTriggerType.Monthly

        Friend Overrides Function FiresOn(ByVal day As Date) As Boolean
            Return Array.IndexOf(DaysOfMonth, day.Day) >= 0 And (MonthsOfYear And (1 << (day.Month - 1))) <> 0
        End Function

        ''' <summary>
        ''' "At 14:30 on day 15 of every month", or of the months by name: "of January, July".
        ''' </summary>
        Public Overrides Function ToString() As String
            ToString = "At " & StartBoundary.ToString("HH:mm") & " on day " & String.Join(", ", DaysOfMonth) & " of "
            If MonthsOfYear = MonthsOfTheYear.AllMonths Then Return ToString & "every month"
            Return ToString & MonthsOfYear.ToString()
        End Function
    End Class

    Public Class ExecAction
        Public Property Path As String
        Public Property Arguments As String
        Public Property WorkingDirectory As String

        Public Sub New(ByVal path As String, ByVal arguments As String, ByVal workingDirectory As String)
            Me.Path = path
            Me.Arguments = arguments
            Me.WorkingDirectory = workingDirectory
        End Sub

        Public Overrides Function ToString() As String
            Return Path & " " & Arguments
        End Function
    End Class

End Namespace
