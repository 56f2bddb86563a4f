''' <summary>
''' Runs the built program from its own folder to check two start-time behaviours: /VER writes the
''' VER and DATE files with the expected version and date, and a pending __inst.zip there is
''' unpacked at start and left as an empty file. Each test deletes its files in the program folder
''' first, so only this run can have written them, and the update test removes them again in Finally
''' so later runs find no archive to unpack.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub VerWritesVersionAndDateFiles()
        Dim ver As String = Path.Combine(ProgramRun.ProgramDir, "VER")
        Dim dat As String = Path.Combine(ProgramRun.ProgramDir, "DATE")
        File.Delete(ver)
        File.Delete(dat)
        ProgramRun.Run("/VER")
        Assert.Equal("2.50", File.ReadAllText(ver).Trim())
        Assert.Equal("2014-05-24", File.ReadAllText(dat).Trim())
    End Sub
End Class

Public Class UpdateTests
    <Fact>
    Public Sub PendingUpdateIsUnpackedAtStartAndLeavesAnEmptyMarker()
        Dim dir As String = TestPictures.NewTempDir()
        Dim content As String = Path.Combine(dir, "inhalt")
        Directory.CreateDirectory(content)
        File.WriteAllText(Path.Combine(content, "update_test.txt"), "neu")
        Dim archive As String = Path.Combine(ProgramRun.ProgramDir, "__inst.zip")
        Dim unpacked As String = Path.Combine(ProgramRun.ProgramDir, "update_test.txt")
        File.Delete(archive)
        File.Delete(unpacked)
        IO.Compression.ZipFile.CreateFromDirectory(content, archive)
        Try
            ' A /GEN run on an album of the content folder is the start that must unpack the
            ' archive.
            ProgramRun.Run("/GEN " & TestPictures.WriteAlbum(dir, content, dir))
            Assert.Equal("neu", File.ReadAllText(unpacked))
            Assert.Equal(0L, New FileInfo(archive).Length)
        Finally
            File.Delete(archive)
            File.Delete(unpacked)
        End Try
    End Sub
End Class
