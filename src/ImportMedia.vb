''' <summary>
''' "Neue Dateien importieren": copies the pictures and movies of the memory card into the album's
''' source folder, each named by its date.
''' </summary>
Module ImportMedia
    ''' <summary>
    ''' The name is joined straight onto the destination folder, so pathsrcdst.dst must end with a
    ''' path separator.
    ''' </summary>
    Public Const ImportLogFilename As String = "digialbum_import.log"

    ''' <summary>
    ''' Pictures are what ImgLib knows; movies are the types the generator links as "movie".
    ''' </summary>
    Public Function IsMediaFile(ByVal filename As String) As Boolean
        Dim ext As String = ""
        ' Anything ImgLib recognises as an image counts as a picture. Only other files fall
        ' through to the movie extensions below.
        If ImgLib_GetFileImageType(filename) <> -1 Then Return True
        SplitExtension(filename, ext)
        ' Upper-casing makes the comparison ignore case, so "clip.Mp4" matches ".MP4".
        ext = UCase(ext)
        Return ext = ".AVI" Or ext = ".MPG" Or ext = ".MOV" Or ext = ".3GP" Or ext = ".WMV" Or ext = ".MP4" Or ext = ".FLV"
    End Function

    ''' <summary>
    ''' EXIF orientation 6, 8 and 3 mean the picture has to be turned by 90, -90 and 180 degrees.
    ''' </summary>
    Public Function EvalRotationFromOrientation(ByVal orientation As String) As Integer
        ' Val reads the leading number of the tag text. Any other orientation value, and text that
        ' is not a number (which gives 0), leads to no rotation.
        Select Case Val(orientation)
            Case 6
                Return 90
            Case 8
                Return -90
            Case 3
                Return 180
        End Select
        Return 0
    End Function

    Public Sub ImportMediaFiles(ByRef pathsrcdst As GenAlbum.T_PathSrcDst)
        Dim files As FileLib.T_FileNodeList
        Dim i, fhlog, rotation As Integer
        Dim srcfile, dstfile, newname, ext, backupdir As String
        Dim isjpeg, hasexif As Boolean
        Dim exifrec As ExifRecord
        Dim filedate As StringDateRecord

        Log.Write("Importiere Dateien aus '" & pathsrcdst.src & "' nach '" & pathsrcdst.dst & "' ...")
        files.Initialize(MaxFilesInDir)
        ' If the folder cannot be read, the sub returns before any folder or log file is created.
        If ReadDir(pathsrcdst.src, "*.*", 0, files) < 0 Then
            Exit Sub
        End If
        CreateDirPath(RemoveTailPathSeparator(pathsrcdst.dst))
        backupdir = curDigiAlbum.ImportOriginalFilesBackupDir
        ' Backup names are appended directly below, so a trailing "\" is needed.
        If Microsoft.VisualBasic.Right(backupdir, 1) <> "\" Then backupdir = backupdir & "\"
        If curDigiAlbum.ImportMoveOriginalFiles <> 0 Then CreateDirPath(RemoveTailPathSeparator(backupdir))
        fhlog = -1
        ' The log is opened for appending, so entries from earlier imports remain. A value of -1
        ' means no log is written.
        If curDigiAlbum.ImportMediaFilesLogFile <> 0 Then fhlog = OpenTextAppendFile(pathsrcdst.dst & ImportLogFilename)

        For i = 0 To files.curFileNodeCount - 1
            srcfile = pathsrcdst.src & files.FileNodes(i)
            ' Aborting only leaves the loop, so the log file is still closed and the end message
            ' is still written.
            If theDAProgressDialog.UpdateAndCheckForAbort(i + 1, srcfile) Then
                Log.Write("Abbruch!")
                Exit For
            End If
            If Not IsMediaFile(files.FileNodes(i)) Then Continue For

            ext = ""
            SplitExtension(files.FileNodes(i), ext)
            isjpeg = (LCase(ext) = ".jpg" Or LCase(ext) = ".jpeg")
            hasexif = False
            ' EXIF is read only for .jpg/.jpeg files, and it counts only if it carries a valid
            ' date. AndAlso skips validdate when GetExifData fails.
            If isjpeg Then hasexif = GetExifData(srcfile, exifrec) AndAlso exifrec.validdate
            ' With the EXIF-only option on, every movie and every non-JPEG picture is skipped.
            If curDigiAlbum.ImportMediaFilesEXIFJPEGOnly <> 0 And Not hasexif Then
                Log.Write(files.FileNodes(i) & ": kein JPEG mit EXIF-Datum - nicht importiert")
                Continue For
            End If
            ' The date comes from the EXIF date if there is one, otherwise from the file name, and
            ' if that cannot be parsed, from the last write time.
            If hasexif Then
                filedate = exifrec.date_
            ElseIf Not ConvertFilenameToStringDateRecord(files.FileNodes(i), filedate) Then
                ConvertLastWriteTimeToStringDateRecord(srcfile, filedate)
            End If
            newname = ConvertStringDateRecordToFilename(filedate)
            ' The appended original name already carries its extension; without it, the
            ' lower-cased extension is added instead, so "IMG1.JPG" ends in "_IMG1.JPG" or ".jpg".
            If curDigiAlbum.ImportMediaFilesAddOrigFilename <> 0 Then
                newname = newname & "_" & files.FileNodes(i)
            Else
                newname = newname & LCase(ext)
            End If
            dstfile = pathsrcdst.dst & newname
            ' An existing file is never overwritten, so a second file with the same date is
            ' skipped unless original names are appended.
            If FileExists(dstfile) Then
                Log.Write(newname & " existiert bereits - '" & files.FileNodes(i) & "' nicht importiert")
                Continue For
            End If
            ' A True result from CopyFile skips rotation, the move of the original and both log
            ' entries for this file.
            If CopyFile(srcfile, dstfile) Then Continue For

            ' Only the copy is turned, and only for JPEGs with an EXIF date. When RotateJPEGFile
            ' returns False, the copy's orientation is set to 1 instead.
            If curDigiAlbum.ImportAutoRotate <> 0 And hasexif Then
                rotation = EvalRotationFromOrientation(exifrec.orientation)
                If rotation <> 0 Then
                    If Not RotateJPEGFile(dstfile, rotation) Then ExifLib_AdjustOrientation(dstfile, 1)
                End If
            End If
            If curDigiAlbum.ImportMoveOriginalFiles <> 0 Then
                ' The original is moved only after the copy went through, and it keeps its own
                ' name in the backup folder.
                MoveFile(srcfile, backupdir & files.FileNodes(i))
            End If
            Log.Write(files.FileNodes(i) & " -> " & newname)
            ' Each log line holds the full source path and the new name, separated by a tab.
            If fhlog >= 0 Then PrintLine(fhlog, srcfile & vbTab & newname)
        Next i
        If fhlog >= 0 Then FileClose(fhlog)
        Log.Write("Import beendet!")
    End Sub
End Module
