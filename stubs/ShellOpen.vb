' Stand-in for opening a document or page with the desktop's program, which Process.Start(file)
' does on Windows: Mono on Linux fails there ("Access denied") instead of handing the file to
' xdg-open. On Linux the file goes to xdg-open, with "\" turned into "/".
Module ShellOpen
    Public Function Start(ByVal fileName As String) As System.Diagnostics.Process
        If System.IO.Path.DirectorySeparatorChar = "\"c Then Return System.Diagnostics.Process.Start(fileName)
        Dim info As New System.Diagnostics.ProcessStartInfo("xdg-open", """" & fileName.Replace("\"c, "/"c) & """")
        info.UseShellExecute = False
        Return System.Diagnostics.Process.Start(info)
    End Function
End Module
