Module jpegtran
    Public Const JTE_OK As Short = 0
    Public Const JTE_WARNING As Short = 1
    Public Const JTE_ERROR As Short = 2
    Public Const JTE_SRCFILE_NOT_FOUND As Short = 3
    Public Const JTE_DSTFILE_NOT_FOUND As Short = 4
    Public Const JTE_UNSUPPORTED_OPTION As Short = 5
    Public Const JTE_SCANSCRIPT_ERROR As Short = 6

    Public Function JT_GetVersion() As String
        Dim ver As String

        ' The native call fills this 100-character buffer, and the text ends at the first NUL,
        ' which the Left call below cuts off.
        ver = New String(Chr(0), 100)

        JT_GetVersionInternal(ver)

        ver = Left(ver, InStr(ver, Chr(0)) - 1)

        Return (ver)
    End Function
    Public Sub jt_test()
        Dim result As Integer

        Dim src_file As String = "D:\image_test\20000423_151911.jpg"
        Dim dst_file As String = "c:\temp\xx.jpg"
        result = JT_Rotate(src_file, dst_file, 90)
        If result <> 0 Then
        End If

    End Sub


    Public Declare Sub JT_GetVersionInternal Lib "jpegtran.dll" Alias "_JT_GetVersion@4" (ByVal lpVersionAdr As String)

    ' int JT_Rotate(const char *SourceFile, const char *DestFile, int degrees);

    ''' <summary>
    ''' Turns the JPEG in place without loss by 90, -90 or 180 degrees: jpegtran writes a temporary
    ''' copy that then replaces the file. Like FileLib's CopyFile it returns True on error.
    ''' </summary>
    Public Function RotateJPEGFile(ByVal filename As String, ByVal rotation As Integer) As Boolean
        Dim tmpfile As String = filename & ".rot.tmp"
        Dim result As Integer
        If rotation <> 90 And rotation <> -90 And rotation <> 180 And rotation <> 270 Then
            Log.Write("RotateJPEGFile: Ungültige Drehung " & StrInt(rotation) & " für '" & filename & "'")
            Return True
        End If
        result = JT_Rotate(filename, tmpfile, rotation)
        If result <> JTE_OK Then
            Log.Write("RotateJPEGFile: Fehler " & StrInt(result) & " beim Drehen von '" & filename & "'")
            DeleteFile(tmpfile)
            Return True
        End If
        DeleteFile(filename)
        Return MoveFile(tmpfile, filename)
    End Function

End Module
