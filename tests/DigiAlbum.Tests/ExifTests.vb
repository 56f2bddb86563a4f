Imports DigiAlbum

Public Class ExifTests
    <Fact>
    Public Sub StandInDumpIsParsedIntoTheExifRecord()
        ProgramRun.InitInProcess()
        Dim file As String = Path.Combine(TestPictures.NewTempDir(), "exif.jpg")
        ' The last argument is the EXIF orientation written into the picture, read back as the
        ' string "6".
        TestPictures.WriteExifJpeg(file, 64, 48, "2013:07:14 10:20:30", 6)
        Dim rec As exif.ExifRecord
        Assert.True(exif.GetExifData(file, rec))
        Assert.True(rec.validdate)
        Assert.Equal("2013", rec.date_.year_)
        Assert.Equal("30", rec.date_.seconds)
        Assert.Equal("Testkamera", rec.make)
        Assert.Equal("Modell X", rec.model)
        Assert.Equal("6", rec.orientation)
        ' Values come back as display text: exposure time and focal length with their units, and
        ' flash as the German "Ja".
        Assert.Equal("1/250 s", rec.exposureTime)
        Assert.Equal("2.8", rec.fnumber)
        Assert.Equal("200", rec.isoSpeedRatings)
        Assert.Equal("50 mm", rec.focalLength)
        Assert.Equal("Ja", rec.flash)
        ' The degrees text keeps a comma decimal, while the decimal value works out as 47 + 30/60
        ' + 35.52/3600 = 47.5098..., hence the 47.509 prefix.
        Assert.Equal("N 47° 30′ 35,52′′", rec.gps_latitude_deg)
        Assert.StartsWith("47.509", rec.gps_latitude_dec)
    End Sub

    <Fact>
    Public Sub GpsIsReadInAnyCultureAndInTheFormatsOfItsComment()
        ProgramRun.InitInProcess()
        Dim file As String = Path.Combine(TestPictures.NewTempDir(), "exif.jpg")
        TestPictures.WriteExifJpeg(file, 64, 48, "2013:07:14 10:20:30")
        ' The thread's culture is switched to en-US, whose decimal separator is a point, and
        ' restored in Finally so later tests run in the former culture.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim rec As exif.ExifRecord
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Assert.True(exif.GetExifData(file, rec))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.StartsWith("47.509", rec.gps_latitude_dec)
        Dim text As String = ""
        ' Each expected value equals the numbers after the "=" signs taken as degrees, minutes and
        ' seconds: 50 + 49/60 + (3552/5)/3600 = 51.014, and 41 + 25.1502/60 = 41.41917 where no
        ' seconds follow.
        Assert.Equal(51.014, exif.convertExifGPSDegToDec("47/1=50/1 47/1=49/1 88/5=3552/5", text), 3)
        Assert.Equal(41.41917, exif.convertExifGPSDegToDec("34=41 25.1502=25.1502 ", text), 4)
    End Sub

    <Fact>
    Public Sub PictureWithoutExifGivesNoRecord()
        ProgramRun.InitInProcess()
        Dim file As String = Path.Combine(TestPictures.NewTempDir(), "plain.jpg")
        TestPictures.WritePicture(file, 64, 48)
        Dim rec As exif.ExifRecord
        ' A picture without EXIF makes GetExifData return False and leaves rec.valid False.
        Assert.False(exif.GetExifData(file, rec))
        Assert.False(rec.valid)
    End Sub
End Class
