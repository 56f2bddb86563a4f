' Stand-in for the kernel32 functions the program declared (Windows only): each keeps the name
' and parameters of its Declare and does the work with .NET and Mono. Buffers the DLL filled are
' ByRef here and get the text followed by Chr(0).
Imports System.IO

Partial Module init
    ''' <summary>
    ''' lpMutexAttributes is ignored, unlike Windows.
    ''' </summary>
    Private Function CreateMutex(ByVal lpMutexAttributes As Integer, ByVal bInitialOwner As Integer, ByVal lpName As String) As Integer
        Static mutex As System.Threading.Mutex
        mutex = New System.Threading.Mutex(bInitialOwner <> 0, lpName)
        Return mutex.Handle.ToInt32()
    End Function
End Module

Partial Module Misc
    Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
End Module

Partial Module ExecAndWait
    Private m_processes As New Dictionary(Of Integer, Process)

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ' A handle is the process id; 0 when no such process runs.
    Private Function OpenProcess(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
        ' dwDesiredAccess and bInheritHandle are ignored, unlike Windows.
        Try
            SyncLock m_processes
                m_processes(dwProcessId) = Process.GetProcessById(dwProcessId)
            End SyncLock
            Return dwProcessId
        Catch ex As ArgumentException
            Return 0
        End Try
    End Function

    Private Function GetExitCodeProcess(ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer
        Dim p As Process = Nothing
        SyncLock m_processes
            If Not m_processes.TryGetValue(hProcess, p) Then Return 0
        End SyncLock
        Try
            If Not p.HasExited Then
                lpExitCode = STILL_ACTIVE
            Else
                lpExitCode = p.ExitCode
            End If
        Catch ex As Exception
            ' A process that is not ours reports no exit code; it counts as ended.
            lpExitCode = 0
        End Try
        Return 1
    End Function

    Private Function CloseHandle(ByVal hObject As Integer) As Integer
        SyncLock m_processes
            ' Only handles from OpenProcess here are known; any other value gives 0, where Windows
            ' closes any valid handle.
            Return IIf(m_processes.Remove(hObject), 1, 0)
        End SyncLock
    End Function

    Public Function GetCurrentThread() As Integer
        Return -2
    End Function

    ' Thread priorities -2 .. 2 as ThreadPriority Lowest .. Highest, 0 being normal.
    Public Function GetThreadPriority(ByVal hThread As Integer) As Integer
        Return CInt(System.Threading.Thread.CurrentThread.Priority) - CInt(System.Threading.ThreadPriority.Normal)
    End Function

    Public Function SetThreadPriority(ByVal hThread As Integer, ByVal nPriority As Integer) As Integer
        ' Windows also takes -15 and 15; here every value is clamped to -2..2, and hThread is
        ' ignored in favour of the current thread.
        nPriority = Math.Max(-2, Math.Min(2, nPriority))
        System.Threading.Thread.CurrentThread.Priority = CType(nPriority + CInt(System.Threading.ThreadPriority.Normal), System.Threading.ThreadPriority)
        Return 1
    End Function
End Module

Partial Module FileLib
    Private ReadOnly FileTimeBase As Long = New DateTime(1601, 1, 1, 0, 0, 0, DateTimeKind.Utc).Ticks

    Private Function ToFileTime(ByVal utc As DateTime) As FILETIME
        Dim ft As FILETIME
        Dim v As Long = utc.Ticks - FileTimeBase
        ft.dwLowDateTime = CInt(v << 32 >> 32)
        ft.dwHighDateTime = CInt(v >> 32)
        Return ft
    End Function

    Private Function FromFileTime(ByRef ft As FILETIME) As Long
        Return (CLng(ft.dwHighDateTime) << 32) Or (CLng(ft.dwLowDateTime) And &HFFFFFFFFL)
    End Function

    Public Function CompareFileTime(ByRef lpFileTime1 As FILETIME, ByRef lpFileTime2 As FILETIME) As Integer
        Return Math.Sign(FromFileTime(lpFileTime1).CompareTo(FromFileTime(lpFileTime2)))
    End Function

    ' Fills the data of the file or folder, or of the first match of a name with wildcards. The
    ' handle is positive when found, -1 otherwise.
    Public Function FindFirstFile(ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
        Dim info As FileSystemInfo = Nothing
        Try
            If File.Exists(lpFileName) Then
                info = New FileInfo(lpFileName)
            ElseIf Directory.Exists(lpFileName) Then
                info = New DirectoryInfo(lpFileName)
            ElseIf lpFileName.IndexOfAny(New Char() {"*"c, "?"c}) >= 0 Then
                Dim pathname As String = "", pattern As String = ""
                SplitPath(lpFileName, pathname, pattern)
                Dim found() As FileSystemInfo = New DirectoryInfo(pathname).GetFileSystemInfos(pattern)
                If found.Length > 0 Then info = found(0)
            End If
        Catch ex As IOException
        End Try
        If info Is Nothing Then Return -1
        lpFindFileData.dwFileAttributes = CInt(info.Attributes)
        lpFindFileData.ftCreationTime = ToFileTime(info.CreationTimeUtc)
        lpFindFileData.ftLastAccessTime = ToFileTime(info.LastAccessTimeUtc)
        lpFindFileData.ftLastWriteTime = ToFileTime(info.LastWriteTimeUtc)
        If TypeOf info Is FileInfo Then
            Dim size As Long = CType(info, FileInfo).Length
            lpFindFileData.nFileSizeHigh = CInt(size >> 32)
            lpFindFileData.nFileSizeLow = CInt(size And &H7FFFFFFFL)
        End If
        lpFindFileData.cFileName = (info.Name & Chr(0)).ToCharArray()
        Return 1
    End Function

    Public Function FindClose(ByVal hFindFile As Integer) As Integer
        Return 1
    End Function

    ' The time stays in UTC, as the Windows function gives it.
    Public Function FileTimeToSystemTime(ByRef lpFileTime As FILETIME, ByRef lpSystemTime As SYSTEMTIME) As Integer
        Dim t As New DateTime(FromFileTime(lpFileTime) + FileTimeBase, DateTimeKind.Utc)
        lpSystemTime.wYear = CShort(t.Year)
        lpSystemTime.wMonth = CShort(t.Month)
        lpSystemTime.wDayOfWeek = CShort(t.DayOfWeek)
        lpSystemTime.wDay = CShort(t.Day)
        lpSystemTime.wHour = CShort(t.Hour)
        lpSystemTime.wMinute = CShort(t.Minute)
        lpSystemTime.wSecond = CShort(t.Second)
        lpSystemTime.wMilliseconds = CShort(t.Millisecond)
        Return 1
    End Function

    Public Function GetTempFileName(ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByRef lpTempFileName As String) As Integer
        ' wUnique is ignored: Windows takes a nonzero wUnique as the number and creates no file,
        ' while here a free number is always sought and an empty file made.
        Dim n As Integer = Environment.TickCount And &HFFFF
        Dim name As String
        Do
            n = (n + 1) And &HFFFF
            name = lpszPath & Microsoft.VisualBasic.Left(lpPrefixString, 3) & Hex(n) & ".tmp"
        Loop While File.Exists(name)
        File.WriteAllBytes(name, New Byte() {})
        lpTempFileName = name & Chr(0)
        Return n
    End Function

    ' The folder ends in a separator, as the Windows function gives it.
    Public Function GetTempPath(ByVal nBufferLength As Integer, ByRef lpBuffer As String) As Integer
        Dim p As String = Path.GetTempPath()
        If Not p.EndsWith(Path.DirectorySeparatorChar) Then p &= Path.DirectorySeparatorChar
        lpBuffer = p & Chr(0)
        Return p.Length
    End Function

    Public Function GetModuleFileName(ByVal hModule As Integer, ByRef lpFileName As String, ByVal nSize As Integer) As Integer
        ' hModule and nSize are ignored: the result is always the entry assembly's path, where
        ' Windows gives the given module's path and truncates it to nSize.
        Dim p As String = System.Reflection.Assembly.GetEntryAssembly().Location
        lpFileName = p & Chr(0)
        Return p.Length
    End Function
End Module
