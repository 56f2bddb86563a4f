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
