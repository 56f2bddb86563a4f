Imports DigiAlbum

Public Class DescriptionTests
    <Fact>
    Public Sub DescriptionWrittenIsWhatTheGeneratorReads()
        ProgramRun.InitInProcess()
        Dim dir As String = TestPictures.NewTempDir() & "/"
        ' The picture is written next to the description file of the same base name, so
        ' GetImageInfo for bild.jpg reads bild.dsc.
        TestPictures.WritePicture(dir & "bild.jpg", 64, 48)
        Dim dsc As New ImageDscIniFile
        dsc.setFilePath(dir & "bild.dsc")
        dsc.Title = "Am See"
        ' The "<br>" saved in the description comes back from the generator's reader as a CRLF
        ' line break.
        dsc.Description = "Zeile 1<br>Zeile 2"
        dsc.Quality = 2
        ' A rotation of -90 is read back as the same turn given as a positive angle: -90 + 360 =
        ' 270.
        dsc.Rotation = -90
        dsc.AddLink = "film.mov"
        dsc.Save()

        Dim info As GenAlbum.T_ImageInfo = GenAlbum.GetImageInfo(dir, "bild.jpg")
        Assert.True(info.valid)
        Assert.Equal("Am See", info.title)
        Assert.Equal("Zeile 1" & vbCrLf & "Zeile 2", info.desc)
        Assert.Equal(2, info.qual)
        Assert.Equal(270, info.rotation)
        Assert.Equal("film.mov", info.addlink)
    End Sub

    <Fact>
    Public Sub ViewerCommandTakesAPathHoldingItsPlaceholder()
        ' The replacement text itself contains "$1"; running the call on a task with a five-second
        ' wait turns a replacement that keeps finding its own output into a failed test instead of
        ' a run that never ends.
        Dim command As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() Misc.ReplaceString("viewer $1", "$1", "/fotos/$1/a.jpg"))
        Assert.True(command.Wait(5000))
        Assert.Equal("viewer /fotos/$1/a.jpg", command.Result)
    End Sub

    <Fact>
    Public Sub RotationTurnsTheJpegAndReportsErrorsWithTrue()
        ProgramRun.InitInProcess()
        Dim dir As String = TestPictures.NewTempDir()
        Dim file As String = Path.Combine(dir, "quer.jpg")
        TestPictures.WritePicture(file, 64, 48)
        ' RotateJPEGFile returns False on success and True on an error; a 90° turn swaps the 64x48
        ' picture to 48x64.
        Assert.False(jpegtran.RotateJPEGFile(file, 90))
        Assert.Equal(New Drawing.Size(48, 64), TestPictures.PictureSize(file))
        Assert.False(jpegtran.RotateJPEGFile(file, 180))
        ' The orange top-left quarter lies top-right after 90° and bottom-left after 180° more.
        Using turned As New Drawing.Bitmap(file)
            Assert.True(turned.GetPixel(12, 48).R > turned.GetPixel(12, 48).B)
        End Using
        ' A missing file and a 45° angle both have to report True.
        Assert.True(jpegtran.RotateJPEGFile(Path.Combine(dir, "fehlt.jpg"), 90))
        Assert.True(jpegtran.RotateJPEGFile(file, 45))
    End Sub
End Class
