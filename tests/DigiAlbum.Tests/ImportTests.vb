Imports DigiAlbum

Public Class ImportTests
    <Fact>
    Public Sub ImportNamesFilesByDateTurnsUprightAndOverwritesNothing()
        Dim dir As String = TestPictures.NewTempDir()
        Dim card As String = Path.Combine(dir, "karte")
        Dim archive As String = Path.Combine(dir, "archiv")
        ' EXIF orientation 6 asks for a turned display; a.jpg also carries an EXIF date, while the
        ' other pictures have none.
        TestPictures.WriteExifJpeg(Path.Combine(card, "a.jpg"), 640, 480, "2013:07:14 10:20:30", 6)
        TestPictures.WritePicture(Path.Combine(card, "20120101_120000_x.jpg"), 64, 48)
        TestPictures.WritePicture(Path.Combine(card, "c.png"), 64, 48, Drawing.Imaging.ImageFormat.Png)
        File.WriteAllText(Path.Combine(card, "clip.mov"), "movie")
        File.WriteAllText(Path.Combine(card, "notiz.txt"), "text")
        ' The PNG and the movie get a fixed write time, which then names them on import.
        For Each f As String In New String() {"c.png", "clip.mov"}
            File.SetLastWriteTime(Path.Combine(card, f), New DateTime(2011, 5, 6, 7, 8, 9))
        Next
        Dim album As String = TestPictures.WriteAlbum(dir, archive, Path.Combine(dir, "web"))
        ' The import source is the card folder with a trailing backslash, and 0 for
        ' ImportMoveOriginalFiles leaves the originals on the card.
        File.AppendAllText(album, "[ImportMediaFilesSourcePath]" & vbLf & card & "\" & vbLf & "[ImportMoveOriginalFiles]" & vbLf & "0" & vbLf)

        ProgramRun.Run("/IMPORT " & album)

        Dim turned As String = Path.Combine(archive, "20130714_102030_a.jpg")
        ' The EXIF date names the file, and the 640x480 picture comes out turned to 480x640.
        Assert.Equal(New Drawing.Size(480, 640), TestPictures.PictureSize(turned))
        Dim rec As exif.ExifRecord
        ' The EXIF check runs in process, which needs the program's state set up first; the
        ' orientation must be 1 after the turn.
        ProgramRun.InitInProcess()
        Assert.True(exif.GetExifData(turned, rec))
        Assert.Equal("1", rec.orientation)
        ' A name that already starts with a date gets the prefix again; notiz.txt is not imported,
        ' leaving four files besides the log, and the movie is named in the import log.
        Assert.True(File.Exists(Path.Combine(archive, "20120101_120000_20120101_120000_x.jpg")))
        Assert.True(File.Exists(Path.Combine(archive, "20110506_070809_c.png")))
        Assert.True(File.Exists(Path.Combine(archive, "20110506_070809_clip.mov")))
        Assert.Equal(4, Directory.GetFiles(archive).Count(Function(f) Not f.EndsWith(".log")))
        Assert.Contains("clip.mov", File.ReadAllText(Path.Combine(archive, "digialbum_import.log")))
        Assert.True(File.Exists(Path.Combine(card, "a.jpg")))

        ' A second import of the same card must neither overwrite the turned picture nor add
        ' files.
        Dim before As Byte() = File.ReadAllBytes(turned)
        ProgramRun.Run("/IMPORT " & album)
        Assert.Equal(before, File.ReadAllBytes(turned))
        Assert.Equal(4, Directory.GetFiles(archive).Count(Function(f) Not f.EndsWith(".log")))
    End Sub
End Class
