' Stand-in, built into the program off Windows, for the Scripting.FileSystemObject COM class that
' CreateObject asks for (Treeview1_AfterSelect and CheckMyTreeNodes): only the members they call.

<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")> _
Public Class FileSystemObject

    Public Class FileObject
        Public Size As Long
    End Class

    ''' <summary>
    ''' Throws for a folder or a missing path, as the COM class does.
    ''' </summary>
    Public Function GetFile(ByVal path As String) As FileObject
        Dim found As New FileObject
        found.Size = New IO.FileInfo(path).Length
        Return found
    End Function

    ''' <summary>
    ''' Whether the drive (here, the root) of the path exists.
    ''' </summary>
    Public Function DriveExists(ByVal path As String) As Boolean
        Return IO.Directory.Exists(IO.Path.GetPathRoot(path))
    End Function

End Class
