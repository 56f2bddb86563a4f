' Builds the resized images for an album and copies the shared files that the generated pages
' need. GenResizedImages first checks whether every thumbnail and large image of each configured
' scaled scheme already exists and is not older than the source photo. Only if one is missing or
' outdated does it load the photo once, rotate it if needed, and write every output.
' EvalScaledImageName and IsScalingOfOrigImageNeeded together decide each output's file name and
' whether the original file is copied unchanged or re-encoded as JPEG. The remaining helpers
' create directory chains, percent-encode links, write a redirect page from a template and copy
' each scheme's _common_ folder.
Imports DigiAlbum.init

Partial Module GenAlbum
    ''' <summary>
    ''' Per-image record. rotation is in degrees and may be negative; origImgSize must be at least 1
    ''' in both dimensions, otherwise IsScalingOfOrigImageNeeded logs an error and treats the image
    ''' as needing no scaling.
    ''' </summary>
    Public Structure T_ImageInfo
        Dim valid As Boolean
        Dim takedatefromfilename As Boolean
        Dim filename As String
        Dim ext As String
        Dim title As String
        Dim desc As String
        Dim rawfilename As String
        Dim addlink As String
        Dim rotation As Integer
        Dim qual As Integer
        Dim orig As Integer
        Dim origImgSize As ImgLib.T_ImgSize
    End Structure
    Public Structure T_SubChapterInfo
        Dim key As String
        Dim title As String
        Dim desc As String
        Dim fileindex As Integer
    End Structure
    ''' <summary>
    ''' The arrays stay Nothing until Initialize runs. ReDim takes an upper bound, so each array
    ''' gets MaxFilesInDir+1 or MaxSubChaptersInDir+1 slots, and the _count fields track how many
    ''' are in use.
    ''' </summary>
    Public Structure T_ChapterImageInfo
        <VBFixedArray(MaxFilesInDir)> Dim imageinfos() As T_ImageInfo
        Dim image_count As Integer
        <VBFixedArray(MaxSubChaptersInDir)> Dim subchapter() As T_SubChapterInfo
        Dim subchapter_count As Integer
        Public Sub Initialize()
            ReDim imageinfos(MaxFilesInDir)
            ReDim subchapter(MaxSubChaptersInDir)
        End Sub
    End Structure
    Public Structure T_PathSrcDst
        Dim src As String
        Dim dst As String
    End Structure
    Public Structure T_GenPathInfo
        Dim rootpath As T_PathSrcDst
        Dim pathname As T_PathSrcDst
        Dim backpathname As T_PathSrcDst
        Dim commonfilesdir As String
    End Structure
    Public Structure T_SrcDstDirList
        Dim src As FileLib.T_FileNodeList
        Dim dst As FileLib.T_FileNodeList
    End Structure
    Public Structure T_ChapterLinkInfo
        Dim linkdirs As T_SrcDstDirList
        Dim prevdir As T_PathSrcDst
        Dim nextdir As T_PathSrcDst
        Dim chapter_count As Integer
        ''' <summary>
        ''' Gives the source and destination node lists the same capacity; it must be called before
        ''' either list is filled.
        ''' </summary>
        Public Sub Initialize(ByVal maxfiles As Integer)
            linkdirs.src.Initialize(maxfiles)
            linkdirs.dst.Initialize(maxfiles)
        End Sub
    End Structure

    '------------------------------------------------------------------------------------------------------------------------
    Public Function GenResizedImages(ByRef genpathinfo As T_GenPathInfo, ByRef imageinfo As T_ImageInfo, ByRef countResizedImages As Integer) As Integer
        ' Returns 1 on success or when nothing needed regenerating, -5 when the user aborts in the
        ' progress dialog, and the ImgLib return code when loading, rotating or saving fails.
        ' countResizedImages counts only the files actually copied or encoded during this call.
        Dim imgcount As Integer
        Dim scaledimgsetting As T_ImageSetting
        Dim thumbsize As ImgLib.T_ImgSize
        Dim scaledimgsize As ImgLib.T_ImgSize
        Dim bgresdir As String
        Dim bgorigfile As String
        Dim filename As String
        Dim pathname As String
        Dim imghandle As Integer
        Dim rc As Integer
        Dim minimized As ImgLib.T_ImgSize
        Dim qual As Integer
        Dim doit As Boolean
        Dim rawfilename As String
        Dim origimgheight, origimgwidth As Integer
        Dim handle As Integer

        GenResizedImages = 1
        If theGenAlbumParam.pdfmode Then
            qual = 100
        Else
            qual = 90
        End If
        ' Full path of the source photo; every output's write date is compared against it.
        bgorigfile = genpathinfo.pathname.src + imageinfo.filename
        countResizedImages = 0
        ' doit stays True only while every expected output exists and is not older than the
        ' source. Any miss sets it to False, and that is what triggers the regeneration branch.
        doit = True
        rawfilename = ""
        ' This first pass only inspects files, so an album that is already up to date never loads
        ' a bitmap.
        For imgcount = 1 To theGenAlbumParam.config.actScaledSchemeCount
            thumbsize = theGenAlbumParam.config.scaledSchemes(imgcount).thumbnailsize
            scaledimgsize = theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize
            filename = EvalScaledImageName(imageinfo, thumbsize)
            bgresdir = EvalImageDirName(thumbsize.width, thumbsize.height)
            pathname = genpathinfo.pathname.dst + bgresdir + "\" + filename
            If FileExists(pathname) = False Then
                doit = False
                Exit For
            End If
            If FileLastWriteDateCompareFirstParmIsNewer(bgorigfile, pathname) Then
                doit = False
                Exit For
            End If
            If theGenAlbumParam.indexmode = False Then
                filename = EvalScaledImageName(imageinfo, scaledimgsize)
                bgresdir = EvalImageDirName(scaledimgsize.width, scaledimgsize.height)
                pathname = genpathinfo.pathname.dst + bgresdir + "\" + filename
                ' A width or height of -1 marks a scheme without a large image, so no file is
                ' expected for it.
                If scaledimgsize.width <> -1 And scaledimgsize.height <> -1 Then
                    If FileExists(pathname) = False Then
                        doit = False
                        Exit For
                    End If
                    If FileLastWriteDateCompareFirstParmIsNewer(bgorigfile, pathname) Then
                        doit = False
                        Exit For
                    End If
                End If
            End If
        Next imgcount
        ' From here on, every exit path must free whichever bitmap handle is live.
        If Not doit Then

            GlobProgressCounter = GlobProgressCounter + 1
            If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, bgorigfile) Then
                GenResizedImages = -5
                Exit Function
            End If
            ' Success needs both a nonzero handle and rc = 1. A handle returned alongside an error
            ' is freed before rc is passed back.
            imghandle = ImgLib_LoadImage(-2, bgorigfile, rc)
            If imghandle = 0 Or rc <> 1 Then
                Log.Write("ImgLib_LoadImage: Error " + Str(rc) + " beim Öffnen von '" + bgorigfile + "'")
                If imghandle <> 0 Then
                    Call ImgLib_DeleteBitmap(imghandle)
                End If
                GenResizedImages = rc
                Exit Function
            End If

            Call ImgLib_GetImageSize(imghandle, origimgwidth, origimgheight)

            handle = 0
            ' Rotation produces a new bitmap. The unrotated one is freed immediately and the
            ' rotated handle replaces it for all later saves.
            If imageinfo.rotation <> 0 Then
                GlobProgressCounter = GlobProgressCounter + 1
                If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, bgorigfile) Then
                    Call ImgLib_DeleteBitmap(imghandle)
                    GenResizedImages = -5
                    Exit Function
                End If
                rc = ImgLib_RotateCopy(imghandle, handle, imageinfo.rotation)
                Call ImgLib_DeleteBitmap(imghandle)
                If rc <> 1 Then
                    If handle <> 0 Then Call ImgLib_DeleteBitmap(handle)
                    GenResizedImages = rc
                    Exit Function
                End If
                imghandle = handle
            End If

            ' This second pass regenerates each output on its own, so outputs that are still
            ' current are skipped even when another output forced the reload.
            For imgcount = 1 To theGenAlbumParam.config.actScaledSchemeCount
                GlobProgressCounter = GlobProgressCounter + 1
                If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, bgorigfile) Then
                    GenResizedImages = -5
                    Exit For
                End If
                thumbsize = theGenAlbumParam.config.scaledSchemes(imgcount).thumbnailsize
                scaledimgsize = theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize
                scaledimgsetting = theGenAlbumParam.config.scaledSchemes(imgcount).imgsetting
                ' PDF mode forces quality 100 for the large images; otherwise each scheme's own
                ' quality setting is used.
                If theGenAlbumParam.pdfmode Then
                    qual = 100
                Else
                    qual = scaledimgsetting.imagequality
                End If
                ' create thumbnails
                filename = EvalScaledImageName(imageinfo, thumbsize)
                bgresdir = EvalImageDirName(thumbsize.width, thumbsize.height)
                pathname = genpathinfo.pathname.dst + bgresdir + "\" + filename
                ' only copy the origimgage if no scaling is needed
                If IsScalingOfOrigImageNeeded(imageinfo, thumbsize) = False Then
                    If FileExists(pathname) = False Or FileLastWriteDateCompareFirstParmIsNewer(bgorigfile, pathname) Then
                        CopyFile(bgorigfile, pathname)
                        countResizedImages += 1
                    End If
                Else
                    ' The encoded tile is always JPEG, so the path gets a .jpg extension
                    ' regardless of the name computed above.
                    pathname = SplitExtension(pathname, rawfilename) + ".jpg"
                    If FileExists(pathname) = False Or FileLastWriteDateCompareFirstParmIsNewer(bgorigfile, pathname) Then
                        GlobProgressCounter = GlobProgressCounter + 1
                        If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, bgorigfile) Then
                            GenResizedImages = -5
                            Exit For
                        End If
                        ' Thumbnails pass the scheme's imagequality directly, while the large
                        ' image below passes qual, which is 100 in PDF mode.
                        rc = ImgLib_SaveJPGTile(imghandle, pathname, thumbsize.width, _
                            thumbsize.height, scaledimgsetting.minimizeTile, _
                        theGenAlbumParam.config.scaledSchemes(imgcount).Margin_X, _
                            theGenAlbumParam.config.scaledSchemes(imgcount).Margin_y, _
                            scaledimgsetting.imageBackColor, scaledimgsetting.imagequality, minimized)

                        ' On failure the bitmap is freed and rc is returned. Files already written
                        ' during this call stay on disk and stay counted.
                        If rc <> 1 Then
                            Log.Write("Fehler beim Erzeugen von '" + pathname + "'")
                            Call ImgLib_DeleteBitmap(imghandle)
                            GenResizedImages = rc
                            Exit Function
                        End If
                        countResizedImages += 1
                    End If
                End If

                ' scale to the larger image size, if simplemode or width/height is specified
                If theGenAlbumParam.indexmode = False Then
                    filename = EvalScaledImageName(imageinfo, theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize)
                    bgresdir = EvalImageDirName(theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize.width, theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize.height)
                    pathname = genpathinfo.pathname.dst + bgresdir + "\" + filename
                    ' only copy the origimgage if no scaling is needed
                    If IsScalingOfOrigImageNeeded(imageinfo, theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize) = False Then
                        ' only copy the file to the larger image size, if not same file than the thumbfile
                        If theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize.width <> _
                                -1 And theGenAlbumParam.config.scaledSchemes(imgcount).ScaledImageSize.height <> -1 Then
                            ' The original is copied only when both large-image dimensions are
                            ' given. With a -1 dimension, IsScalingOfOrigImageNeeded returns False
                            ' and nothing is written for that scheme.
                            If FileExists(pathname) = False Or FileLastWriteDateCompareFirstParmIsNewer(bgorigfile, pathname) Then
                                CopyFile(bgorigfile, pathname)
                                countResizedImages += 1
                            End If
                        End If
                    Else
                        pathname = SplitExtension(pathname, rawfilename) + ".jpg"
                        If FileExists(pathname) = False Or FileLastWriteDateCompareFirstParmIsNewer(bgorigfile, pathname) Then
                            rc = ImgLib_SaveJPGTile(imghandle, pathname, scaledimgsize.width, _
                                scaledimgsize.height, scaledimgsetting.minimizeTile, _
                        theGenAlbumParam.config.scaledSchemes(imgcount).Margin_X, _
                             theGenAlbumParam.config.scaledSchemes(imgcount).Margin_y, _
                                scaledimgsetting.imageBackColor, qual, minimized)
                            If rc <> 1 Then
                                Log.Write("Fehler beim Erzeugen von '" + pathname + "'")
                                Call ImgLib_DeleteBitmap(imghandle)
                                GenResizedImages = rc
                                Exit Function
                            End If
                            countResizedImages += 1
                        End If
                    End If
                End If
            Next imgcount
            ' Also reached after an abort breaks out of the loop, so the bitmap is freed and -5 is
            ' returned.
            Call ImgLib_DeleteBitmap(imghandle)
        End If
    End Function
    '------------------------------------------------------------------------------------------------------------------------
    Public Function EvalScaledImageName(ByRef image As T_ImageInfo, ByRef scaledImgSize As ImgLib.T_ImgSize) As String
        ' Derives an output name from the source name, for example photo.png with rotation 0 that
        ' needs scaling becomes photo.png.jpg, and photo.jpg rotated 90 becomes photor90.jpg.
        Dim ret As String
        Dim ext As String

        ext = ""
        ret = SplitExtension(image.filename, ext)
        ' The rotation suffix is added only for real target sizes. Negative degrees are
        ' normalised, so -90 becomes r270.
        If scaledImgSize.width >= 0 And scaledImgSize.height >= 0 Then
            Dim t As Integer
            t = image.rotation
            If t < 0 Then t += 360
            If t <> 0 Then
                ret += "r" & StrInt(t, 0)
            End If
        End If
        If IsScalingOfOrigImageNeeded(image, scaledImgSize) Then
            ' A non-JPEG source keeps its old extension inside the name, so photo.gif and
            ' photo.png scaled to the same size get different file names.
            If Not ext = ".jpg" Then
                ret += ext
            End If
            ret += ".jpg"
        Else
            ret += ext
        End If
        EvalScaledImageName = ret
    End Function
    '------------------------------------------------------------------------------------------------------------------------
    Public Function IsScalingOfOrigImageNeeded(ByRef image As T_ImageInfo, ByRef scaledImgSize As ImgLib.T_ImgSize) As Boolean
        ' Exiting here leaves the Boolean default, False, so an image without a known original
        ' size is copied rather than scaled.
        If image.origImgSize.width < 1 Or image.origImgSize.height < 1 Then
            Log.Write("IsScalingOfOrigImageNeeded: Interner Fehler")
            Exit Function
        End If
        IsScalingOfOrigImageNeeded = True
        ' A negative dimension means no size is configured, so there is nothing to scale to.
        If scaledImgSize.width < 0 Or scaledImgSize.height < 0 Then
            IsScalingOfOrigImageNeeded = False
            Exit Function
        End If
        If image.origImgSize.width = 0 Or image.origImgSize.height = 0 Or image.ext = "" Then Exit Function
        ' Rotated images and any format other than jpg, gif or png must always be re-encoded,
        ' because a copy could not carry the rotation or the format change.
        If image.rotation <> 0 Or (image.ext <> ".jpg" And image.ext <> ".gif" And image.ext <> ".png") Then
            Exit Function
        End If
        ' A 0 x 0 target keeps the original size.
        If scaledImgSize.width = 0 And scaledImgSize.height = 0 Then
            IsScalingOfOrigImageNeeded = False
            Exit Function
        End If
        ' Scaling is required if the original is at least 10 pixels larger in either dimension;
        ' for example an 800x600 original with a 160x120 target scales, while a 105x100 original
        ' with a 100x100 target continues to the next checks.
        If image.origImgSize.width - scaledImgSize.width >= 10 Or _
                image.origImgSize.height - scaledImgSize.height >= 10 Then Exit Function
        ' Any shrink of a dimension that is 200 pixels or more also forces scaling, so large
        ' images are never copied even when only slightly too big.
        If image.origImgSize.width - scaledImgSize.width > 0 And image.origImgSize.width >= 200 Or _
            image.origImgSize.height - scaledImgSize.height > 0 And image.origImgSize.height >= 200 Then Exit Function
        ' Enlarging by at least 1.2 in both dimensions forces scaling; for example a 100x80
        ' original with a 130x100 target gives 1.3 and 1.25.
        If CDbl(scaledImgSize.width) / CDbl(image.origImgSize.width) >= 1.2 And _
            CDbl(scaledImgSize.height) / CDbl(image.origImgSize.height) >= 1.2 Then Exit Function
        ' Reached for small differences, such as 105x100 to 100x100, where width 105 is under 200
        ' and the ratio 0.95 is under 1.2, so the original is copied.
        IsScalingOfOrigImageNeeded = False
    End Function
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub CopyCommonFiles(ByRef GenHTML As DigiAlbum.init.T_GenAlbum)
        ' Writes the root redirect page only in normal HTML mode, then fills the common files
        ' directory from the main scheme and from every scaled scheme.
        Dim scaledimgcount As Integer
        Dim schemeindex As Integer
        If Not GenHTML.pdfmode Then
            If Not GenHTML.indexmode Then
                Call WriteRedirectFile(GenHTML.dstrootpath + "index" + curDAIni.GenHTMLExt, GenHTML.rootdir + "/index" + curDAIni.GenHTMLExt)
            End If
        End If
        Call CreateDirPath(GenHTML.commonfilesdir)
        ' A scheme that is both the main scheme and a scaled scheme, or that appears in several
        ' scaled schemes, has its files copied again each time.
        Call CopySchemeCommonFiles(DigiAlbumSchemes(GenHTML.config.mainschemeindex), GenHTML.commonfilesdir)
        For scaledimgcount = 1 To GenHTML.config.actScaledSchemeCount
            schemeindex = GenHTML.config.scaledSchemes(scaledimgcount).schemeindex
            Call CopySchemeCommonFiles(DigiAlbumSchemes(schemeindex), GenHTML.commonfilesdir)
        Next
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
    Sub WriteRedirectFile(ByRef filename As String, ByRef redirectlink As String)
        ' Copies the redirect template line by line, replacing every $(REDIRECT_LINK) placeholder
        ' with redirectlink.
        Dim fin As Integer
        Dim fout As Integer
        Dim line As String

        fin = FileLib.OpenTextInputFile(DigiAlbumEtcDir + "redirect.htm.ini")
        ' A negative handle from either open makes the sub return silently. The input file is
        ' closed if only the output failed to open.
        If fin < 0 Then Exit Sub
        fout = FileLib.OpenTextOutputFile(filename)
        If fout < 0 Then
            FileClose(fin)
            Exit Sub
        End If
        Do While Not EOF(fin)
            line = LineInput(fin)
            line = Misc.ReplaceString(line, "$(REDIRECT_LINK)", redirectlink)
            PrintLine(fout, line)
        Loop
        FileClose(fin)
        FileClose(fout)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    Public Sub CopySchemeCommonFiles(ByRef scheme As T_AlbumScheme, ByRef destdirname As String)
        ' Lists the entries of the scheme's _common_ folder, up to MaxFilesInDir of them, and
        ' copies each one under the same name into destdirname.
        Dim fileinfo As FileLib.T_FileNodeList
        Dim i As Integer
        Dim srcfilename As String
        Dim dstfilename As String

        fileinfo.Initialize(MaxFilesInDir)
        Call ReadDir(scheme.dir_ + "\_common_\", "", 0, fileinfo)
        For i = 0 To fileinfo.curFileNodeCount - 1
            srcfilename = scheme.dir_ + "\_common_\" + fileinfo.FileNodes(i)
            dstfilename = destdirname + "\" + fileinfo.FileNodes(i)
            Call CopyFile(srcfilename, dstfilename)
        Next i
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
    Public Sub SplitPathWithSubChapterDir(ByVal pathfilename As String, ByRef pathname As String, ByRef filename As String)
        ' Splits a file path, but treats a parent folder whose name starts with an underscore as a
        ' subchapter. That folder moves into the file part, so D:\album\_sub\img.jpg yields the
        ' path D:\album and a file part joining _sub with img.jpg.
        Dim parentpath As String
        Dim lastdir As String
        SplitPath(pathfilename, pathname, filename)
        SplitPath(pathname, parentpath, lastdir)
        If (lastdir <> "") Then
            If (Left(lastdir, 1) = "_") Then
                pathname = parentpath
                filename = ConcatPathname(lastdir, filename)
            End If
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
    Public Function ConvHref(ByRef href As String) As String
        ' Percent-encodes control characters, spaces and characters above 127 as two uppercase hex
        ' digits; for example a space becomes %20 and code 233 becomes %E9 (233 \ 16 = 14 gives E,
        ' and 233 Mod 16 = 9).
        Dim ch As Integer
        Dim i As Integer
        Dim newpath As String
        Dim hexdigit As Integer
        Dim chtemp As String

        newpath = ""
        For i = 1 To Len(href)
            ch = Asc(Mid(href, i, 1))
            If ch <= 32 Or ch > 127 Then
                newpath = newpath + "%"
                hexdigit = Int(ch \ 16)
                If hexdigit < 10 Then
                    chtemp = Chr(hexdigit + Asc("0"))
                Else
                    chtemp = Chr(hexdigit + Asc("A") - 10)
                End If
                newpath = newpath + chtemp
                hexdigit = Int(ch Mod 16)
                If hexdigit < 10 Then
                    chtemp = Chr(hexdigit + Asc("0"))
                Else
                    chtemp = Chr(hexdigit + Asc("A") - 10)
                End If
                newpath = newpath + chtemp
            ElseIf ch = Asc("%") Then
                ' A literal percent sign is escaped too, so the result cannot be mistaken for an
                ' existing escape.
                newpath = newpath & "%25"
            Else
                newpath = newpath + Chr(ch)
            End If
        Next i
        ConvHref = newpath
    End Function
    '------------------------------------------------------------------------------------------------------------------------
    Public Function CreateDirPath(ByRef dirpath As String) As Integer
        ' Creates each ancestor directory in turn and returns the result of the last CreateDir
        ' call, or 0 for an empty path. For C:\a\b it skips C: because of the colon, then creates
        ' C:\a and finally C:\a\b.
        Dim searchstart As Integer
        Dim pos As Integer
        Dim origdirpath As String
        Dim partdirpath As String
        CreateDirPath = 0
        If Len(dirpath) < 1 Then Exit Function
        origdirpath = dirpath
        pos = 1
        searchstart = pos
        Do While True
            pos = InStr(searchstart, dirpath, "\")
            ' pos = 1, a leading backslash, matches neither branch and is simply skipped.
            If pos > 1 Then
                If Mid(dirpath, pos - 1, 1) <> ":" Then
                    partdirpath = Left(dirpath, pos - 1)
                    CreateDirPath = FileLib.CreateDir(partdirpath)
                End If
            ElseIf pos = 0 Then
                ' When no further backslash is found, the whole path is created and the loop ends.
                CreateDirPath = FileLib.CreateDir(dirpath)
                Exit Do
            End If
            ' The next search starts just past the backslash that was handled.
            searchstart = pos + 1
        Loop
    End Function
    '------------------------------------------------------------------------------------------------------------------------
    Sub GenMasterIndex(ByRef destpath As String)
        ' Only shows the destination path in a message box.
        MsgBox(destpath)
    End Sub


End Module
