Imports DigiAlbum

Public Class AbortTests
    ''' <summary>
    ''' The program's state for a generation in this process: its settings, schemes and
    ''' configurations from the shipped etc folder, and an album on the given folders.
    ''' </summary>
    Private Sub InitGenerator(ByVal src As String, ByVal dst As String)
        ProgramRun.InitInProcess()
        init.DigiAlbumEtcDir = Path.Combine(ProgramRun.ProgramDir, "etc") & "/"
        init.curDAIni.setFilePath(init.DigiAlbumEtcDir & "digialbum.ini")
        init.curDAIni.Read()
        init.DigiAlbumConfigDir = init.DigiAlbumEtcDir & "de/"
        var.GlobVarVals.Initialize()
        var.InitNames()
        init.curDigiAlbum = New Album
        init.curDigiAlbum.GenAlbumSourcePath = src & "\"
        init.curDigiAlbum.GenAlbumDestPath = dst & "\"
        init.ReadAlbumSchemeAndConfigs()
    End Sub

    <Fact>
    Public Sub AbbruchStopsTheGeneration()
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        For i As Integer = 1 To 3
            TestPictures.WritePicture(Path.Combine(src, "bild" & i & ".jpg"), 640, 480)
        Next
        InitGenerator(src, Path.Combine(dir, "web"))
        init.theDAProgressDialog = New DAProgress
        init.theDAProgressDialog.CancelPressed = True
        Dim param As init.T_GenAlbum
        param.CheckAndFillFromCurAlbum()

        GenAlbum.GenerateAlbum(param)

        Assert.Contains("Abbruch!", init.theDAMainWindow.TextLog.Text)
        Assert.False(File.Exists(Path.Combine(dir, "web", "_digialbum_", "_800x600_", "bild3.jpg_picture.htm")))
    End Sub
End Class
