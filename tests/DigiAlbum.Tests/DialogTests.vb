Imports DigiAlbum

''' <summary>
''' The dialogs in this process, shown on the test run's display, with input a user types.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub DateOffsetBeyondShortIsClamped()
        ProgramRun.InitInProcess()
        Using form As New DA_ExifAdjustDateTime
            ' 99999 is past Short's 32767; setting the text must not overflow, and the field shows
            ' 30 afterwards.
            form.TextEADay.Text = "99999"
            Assert.Equal("30", form.TextEADay.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyIndexPrintFieldStillConfirmsTheDialog()
        Dim dir As String = TestPictures.NewTempDir()
        ProgramRun.InitWithShippedEtc(dir, dir)
        ' With indexMode set, an empty TextBox_IP_PW must still let OK confirm the dialog, which
        ' leaves "OK" in GenAlbumRet.
        init.curDigiAlbum.indexMode = True
        Using form As New DA_GenAlbum
            form.Show()
            form.TextBox_IP_PW.Text = ""
            form.CommandOK.PerformClick()
        End Using
        Assert.Equal("OK", init.GenAlbumRet)
    End Sub

    <Fact>
    Public Sub ClearedQualityIsShownAgainWithinTheScrollBar()
        Dim dir As String = TestPictures.NewTempDir()
        ProgramRun.InitWithShippedEtc(dir, dir)
        ' init.EditAlbumConfig is filled from configuration 1, and its first scaled scheme is
        ' copied into a second one, so the scheme list has two entries to switch between.
        DA_AlbumConfig.T_AlbumConfig.clone(init.EditAlbumConfig, init.DigiAlbumConfigs.getAC(1))
        init.T_ScaledAlbumScheme.clone(init.EditAlbumConfig.scaledSchemes(2), init.EditAlbumConfig.scaledSchemes(1))
        init.EditAlbumConfig.actScaledSchemeCount = 2
        Using form As New DA_EditAlbumConfig
            form.Show()
            form.TextImageQuality.Text = ""
            ' Leaving the first scheme with an empty quality and coming back to it must show 1, a
            ' value the quality scroll bar can take, instead of the empty text.
            form.ListScaledAlbumSchemes.SelectedIndex = 1
            form.ListScaledAlbumSchemes.SelectedIndex = 0
            Assert.Equal("1", form.TextImageQuality.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnreadablePictureWithRotationIsSaved()
        Dim dir As String = TestPictures.NewTempDir()
        ' A text file named .jpg cannot be read as a picture; with its .dsc asking for a 90° turn
        ' and lossless rotation at the original place switched on, OK must still write the new
        ' title into kaputt.dsc.
        File.WriteAllText(Path.Combine(dir, "kaputt.jpg"), "kein Bild")
        File.WriteAllText(Path.Combine(dir, "kaputt.dsc"), "[Rotation]" & vbCrLf & "90" & vbCrLf)
        ProgramRun.InitWithShippedEtc(dir, dir)
        init.curDigiAlbum.AddDescImagePath = dir & "\"
        init.curDigiAlbum.RotateLoslessAtOriginalLocation = 1
        Using form As New DA_Desc
            form.Show()
            form.TextTab1Title.Text = "Kaputt"
            form.CommandTab1OK.PerformClick()
        End Using
        Assert.Contains("Kaputt", File.ReadAllText(Path.Combine(dir, "kaputt.dsc")))
    End Sub
End Class
