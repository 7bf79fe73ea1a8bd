' Stand-in for the program's Auto Update program, served as "Auto Update.exe" by the
' update server stand-in. It records the program's name and the package's address
' it was started with ("update <name> <address>") on standard error and in the file
' that STUB_LOG names, and exits.
Module AutoUpdate
    Sub Main(ByVal args() As String)
        Dim line As String = "update " & String.Join(" ", args)
        Console.Error.WriteLine(line)
        Dim logName As String = Environment.GetEnvironmentVariable("STUB_LOG")
        If logName <> "" Then IO.File.AppendAllText(logName, line & vbLf)
    End Sub
End Module
