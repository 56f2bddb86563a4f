' Stand-in for jpegtran.dll (Windows only): the lossless rotation hands on to Debian's jpegtran
' program (libjpeg-turbo-progs), with the "\" of the program's paths turned into "/".
Partial Module jpegtran
    Public Function JT_Rotate(ByVal source_file As String, ByVal dest_file As String, ByVal degrees As Integer) As Integer
        Dim src As String = source_file.Replace("\"c, "/"c)
        Dim dst As String = dest_file.Replace("\"c, "/"c)
        If Not System.IO.File.Exists(src) Then Return JTE_SRCFILE_NOT_FOUND
        Dim info As New System.Diagnostics.ProcessStartInfo("jpegtran", "-copy all -rotate " & (((degrees Mod 360) + 360) Mod 360) & " -outfile """ & dst & """ """ & src & """")
        info.UseShellExecute = False
        Try
            Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(info)
                p.WaitForExit()
                Select Case p.ExitCode
                    Case 0
                        Return JTE_OK
                    Case 2
                        Return JTE_WARNING
                End Select
            End Using
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        Return JTE_ERROR
    End Function
End Module
