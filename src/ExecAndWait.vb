Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Module ExecAndWait
    ' Fuer den Aufruf von fWait
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

    Private Const PROCESS_ALL_ACCESS = &H1F0FFF
    Private Const STILL_ACTIVE = &H103
    Private Const INFINITE = &HFFFF

    ' Fuer SetThreadPriority
    Public Const THREAD_BASE_PRIORITY_MIN As Short = -2
    'This constant is a bit misleading. Threads should be given base 
    '	priority values from -15 through -1 and 1 through 15. The Thread Priority 
    '	Class constants map into this range as follows:
    '
    'Thread Priority Class			Value
    '====================================================
    'REALTIME_PRIORITY_CLASS		above the time critical value, but
    '			less than or equal to THREAD_BASE_PRIORITY_MAX 		
    '			(start point is 31, but dynamic)
    'HIGH_PRIORITY_CLASS	THREAD_PRIORITY_HIGHEST
    'NORMAL_PRIORITY_CLASS		THREAD_PRIORITY_NORMAL
    'IDLE_PRIORITY_CLASS		THREAD_PRIORITY_IDLE
    Public Const THREAD_PRIORITY_LOWEST As Short = -2
    '	'Lowest priority over the thread priority class 
    Public Const THREAD_PRIORITY_BELOW_NORMAL = -1
    ' 1 less priority than NORMAL over the thread priority class 


    Public Function fWait(ByVal lProgID As Integer) As Integer
        Dim lCurrProc As Integer
        Dim lExitCode As Integer
        ' Polls the exit code every 100 ms while it reports STILL_ACTIVE, then returns that exit
        ' code.
        ' -1 stays when no exit code can be had, as for the -1 of a failed exec.
        lExitCode = -1
        lCurrProc = OpenProcess(PROCESS_ALL_ACCESS, 0, lProgID)
        Call GetExitCodeProcess(lCurrProc, lExitCode)
        Do While lExitCode = STILL_ACTIVE
            Call Sleep(100)
            Call GetExitCodeProcess(lCurrProc, lExitCode)
        Loop
        Call Sleep(100)
        Call CloseHandle(lCurrProc)
        fWait = lExitCode
    End Function
    Public Function exec(ByRef cmdline As String, ByRef windowstyle As Short) As Integer
        On Error GoTo L0
        ' Shell returns the started process's ID, which can be passed to fWait.
        exec = Shell(cmdline, windowstyle)
        Exit Function
L0:
        ' -1 marks a failed start, and the failing command line is logged.
        exec = -1
        Log.Write("Command failed: " & cmdline)
    End Function

    Private Function fGetWinDir() As String
        Dim lenWinDir As Integer
        Dim strBufferWinDir As New VB6.FixedLengthString(512)
        lenWinDir = 512
        Call GetWindowsDirectory(strBufferWinDir.Value, lenWinDir)
        ' Keeps only the text before the first null character the API wrote into the fixed
        ' 512-character buffer.
        fGetWinDir = Microsoft.VisualBasic.Left(strBufferWinDir.Value, VB.InStr(1, strBufferWinDir.Value, vbNullChar) - 1)
    End Function


End Module
