Imports DigiAlbum

Public Class AlbumConfigTests
    <Fact>
    Public Sub AddedConfigurationKeepsItsOwnScaledSchemes()
        ProgramRun.InitInProcess()
        init.curDigiAlbum = New Album
        Dim configs As New DA_AlbumConfig.T_AlbumConfigs
        Dim config As DA_AlbumConfig.T_AlbumConfig
        config.Initialize()
        config.scaledSchemes(1).LinksPerRow = 3
        configs.AddNewAlbumConfig(config)
        ' The stored entry must still read 3, so AddNewAlbumConfig has to keep its own
        ' scaledSchemes array rather than share the array inside this local structure.
        config.scaledSchemes(1).LinksPerRow = 7
        Assert.Equal(3, configs.getAC(1).scaledSchemes(1).LinksPerRow)
    End Sub

    <Fact>
    Public Sub ReadTakesTwentyOfTwentyOneConfigurationFiles()
        Dim dir As String = TestPictures.NewTempDir()
        ProgramRun.InitWithShippedEtc(dir, dir)
        Dim standard As String = init.DigiAlbumConfigDir & "config_standard.ini"
        ' The standard file's path is taken from the shipped folder first; the config folder then
        ' points at the temporary folder, which holds only the 21 copies, of which 20 must be
        ' counted.
        init.DigiAlbumConfigDir = dir & "/"
        For i As Integer = 1 To 21
            File.Copy(standard, Path.Combine(dir, "config_userdef" & i & ".ini"))
        Next
        Dim configs As New DA_AlbumConfig.T_AlbumConfigs
        configs.Read()
        Assert.Equal(20, configs.getAlbumConfigCount())
    End Sub
End Class
