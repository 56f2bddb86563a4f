''' <summary>
''' Extras -> Anpassung von Exif-Datum und -Zeitstempel: shifts the EXIF date of every JPEG in a
''' folder by a fixed offset.
''' </summary>
Module AdjustExif
    Public Structure T_ExifAdjustDateTimeParam
        Dim path As String
        Dim offset As datetimeoffset
    End Structure

    ''' <summary>
    ''' The offset in seconds: sign times the sum of the parts, a year counted as 365 days.
    ''' </summary>
    Public Function EvalOffsetInSeconds(ByRef offset As datetimeoffset) As Integer
        Dim days As Integer
        days = CInt(offset.year_) * 365 + CInt(offset.week) * 7 + offset.day_
        Return offset.sign * (((days * 24 + CInt(offset.hour_)) * 60 + offset.min) * 60 + offset.sec)
    End Function

    Public Sub AdjustExifFiles(ByRef param As T_ExifAdjustDateTimeParam)
        Dim files As FileLib.T_FileNodeList
        Dim i, ret, seconds As Integer
        Dim filename, newdate, ext As String

        seconds = EvalOffsetInSeconds(param.offset)
        files.Initialize(MaxFilesInDir)
        If ReadDir(param.path, "*.*", 0, files) < 0 Then
            Exit Sub
        End If
        Log.Write("Anpassung des EXIF-Datums um " & StrInt(seconds) & " Sekunden in '" & param.path & "' ...")
        For i = 0 To files.curFileNodeCount - 1
            filename = param.path & files.FileNodes(i)
            If theDAProgressDialog.UpdateAndCheckForAbort(i + 1, filename) Then
                Log.Write("Abbruch!")
                Exit Sub
            End If
            ext = ""
            SplitExtension(files.FileNodes(i), ext)
            If LCase(ext) = ".jpg" Or LCase(ext) = ".jpeg" Then
                newdate = ""
                ret = ExifLib_AdjustDateTime(filename, seconds, newdate)
                If ret = 0 Then
                    Log.Write(files.FileNodes(i) & ": " & newdate)
                Else
                    Log.Write(files.FileNodes(i) & ": kein EXIF-Datum (Fehler " & StrInt(ret) & ")")
                End If
            End If
        Next i
        Log.Write("Anpassung des EXIF-Datums beendet!")
    End Sub
End Module
