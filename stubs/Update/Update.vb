' Stands in for the product's updater Update.exe (which installs a downloaded update): logs its
' name and arguments like the other host stand-ins, installs nothing.
Module Update
    Sub Main(ByVal args() As String)
        Dim log As String = Environment.GetEnvironmentVariable("STUB_HOST_LOG")
        If String.IsNullOrEmpty(log) Then log = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "stub-host.log")
        IO.File.AppendAllText(log, "Update.exe " & String.Join(" ", args) & vbLf)
    End Sub
End Module
