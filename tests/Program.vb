''' <summary>
''' Runs xunit.console in this process, so that the command line holds no argument that Form1_Load
''' would take for a scheduled job.
''' </summary>
Module Program
    Function Main() As Integer
        Dim tests As Reflection.Assembly = GetType(Program).Assembly
        Dim runner As String = tests.GetCustomAttributes(GetType(Reflection.AssemblyMetadataAttribute), False).Cast(Of Reflection.AssemblyMetadataAttribute)().First(Function(a) a.Key = "XunitConsole").Value
        Return AppDomain.CurrentDomain.ExecuteAssembly(runner, {tests.Location, "-noshadow"})
    End Function
End Module
