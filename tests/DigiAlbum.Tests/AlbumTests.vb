''' <summary>
''' Saves an album with a name and source and destination paths to a unique temporary file and reads
''' it back into a fresh Album, expecting Save and Read to return 0 and each value, mixed slashes
''' and trailing backslash included, to come back unchanged; the file is deleted afterwards even
''' when an assert fails.
''' </summary>
Public Class AlbumTests
    <Fact>
    Public Sub SavedAlbumReadsBackItsNameAndPaths()
        Dim file As String = Path.Combine(Path.GetTempPath(), "da_test_" & Guid.NewGuid().ToString("N") & ".digialbum")
        ProgramRun.InitInProcess()
        Try
            Dim album As New DigiAlbum.Album
            album.setFilePath(file)
            album.Albumname = "Urlaub 2013"
            album.GenAlbumSourcePath = "/fotos/urlaub\"
            album.GenAlbumDestPath = "/web/urlaub\"
            Assert.Equal(0, album.Save())

            Dim again As New DigiAlbum.Album
            again.setFilePath(file)
            Assert.Equal(0, again.Read())
            Assert.Equal("Urlaub 2013", again.Albumname)
            Assert.Equal("/fotos/urlaub\", again.GenAlbumSourcePath)
            Assert.Equal("/web/urlaub\", again.GenAlbumDestPath)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
