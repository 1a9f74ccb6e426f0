' Stand-in, built off Windows, for robocopy, which the program carries as zot.exe. It copies for
' the switches that the program's commands use (source, destination, *.* or one file name, /E,
' /MIR, /XX, /XO, /L, /XD, /XF, /XJ; others are taken and ignored) and prints a line per file in
' the form that DisplayOutput (Form1.OutputAndValidation.vb) reads. Paths may be joined with
' backslashes, and a leading drive ("C:", or a bare ":") stands for the one root "/".

Imports System.IO

Module zot
    Private Subfolders, Purge, ExcludeExtra, ExcludeOlder, ListOnly, ExcludeJunctions As Boolean
    Private ReadOnly Excluded As New List(Of String)

    Function Main(ByVal args As String()) As Integer
        Dim filter As String = "*.*"
        Dim excluding As Boolean = False
        For i As Integer = 2 To args.Length - 1
            Dim arg As String = args(i)
            If Not Text.RegularExpressions.Regex.IsMatch(arg, "^/[A-Za-z]+(:\d+)?$") Then
                ' A name before the first switch is the file filter; after /XD or /XF, a path.
                If excluding Then Excluded.Add(Normalize(arg)) Else filter = arg
                Continue For
            End If
            excluding = False
            Select Case arg.ToUpperInvariant()
                Case "/E"
                    Subfolders = True
                Case "/MIR"
                    Subfolders = True
                    Purge = True
                Case "/XX"
                    ExcludeExtra = True
                Case "/XO"
                    ExcludeOlder = True
                Case "/L"
                    ListOnly = True
                Case "/XJ"
                    ExcludeJunctions = True
                Case "/XD", "/XF"
                    excluding = True
            End Select
        Next
        Dim source As String = Normalize(args(0))
        Try
            Copy(source, Normalize(args(1)), filter)
        Catch ex As Exception
            ReportError(ex, "Accessing Source Directory " & source)
            Return 16
        End Try
        Return 0
    End Function

    Private Function Normalize(ByVal path As String) As String
        path = path.Replace("\"c, "/"c)
        If path.Length > 1 AndAlso path(1) = ":"c Then path = path.Substring(2)
        If path.StartsWith(":") Then path = path.Substring(1)
        Do While path.Contains("//")
            path = path.Replace("//", "/")
        Loop
        If path.Length > 1 Then path = path.TrimEnd("/"c)
        If path = "" Then path = "/"
        Return path
    End Function

    Private Sub Copy(ByVal source As String, ByVal target As String, ByVal filter As String)
        Dim folder As New DirectoryInfo(source)
        If Not ListOnly Then Directory.CreateDirectory(target)
        Dim names As New List(Of String)
        For Each sourceFile As FileInfo In folder.GetFiles()
            names.Add(sourceFile.Name)
            If (filter = "*.*" Or sourceFile.Name = filter) And Not Excluded.Contains(sourceFile.FullName) Then
                CopyFile(sourceFile, Path.Combine(target, sourceFile.Name))
            End If
        Next
        For Each subfolder As DirectoryInfo In folder.GetDirectories()
            names.Add(subfolder.Name)
            If Subfolders And Not Excluded.Contains(subfolder.FullName) And Not (ExcludeJunctions And (subfolder.Attributes And FileAttributes.ReparsePoint) <> 0) Then
                Copy(subfolder.FullName, Path.Combine(target, subfolder.Name), filter)
            End If
        Next
        ' What the target holds and the source does not is purged, except what is excluded.
        If Not Purge Or ExcludeExtra Or Not Directory.Exists(target) Then Exit Sub
        For Each extra As FileInfo In New DirectoryInfo(target).GetFiles()
            If Not names.Contains(extra.Name) And Not Excluded.Contains(Path.Combine(source, extra.Name)) Then
                Console.WriteLine(vbTab & "  *EXTRA File " & vbTab & vbTab & extra.Length & vbTab & extra.FullName)
                If Not ListOnly Then extra.Delete()
            End If
        Next
        For Each extra As DirectoryInfo In New DirectoryInfo(target).GetDirectories()
            If Not names.Contains(extra.Name) And Not Excluded.Contains(Path.Combine(source, extra.Name)) Then
                Console.WriteLine(vbTab & "*EXTRA Dir        -1" & vbTab & extra.FullName)
                If Not ListOnly Then extra.Delete(True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prints the file's status line, then copies it; a file whose copy at the target has the
    ''' same time (within two seconds) and size is left alone.
    ''' </summary>
    Private Sub CopyFile(ByVal sourceFile As FileInfo, ByVal target As String)
        Dim status As String = "    New File  "
        If File.Exists(target) Then
            Dim targetFile As New FileInfo(target)
            Dim seconds As Double = (sourceFile.LastWriteTimeUtc - targetFile.LastWriteTimeUtc).TotalSeconds
            If Math.Abs(seconds) < 2 Then
                If sourceFile.Exists And sourceFile.Length = targetFile.Length Then Exit Sub
                status = "    Changed   "
            ElseIf seconds > 0 Then
                status = "    Newer     "
            Else
                If ExcludeOlder Then Exit Sub
                status = "    Older     "
            End If
        End If
        Console.WriteLine(vbTab & status & vbTab & If(sourceFile.Exists, sourceFile.Length, 0) & vbTab & sourceFile.FullName)
        If ListOnly Then Exit Sub
        Try
            File.Copy(sourceFile.FullName, target, True)
            File.SetLastWriteTimeUtc(target, sourceFile.LastWriteTimeUtc)
        Catch ex As Exception
            ReportError(ex, "Copying File " & sourceFile.FullName)
        End Try
    End Sub

    ''' <summary>
    ''' An "ERROR n (0x...)" line with the Windows error number, then its message line.
    ''' </summary>
    Private Sub ReportError(ByVal ex As Exception, ByVal doing As String)
        Dim code As Integer = 5
        If (ex.HResult And &HFFFF0000) = &H80070000 Then code = ex.HResult And &HFFFF
        Console.WriteLine("ERROR " & code & " (0x" & code.ToString("X8") & ") " & doing)
        Select Case code
            Case 2
                Console.WriteLine("The system cannot find the file specified.")
            Case 3
                Console.WriteLine("The system cannot find the path specified.")
            Case 5
                Console.WriteLine("Access is denied.")
            Case 32
                Console.WriteLine("The process cannot access the file because it is being used by another process.")
            Case 112
                Console.WriteLine("There is not enough space on the disk.")
            Case Else
                Console.WriteLine(ex.Message)
        End Select
    End Sub
End Module
