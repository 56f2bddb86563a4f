<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the built digialbum.exe under Mono as a user would: from its own folder, with
''' MONO_IOMAP=all, on the display of the test run, and waits for it to end.
''' </summary>
Public Module ProgramRun
    Public ReadOnly Property ProgramDir As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>
    ''' For tests that call the program's code in this process: the main window (not shown), which
    ''' the log and the album write to, the log and the program's settings.
    ''' </summary>
    Public Sub InitInProcess()
        If DigiAlbum.init.theDAMainWindow IsNot Nothing Then Exit Sub
        DigiAlbum.init.theDAMainWindow = New DigiAlbum.DA_DigiAlbumMDIMain
        DigiAlbum.init.Log = New DigiAlbum.init.Logger
        DigiAlbum.init.curDAIni = New DigiAlbum.DAIni
    End Sub

    ''' <summary>
    ''' The program's state for a generation or a dialog in this process: its settings, schemes and
    ''' configurations from the shipped etc folder, and an album on the given folders.
    ''' </summary>
    Public Sub InitWithShippedEtc(ByVal src As String, ByVal dst As String)
        InitInProcess()
        DigiAlbum.init.DigiAlbumEtcDir = Path.Combine(ProgramDir, "etc") & "/"
        DigiAlbum.init.curDAIni.setFilePath(DigiAlbum.init.DigiAlbumEtcDir & "digialbum.ini")
        DigiAlbum.init.curDAIni.Read()
        DigiAlbum.init.DigiAlbumConfigDir = DigiAlbum.init.DigiAlbumEtcDir & "de/"
        DigiAlbum.var.GlobVarVals.Initialize()
        DigiAlbum.var.InitNames()
        DigiAlbum.init.curDigiAlbum = New DigiAlbum.Album
        DigiAlbum.init.curDigiAlbum.GenAlbumSourcePath = src & "\"
        DigiAlbum.init.curDigiAlbum.GenAlbumDestPath = dst & "\"
        DigiAlbum.init.ReadAlbumSchemeAndConfigs()
    End Sub

    ''' <summary>
    ''' A home folder of this test run, so the program's per-user data starts fresh.
    ''' </summary>
    Public ReadOnly UserHome As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "da_home_" & Guid.NewGuid().ToString("N"))).FullName

    Public Function Run(ByVal arguments As String, Optional ByVal timeoutSeconds As Integer = 120, Optional ByVal home As String = Nothing) As Integer
        Dim info As New ProcessStartInfo("mono", "digialbum.exe " & arguments)
        info.WorkingDirectory = ProgramDir
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("HOME") = If(home, UserHome)
        Using p As Process = Process.Start(info)
            If Not p.WaitForExit(timeoutSeconds * 1000) Then
                p.Kill()
                Throw New TimeoutException("digialbum.exe " & arguments & " did not end")
            End If
            Return p.ExitCode
        End Using
    End Function
End Module
