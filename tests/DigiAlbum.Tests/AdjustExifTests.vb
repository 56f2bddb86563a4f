Imports DigiAlbum

Public Class AdjustExifTests
    ''' <summary>
    ''' The test fails here when the file has no readable EXIF record, so the returned date always
    ''' comes from a picture that kept its EXIF.
    ''' </summary>
    Private Function ExifDate(ByVal file As String) As String
        Dim rec As exif.ExifRecord
        Assert.True(exif.GetExifData(file, rec))
        Return rec.dateTimeOriginal
    End Function

    <Fact>
    Public Sub OffsetShiftsTheExifDatesAndLeavesPicturesWithoutExif()
        ProgramRun.InitInProcess()
        init.theDAProgressDialog = New DAProgress
        Dim dir As String = TestPictures.NewTempDir()
        TestPictures.WriteExifJpeg(Path.Combine(dir, "a.jpg"), 64, 48, "2013:07:14 23:30:00")
        TestPictures.WritePicture(Path.Combine(dir, "ohne.jpg"), 64, 48)
        Dim plain As Byte() = File.ReadAllBytes(Path.Combine(dir, "ohne.jpg"))
        Dim param As AdjustExif.T_ExifAdjustDateTimeParam
        ' The folder is given with a trailing backslash, as the program's own paths are; both
        ' pictures in it are visited, the EXIF one shifted and the other left byte for byte and
        ' logged.
        param.path = dir & "\"
        param.offset.hour_ = 1
        ' One hour forward from 23:30:00 crosses midnight, so the day must roll over too: the
        ' result is 00:30:00 of the next day.
        param.offset.sign = 1

        AdjustExif.AdjustExifFiles(param)
        Assert.Equal("2013:07:15 00:30:00", ExifDate(Path.Combine(dir, "a.jpg")))

        ' The structure is reused, so hour_ is cleared before the day offset is set; sign -1 then
        ' takes two days back from the already shifted date, ending one day before the first.
        param.offset.hour_ = 0
        param.offset.day_ = 2
        param.offset.sign = -1
        AdjustExif.AdjustExifFiles(param)
        Assert.Equal("2013:07:13 00:30:00", ExifDate(Path.Combine(dir, "a.jpg")))
        Assert.Equal(plain, File.ReadAllBytes(Path.Combine(dir, "ohne.jpg")))
        Assert.Contains("ohne.jpg: kein EXIF-Datum", init.theDAMainWindow.TextLog.Text)
    End Sub
End Class
