''' <summary>
''' Runs the built program with /INDEXPRINT on eight 1600x1200 pictures, with the album file asking
''' for sheets of 400x300 and a ratio of 8, and expects at least two Seite*.jpg sheets under
''' _index_, each exactly the page size, and no _digialbum_ folder of HTML pages.
''' </summary>
Public Class IndexPrintTests
    <Fact>
    Public Sub IndexPrintWritesSheetsOfThePageSizeAndContinuesOnTheNext()
        Dim dir As String = TestPictures.NewTempDir()
        Dim src As String = Path.Combine(dir, "bilder")
        Dim dst As String = Path.Combine(dir, "druck")
        Directory.CreateDirectory(dst)
        For i As Integer = 1 To 8
            TestPictures.WritePicture(Path.Combine(src, "bild" & i & ".jpg"), 1600, 1200)
        Next
        Dim album As String = TestPictures.WriteAlbum(dir, src, dst)
        ' Keys are appended in the album file's format: the bracketed key on one line, its value
        ' on the next.
        File.AppendAllText(album, "[indexprint.dst_width]" & vbLf & "400" & vbLf & "[indexprint.dst_height]" & vbLf & "300" & vbLf & "[indexprint.rel_dst_to_src]" & vbLf & "8" & vbLf)

        ProgramRun.Run("/INDEXPRINT " & album)

        Dim sheets As String() = Directory.GetFiles(Path.Combine(dst, "_index_"), "Seite*.jpg", SearchOption.AllDirectories)
        Assert.True(sheets.Length >= 2, "sheets: " & sheets.Length)
        For Each sheet As String In sheets
            Assert.Equal(New Drawing.Size(400, 300), TestPictures.PictureSize(sheet))
        Next
        Assert.False(Directory.Exists(Path.Combine(dst, "_digialbum_")))
    End Sub
End Class
