Option Strict Off
Option Explicit On

Imports System

Module DA_AlbumConfig
    ''' <summary>
    ''' One album layout configuration loaded from a config_*.ini file. scaledSchemes is used from
    ''' index 1, so slot 0 stays unused.
    ''' </summary>
    Public Structure T_AlbumConfig
        Dim filenamekey As String
        Dim name As String
        Dim desc As String
        Dim mainschemeindex As Integer

        Const maxscaledschemes As Integer = 10
        <VBFixedArray(maxscaledschemes)> Dim scaledSchemes() As T_ScaledAlbumScheme
        ' number of scaledSchemes actually read from file.
        ' Plus 1, because the scaledSchemes indexes are used internally
        ' [1..actMaxScaledAlbumSchemeIndex].
        Dim actScaledSchemeCount As Integer

        'number of different album schemes: either 1 = single scheme; 2 = scaled scheme
        Dim differentAlbumSchemes As Integer

        ''' <summary>
        ''' This must run before scaledSchemes is used, because the array is only allocated here.
        ''' ReDim with 10 gives slots 0..10.
        ''' </summary>
        Sub Initialize()
            ReDim scaledSchemes(maxscaledschemes)
            Dim ss As Integer
            For ss = 1 To maxscaledschemes
                scaledSchemes(ss).Initialize()
            Next
        End Sub

        ''' <summary>
        ''' Only slots 1..maxscaledschemes are passed to T_ScaledAlbumScheme.clone. Slot 0 is not
        ''' copied.
        ''' </summary>
        Shared Sub clone(ByRef dst As T_AlbumConfig, ByVal src As T_AlbumConfig)
            Dim ss As Integer
            dst = src ' does not work with arrays
            dst.scaledSchemes = CType(src.scaledSchemes.Clone(), T_ScaledAlbumScheme())
            For ss = 1 To maxscaledschemes
                T_ScaledAlbumScheme.clone(dst.scaledSchemes(ss), src.scaledSchemes(ss))
            Next
        End Sub
    End Structure

    ''' <summary>
    ''' Loaded configurations sit in slots 1..actAlbumConfigCount. Read and AddNewAlbumConfig never
    ''' fill slot 0.
    ''' </summary>
    Public Class T_AlbumConfigs
        'all album config files in fixed array
        Public Const MaxAlbumConfigs As Integer = 20
        <VBFixedArray(MaxAlbumConfigs)> Dim digiAlbumConfigs(MaxAlbumConfigs) As T_AlbumConfig
        Dim curAlbumConfigIndex As Integer
        Dim actAlbumConfigCount As Integer
        Public Const UserDefConfigFileKey As String = "userdef"

        Function getAlbumConfigCount() As Integer
            Return (actAlbumConfigCount)
        End Function

        Function getAC(ByVal i As Integer) As T_AlbumConfig
            Return (digiAlbumConfigs(i))
        End Function

        ''' <summary>
        ''' The name is also stored in curDigiAlbum.GenHTMLConfigName, so the choice is remembered
        ''' by name, not by slot. There is no range check, so newindex must lie in
        ''' 1..actAlbumConfigCount.
        ''' </summary>
        Sub setCurrentAlbumConfigIndex(ByVal newindex As Integer)
            curAlbumConfigIndex = newindex
            curDigiAlbum.GenHTMLConfigName = digiAlbumConfigs(curAlbumConfigIndex).name
        End Sub

        Function getCurrentAlbumConfigIndex() As Integer
            Return (curAlbumConfigIndex)
        End Function

        ''' <summary>
        ''' The fallback order is an exact name match, then "Standard", then slot 1. Slot 1 is
        ''' chosen even when no configuration was loaded.
        ''' </summary>
        Sub updateCurrentAlbumConfigIndex(ByVal theGenHTMLConfigName As String)
            Dim i As Integer

            For i = 1 To actAlbumConfigCount
                If (digiAlbumConfigs(i).name = theGenHTMLConfigName) Then
                    curAlbumConfigIndex = i
                    Exit Sub
                End If
            Next i
            ' if the GenHTMLConfigName was not found in the config list, then use the "Standard" configuration
            For i = 1 To actAlbumConfigCount
                If (digiAlbumConfigs(i).name = "Standard") Then
                    curAlbumConfigIndex = i
                    Exit Sub
                End If
            Next i
            ' if there is no "Standard" config, set it to the first config in the list.
            curAlbumConfigIndex = 1
        End Sub

        Sub Read()
            Dim i As Integer
            Dim actPhotoConfigFileNodes As FileLib.T_FileNodeList

            ' All slots are initialised again, so entries left from an earlier Read or delete do
            ' not show through.
            actAlbumConfigCount = 0
            actPhotoConfigFileNodes.Initialize(MaxFilesInDir)
            For i = 1 To (MaxAlbumConfigs)
                digiAlbumConfigs(i).Initialize()
            Next i
            FileLib.ReadDir(DigiAlbumConfigDir, "config_*.ini", 0, actPhotoConfigFileNodes)

            ' File nodes count from 0 while configurations count from 1, which is why a separate
            ' counter is kept.
            ' Files beyond MaxAlbumConfigs are not read.
            For i = 0 To (Math.Min(actPhotoConfigFileNodes.curFileNodeCount, MaxAlbumConfigs) - 1)
                actAlbumConfigCount = (actAlbumConfigCount + 1)
                ' A True result means the file could not be read, and End then stops the whole
                ' program.
                If (ReadAlbumConfig(digiAlbumConfigs(actAlbumConfigCount), (DigiAlbumConfigDir + (actPhotoConfigFileNodes.FileNodes(i))), actPhotoConfigFileNodes.FileNodes(i))) Then
                    MsgBox("ReadAlbumConfigs: Fehler beim Lesen!")
                    End
                End If
            Next i
            ' The selection is made again by the stored name, because slot order follows the
            ' directory listing.
            updateCurrentAlbumConfigIndex(curDigiAlbum.GenHTMLConfigName)
        End Sub

        Sub DeleteCurrentAlbumConfig()
            Dim filename As String
            Dim i As Integer
            ' At least one configuration must always remain.
            If ((getCurrentAlbumConfigIndex() < 1) Or (getAlbumConfigCount() <= 1)) Then
                Beep() ' do not delete the last (default) Album configuration.
                Exit Sub
            End If
            ' A key without "userdef" marks a configuration shipped with the program, which gets a
            ' stronger warning.
            If InStr(digiAlbumConfigs(getCurrentAlbumConfigIndex).filenamekey, UserDefConfigFileKey) = 0 Then
                If (MsgBox("Warnung: Dies ist einer der Standard-Albumkonfigurationen von DigiAlbum." + vbCrLf + "Trotzdem löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.No) Then
                    Exit Sub
                End If
            Else
                If (MsgBox("Albumkonfiguration '" + digiAlbumConfigs(getCurrentAlbumConfigIndex).name + "' löschen?", MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
                    Exit Sub
                End If
            End If
            filename = DigiAlbumConfigDir + "config_" + digiAlbumConfigs(getCurrentAlbumConfigIndex).filenamekey + ".ini"
            ' A .bak copy is kept before the file is removed.
            FileLib.CopyFile(filename, filename + ".bak")
            i = FileLib.DeleteFile(filename)
            ' A file that is still there could not be deleted, so the list keeps its entry.
            If FileLib.FileExists(filename) Then Exit Sub
            ' Later entries move down one slot to close the gap. The old last slot keeps a stale
            ' copy beyond the new count.
            For i = getCurrentAlbumConfigIndex() To (actAlbumConfigCount - 1)
                digiAlbumConfigs(i) = digiAlbumConfigs(i + 1)
            Next i
            actAlbumConfigCount = (actAlbumConfigCount - 1)
            ' When the last entry was deleted, the one before it is selected, else the one that
            ' moved into its slot.
            If (getCurrentAlbumConfigIndex() > actAlbumConfigCount) Then
                setCurrentAlbumConfigIndex(getCurrentAlbumConfigIndex() - 1)
            Else
                setCurrentAlbumConfigIndex(getCurrentAlbumConfigIndex())
            End If
        End Sub


        ''' <summary>
        ''' The new configuration goes after the last loaded entry and becomes the current one.
        ''' </summary>
        Sub AddNewAlbumConfig(ByRef NewAlbumConfig As T_AlbumConfig)
            actAlbumConfigCount = (actAlbumConfigCount + 1)
            T_AlbumConfig.clone(digiAlbumConfigs(actAlbumConfigCount), NewAlbumConfig)
            setCurrentAlbumConfigIndex(actAlbumConfigCount)
        End Sub


    End Class
End Module
