''' <summary>
''' Holds module-wide state shared by the forms: command buffers and counters filled by build_robo,
''' restore options, and backup job settings.
''' </summary>
Module Module1
    Public Restoring As Boolean = False
    Public BackingUp As Boolean = False
    Public Enum BackupMode
        Ignore = 0
        Include = 1
        Exclude = 2
        Normal = 3
    End Enum
    Public editing As Boolean
    Public ListOnly As Boolean = False
    Public scheduledJobName As String
    ''' <summary>
    ''' Defaults to True, so build_robo appends /XO unless this is cleared.
    ''' </summary>
    Public restore_only_older_files As Boolean = True
    Public sometext As String
    Public destination As String
    Public destfolder As String
    ''' <summary>
    ''' Each array spans indexes 0 through 9999, and robocnt is the next free RoboArray slot.
    ''' </summary>
    Public RoboArray(9999) As String
    Public roboXFarray(9999) As String
    Public roboXDarray(9999) As String
    ''' <summary>
    ''' Spans indexes 0 to 99, with hiddenArrayCnt alongside.
    ''' </summary>
    Public hiddenArray(99) As String
    Public hiddenArrayCnt As Integer = 0
    Public robocnt As Integer = 0
    Public lastrootnode As String = ""
    Public validate_backup_error As Boolean = False
    Public cancel_threads As Boolean = False
    Public alternativeRestorePath As Boolean = False
    Public backupjobname As String
    Public starttime As Date
    Public dayoweek As Short
    Public BackupModeSelected As BackupMode
End Module
