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
    Public Declare Function JT_Rotate Lib "jpegtran.dll" Alias "_JT_Rotate@12" (ByVal source_file As String, ByVal dest_file As String, ByVal degrees As Integer) As Integer

End Module
