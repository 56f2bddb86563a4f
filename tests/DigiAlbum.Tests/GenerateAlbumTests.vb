''' <summary>
''' Checks album generation: the stop list read in process, and runs of the built program with /GEN
''' on folders of generated pictures, judged by the HTML pages, thumbnails and scaled pictures left
''' under _digialbum_. Pictures and .dsc files are written into a source folder, WriteAlbum writes
''' an album file pointing at source and destination, and ProgramRun.Run starts the program on it.
''' One test edits a copy of the shipped templates in its own home folder so that template variables
''' show up in the pages.
''' </summary>
Public Class GenerateAlbumTests
    <Fact>
    Public Sub StopListOfMoreThanAHundredEntriesIsChecked()
        ProgramRun.InitInProcess()
        init.DigiAlbumEtcDir = TestPictures.NewTempDir() & "/"
        ' 101 entries, one more than a hundred, so reading the list must not stop at a hundred; a
        ' path holding entry 7 is then found, and a path matching no entry is not.
        File.WriteAllLines(init.DigiAlbumEtcDir & "stoplist.txt", Enumerable.Range(1, 101).Select(Function(i) "verbergen" & i))
        init.ReadStopList()
        Assert.True(init.CheckIfInStopList("/fotos/verbergen7"))
        Assert.False(init.CheckIfInStopList("/fotos/urlaub"))
    End Sub

    <Fact>
    Public Sub GenWritesPagesThumbnailsAndScaledPictures()
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        Dim dst As String = Path.Combine(dir, "web")
        Directory.CreateDirectory(dst)
        TestPictures.WriteExifJpeg(Path.Combine(src, "a.jpg"), 1200, 900, "2013:07:14 10:20:30")
        TestPictures.WritePicture(Path.Combine(src, "b_hoch.jpg"), 600, 900)
        TestPictures.WritePicture(Path.Combine(src, "c.png"), 1600, 1000, Drawing.Imaging.ImageFormat.Png)
        File.WriteAllText(Path.Combine(src, "b_hoch.dsc"), "[Title]" & vbLf & "Der Turm" & vbLf & "[Description]" & vbLf & "Blick vom Turm" & vbLf)
        TestPictures.WritePicture(Path.Combine(src, "Ausflug", "d.jpg"), 800, 600)
        File.WriteAllText(Path.Combine(src, "a.dsc"), "[AddLink]" & vbLf & "film.mov" & vbLf)
        File.WriteAllText(Path.Combine(src, "film.mov"), "Film")

        ProgramRun.Run("/GEN " & TestPictures.WriteAlbum(dir, src, dst))

        Dim root As String = Path.Combine(dst, "_digialbum_")
        Assert.Contains("_digialbum_/index.htm", File.ReadAllText(Path.Combine(dst, "index.htm")))
        Dim index As String = File.ReadAllText(Path.Combine(root, "index.htm"))
        ' Thumbnails fit 160x120: a.jpg at 1200x900 scales by 160/1200 to 160x120, while
        ' b_hoch.jpg at 600x900 is limited by its height, 120/900, giving 80x120.
        Assert.Contains("<img src=""_160x120_/a.jpg"" width=""160"" height=""120""", index)
        Assert.Contains("<img src=""_160x120_/b_hoch.jpg"" width=""80"" height=""120""", index)
        Assert.Contains("href=""Ausflug/index.htm""", index)
        ' Scaled pictures fit 800x600 the same way: 1200x900 to 800x600, 600x900 to 400x600, and
        ' the PNG at 1600x1000 by 800/1600 to 800x500, saved with .jpg appended to its name.
        Assert.Equal(New Drawing.Size(800, 600), TestPictures.PictureSize(Path.Combine(root, "_800x600_", "a.jpg")))
        Assert.Equal(New Drawing.Size(400, 600), TestPictures.PictureSize(Path.Combine(root, "_800x600_", "b_hoch.jpg")))
        Assert.Equal(New Drawing.Size(800, 500), TestPictures.PictureSize(Path.Combine(root, "_800x600_", "c.png.jpg")))
        Assert.True(File.Exists(Path.Combine(root, "Ausflug", "index.htm")))

        Dim page As String = File.ReadAllText(Path.Combine(root, "_800x600_", "b_hoch.jpg_picture.htm"))
        ' b_hoch.jpg is the second of the three pictures in the source folder, as d.jpg belongs to
        ' the Ausflug chapter; its page links back to a.jpg, on to c.png by its original name, and
        ' up to the chapter index.
        Assert.Contains("<h1>Der Turm (2/3)</h1>", page)
        Assert.Contains("Blick vom Turm", page)
        Assert.Contains("href=""a.jpg_picture.htm""", page)
        Assert.Contains("href=""c.png_picture.htm""", page)
        Assert.Contains("href=""../index.htm""", page)
        Dim exifPage As String = File.ReadAllText(Path.Combine(root, "_800x600_", "a.jpg_picture.htm"))
        Assert.Contains("Testkamera Modell X", exifPage)
        Assert.Contains("1/250 s", exifPage)
        ' The href of the extra-file link is taken from the page and must lead to the copied
        ' film.mov when resolved from the _800x600_ folder.
        Dim addLink As String = Text.RegularExpressions.Regex.Match(exifPage, "<a href=""([^""]*)"">Zusätzliche Datei").Groups(1).Value
        Assert.EndsWith("film.mov", addLink)
        Assert.True(File.Exists(Path.Combine(root, "_800x600_", addLink)))
    End Sub

    <Fact>
    Public Sub SecondRunRefreshesAThumbnailCopiedFromAChangedPicture()
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        Dim dst As String = Path.Combine(dir, "web")
        Directory.CreateDirectory(dst)
        Dim picture As String = Path.Combine(src, "klein.jpg")
        ' At 150x112 the picture already fits inside 160x120, so its thumbnail can be the picture
        ' itself copied.
        TestPictures.WritePicture(picture, 150, 112)
        Dim album As String = TestPictures.WriteAlbum(dir, src, dst)
        ProgramRun.Run("/GEN " & album)
        TestPictures.WritePicture(picture, 140, 105)
        ' The changed picture's time is set a minute ahead so it is surely newer than the first
        ' run's thumbnail; the second run must replace that thumbnail, which then has the new
        ' 140x105 size.
        File.SetLastWriteTime(picture, DateTime.Now.AddMinutes(1))

        ProgramRun.Run("/GEN " & album)

        Assert.Equal(New Drawing.Size(140, 105), TestPictures.PictureSize(Path.Combine(dst, "_digialbum_", "_160x120_", "klein.jpg")))
    End Sub

    <Fact>
    Public Sub SchemePageShowsEachChaptersFolderNameFirstPictureAndCommonFiles()
        Dim dir As String = TestPictures.NewTempDir()
        Dim home As String = Path.Combine(dir, "home")
        ' The run gets this folder as HOME, and the shipped etc tree copied below it is what the
        ' program reads, so the edit to index.ini shows in the generated pages.
        Dim etc As String = Path.Combine(home, ".config", "DigiAlbum", "2.50", "etc")
        FileIO.FileSystem.CopyDirectory(Path.Combine(ProgramRun.ProgramDir, "etc"), etc)
        Dim index As String = Path.Combine(etc, "de", "scheme_Standard", "index.ini")
        ' Markers printed after the chapter heading expose the chapter's folder key, its first
        ' picture page and the link to the common files.
        File.WriteAllText(index, File.ReadAllText(index).Replace("<h1>$(CHAPTER_TITLE)</h1>", "<h1>$(CHAPTER_TITLE)</h1>DIRKEY=[$(CHAPTER_DIRKEY)] FIRST=[$(PAGES[picture])] COMMON=[$(CUR_ROOT_LINK)]"))
        Dim src As String = Path.Combine(dir, "bilder")
        Dim dst As String = Path.Combine(dir, "web")
        Directory.CreateDirectory(dst)
        TestPictures.WritePicture(Path.Combine(src, "a.jpg"), 640, 480)
        TestPictures.WritePicture(Path.Combine(src, "Urlaub", "u.jpg"), 640, 480)
        TestPictures.WritePicture(Path.Combine(src, "zweiter", "z.jpg"), 640, 480)
        ' XLinks in the album's own .dsc names the folder zweiter, whose chapter is then generated
        ' into $_00_zweiter.
        File.WriteAllText(Path.Combine(src, "_digialbum_.dsc"), "[XLinks]" & vbCrLf & "zweiter" & vbCrLf)

        ProgramRun.Run("/GEN " & TestPictures.WriteAlbum(dir, src, dst), home:=home)

        Dim root As String = Path.Combine(dst, "_digialbum_")
        ' The root chapter's key is the source folder's name; Urlaub's first page lies in its
        ' scaled folder, and its common files are one level up.
        Assert.Contains("DIRKEY=[bilder]", File.ReadAllText(Path.Combine(root, "index.htm")))
        Assert.Contains("DIRKEY=[Urlaub] FIRST=[_800x600_/u.jpg_picture.htm] COMMON=[../_common_]", File.ReadAllText(Path.Combine(root, "Urlaub", "index.htm")))
        Assert.Contains("DIRKEY=[zweiter]", File.ReadAllText(Path.Combine(root, "$_00_zweiter", "index.htm")))
    End Sub
End Class
