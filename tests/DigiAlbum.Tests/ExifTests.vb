Imports DigiAlbum

Public Class ExifTests
    <Fact>
    Public Sub StandInDumpIsParsedIntoTheExifRecord()
        ProgramRun.InitInProcess()
        Dim file As String = Path.Combine(TestPictures.NewTempDir(), "exif.jpg")
        TestPictures.WriteExifJpeg(file, 64, 48, "2013:07:14 10:20:30", 6)
        Dim rec As exif.ExifRecord
        Assert.True(exif.GetExifData(file, rec))
        Assert.True(rec.validdate)
        Assert.Equal("2013", rec.date_.year_)
        Assert.Equal("30", rec.date_.seconds)
        Assert.Equal("Testkamera", rec.make)
        Assert.Equal("Modell X", rec.model)
        Assert.Equal("6", rec.orientation)
        Assert.Equal("1/250 s", rec.exposureTime)
        Assert.Equal("2.8", rec.fnumber)
        Assert.Equal("200", rec.isoSpeedRatings)
        Assert.Equal("50 mm", rec.focalLength)
        Assert.Equal("Ja", rec.flash)
        Assert.Equal("N 47° 30′ 35,52′′", rec.gps_latitude_deg)
        Assert.StartsWith("47.509", rec.gps_latitude_dec)
    End Sub

    <Fact>
    Public Sub PictureWithoutExifGivesNoRecord()
        ProgramRun.InitInProcess()
        Dim file As String = Path.Combine(TestPictures.NewTempDir(), "plain.jpg")
        TestPictures.WritePicture(file, 64, 48)
        Dim rec As exif.ExifRecord
        Assert.False(exif.GetExifData(file, rec))
        Assert.False(rec.valid)
    End Sub
End Class
