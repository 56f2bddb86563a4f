Imports DigiAlbum

Public Class AlbumFileTests
    <Fact>
    Public Sub IniFileReadsMoreKeysThanItsCapacity()
        Dim file As String = Path.Combine(TestPictures.NewTempDir(), "viele.ini")
        IO.File.WriteAllText(file, String.Concat(Enumerable.Range(1, 5).Select(Function(i) "[k" & i & "]" & vbLf & "v" & i & vbLf)))
        ' The capacity 3 is below the five sections in the file; Read must still return 0 and the
        ' fifth key must be found, so the table has to grow past it.
        Dim ini As New T_IniFile(3)
        ini.setFilePath(file)
        Assert.Equal(0, ini.Read())
        Assert.Equal("v5", ini.GetKey("k5", ""))
    End Sub

    <Fact>
    Public Sub RecentListKeepsOrderAndLimitAcrossARestart()
        Dim app As String = "DigiAlbumTest" & Guid.NewGuid().ToString("N")
        Try
            Dim menu As New Windows.Forms.ToolStripMenuItem("Datei")
            ' The list keeps at most three entries: after a, b, c, a and d the newest-first order
            ' is d, a, c, since adding a again moves it up instead of duplicating it; removing c
            ' leaves two menu items.
            Dim list As New MruList(app, menu, 3)
            list.Add("a.digialbum")
            list.Add("b.digialbum")
            list.Add("c.digialbum")
            list.Add("a.digialbum")
            list.Add("d.digialbum")
            list.Remove("c.digialbum")
            Assert.Equal(2, menu.DropDownItems.Count)

            ' A second list under the same application name reads what the first stored, showing
            ' that order and removal persisted; an empty string marks the unused third slot.
            Dim again As New MruList(app, New Windows.Forms.ToolStripMenuItem("Datei"), 3)
            Assert.Equal("d.digialbum", again.GetEntry(1))
            Assert.Equal("a.digialbum", again.GetEntry(2))
            Assert.Equal("", again.GetEntry(3))
        Finally
            ' The unique application name keeps these settings apart from other runs, and
            ' DeleteSetting in Finally removes them even when an assert fails.
            Interaction.DeleteSetting(app)
        End Try
    End Sub
End Class
