''' <summary>
''' Runs /GEN twice with an album using the PDF-Album configuration on two pictures, one titled
''' through its .dsc, and checks digialbum.pdf: a %PDF header, at least three page objects, no HTML
''' folder, and after the second run a .bak of the former file.
''' </summary>
Public Class PdfAlbumTests
    <Fact>
    Public Sub PdfConfigurationWritesAPdfWithPagesAndKeepsTheFormerOne()
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        Dim dst As String = Path.Combine(dir, "pdf")
        Directory.CreateDirectory(dst)
        TestPictures.WritePicture(Path.Combine(src, "a.jpg"), 800, 600)
        TestPictures.WritePicture(Path.Combine(src, "b.jpg"), 600, 800)
        File.WriteAllText(Path.Combine(src, "a.dsc"), "[Title]" & vbLf & "Erstes Bild" & vbLf)
        Dim album As String = TestPictures.WriteAlbum(dir, src, dst, "PDF-Album")

        ProgramRun.Run("/GEN " & album)
        Dim pdf As String = Path.Combine(dst, "digialbum.pdf")
        Dim content As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(pdf))
        Assert.StartsWith("%PDF", content)
        ' The pattern counts /Type /Page entries but not /Pages, since the character after Page
        ' must not be an s.
        Assert.True(System.Text.RegularExpressions.Regex.Matches(content, "/Type\s*/Page[^s]").Count >= 3)
        Assert.False(Directory.Exists(Path.Combine(dst, "_digialbum_")))

        ProgramRun.Run("/GEN " & album)
        Assert.True(File.Exists(pdf & ".bak"))
    End Sub
End Class
