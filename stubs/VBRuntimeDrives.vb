' Stand-in for two members of Visual Basic's runtime that throw under Mono on Linux, where there
' are no drive letters: CurDir with a drive, and ChDrive. The machine has one root, so the current
' folder is that of every "drive" and changing the drive changes nothing.
Module VBRuntimeDrives
    Public Function CurDir() As String
        Return Microsoft.VisualBasic.FileSystem.CurDir()
    End Function

    Public Function CurDir(ByVal drive As String) As String
        Return Microsoft.VisualBasic.FileSystem.CurDir()
    End Function

    Public Sub ChDrive(ByVal drive As String)
    End Sub
End Module
