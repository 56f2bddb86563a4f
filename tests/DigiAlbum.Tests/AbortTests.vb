Imports DigiAlbum

Public Class AbortTests
    <Fact>
    Public Sub AbbruchStopsTheGeneration()
        ' Three pictures give the generation pages left to skip once it stops; the third picture's
        ' page is the one checked as never written.
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        For i As Integer = 1 To 3
            TestPictures.WritePicture(Path.Combine(src, "bild" & i & ".jpg"), 640, 480)
        Next
        ProgramRun.InitWithShippedEtc(src, Path.Combine(dir, "web"))
        init.theDAProgressDialog = New DAProgress
        ' The cancel flag is set before generation starts, so GenerateAlbum must see it on its
        ' first check and log "Abbruch!" instead of finishing.
        init.theDAProgressDialog.CancelPressed = True
        Dim param As init.T_GenAlbum
        ' T_GenAlbum is a structure and needs no New; it takes its values from init.curDigiAlbum,
        ' which InitWithShippedEtc has just filled.
        param.CheckAndFillFromCurAlbum()

        GenAlbum.GenerateAlbum(param)

        Assert.Contains("Abbruch!", init.theDAMainWindow.TextLog.Text)
        Assert.False(File.Exists(Path.Combine(dir, "web", "_digialbum_", "_800x600_", "bild3.jpg_picture.htm")))
    End Sub

    <Fact>
    Public Sub PicturePageThatCannotBeWrittenFailsTheGeneration()
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        TestPictures.WritePicture(Path.Combine(src, "bild.jpg"), 640, 480)
        ' A folder already sits at the picture page's path, so writing that page fails and
        ' "Abbruch!" must be the last line of the log.
        Directory.CreateDirectory(Path.Combine(dir, "web", "_digialbum_", "_800x600_", "bild.jpg_picture.htm"))
        ProgramRun.InitWithShippedEtc(src, Path.Combine(dir, "web"))
        init.theDAProgressDialog = New DAProgress
        Dim param As init.T_GenAlbum
        param.CheckAndFillFromCurAlbum()

        GenAlbum.GenerateAlbum(param)

        Assert.EndsWith("Abbruch!", init.theDAMainWindow.TextLog.Text.TrimEnd())
    End Sub
End Class
