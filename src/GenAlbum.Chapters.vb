' Decides which source directories become album chapters, then fills the template variable sets
' and drives page generation for each chapter. ScanRecursiveDirForAlbumFileNodes walks the source
' tree and collects chapter directories as paired source/destination paths in DirsWithOwnChapter,
' recursing without generation. When asked to generate, it then hands each collected chapter,
' together with its previous and next neighbours, to ScanRecursiveDirAndGenAlbumChapter.
' GenHTMLChapter and GenIndexPrintChapter both bump the shared GlobProgressCounter, poll the
' progress dialog for an abort, and build the chapter's image list through EvalChapterImageInfo.
' The Set…Vars routines write into a T_VarVals that callers reuse across schemes, so values are
' set or reset in place. Throughout, a return value of 1 signals an abort or failure and is passed
' up unchanged.
Partial Module GenAlbum

    ''' <summary>
    ''' Fills the 51 common-file slots of varset from the page scheme. A non-empty preset becomes a
    ''' link relative to the destination page directory, pointing into commonfilesdir. An empty
    ''' preset resets its slot, so a value left by an earlier call on the same varset does not
    ''' survive.
    ''' </summary>
    Sub SetCommonFileVars(ByRef varset As T_VarVals, ByRef pagescheme As T_PageScheme, ByRef genpathinfo As T_GenPathInfo)
        Dim vnr As Integer
        Dim commonfilepathname As String
        vnr = 1
        Do
            If pagescheme.commonfilevalpresets(vnr) <> "" Then
                commonfilepathname = genpathinfo.commonfilesdir & "\" & pagescheme.commonfilevalpresets(vnr)
                commonfilepathname = EvalRelLink(genpathinfo.pathname.dst, commonfilepathname)
                SetLinkCommonFileVarVal(varset, vnr, commonfilepathname)
            Else
                ResetCommonFileVar(varset, vnr)
            End If
            vnr = vnr + 1
        Loop While vnr <= 51
        ' CUR_ROOT_LINK is the relative link from the destination directory to the common files
        ' directory itself, computed the same way as the per-file links above.
        SetStdVarVal(varset, CUR_ROOT_LINK, EvalRelLink(genpathinfo.pathname.dst, genpathinfo.commonfilesdir))
    End Sub

    ''' <summary>
    ''' Called for each scaled scheme in GenHTMLChapter just before GenIndexPages, so the scheme
    ''' name and description in varset match the scheme being generated.
    ''' </summary>
    Sub SetAlbumSchemeVars(ByRef varset As T_VarVals, ByRef scheme As T_AlbumScheme)
        SetStdVarVal(varset, SCHEME_NAME, scheme.name)
        SetStdVarVal(varset, SCHEME_DESC, scheme.desc)
    End Sub

    ''' <summary>
    ''' The common-file links are made relative to genpathinfo.pathname.dst, so that field must
    ''' already hold the directory of the page being generated.
    ''' </summary>
    Sub SetPageSchemeVars(ByRef varset As T_VarVals, ByRef pagescheme As T_PageScheme, ByRef genpathinfo As T_GenPathInfo)
        SetStdVarVal(varset, PAGESCHEME_NAME, pagescheme.name)
        SetCommonFileVars(varset, pagescheme, genpathinfo)
    End Sub


    ''' <summary>
    ''' Builds four parallel comma-separated lists with one entry per image, in imageinfos order, so
    ''' position k in every list refers to the same picture. Names are quoted and sizes are not; for
    ''' example, two scaled images give a picture list of "dir/a.jpg", "dir/b.jpg" and a width list
    ''' of 640, 480. With no images, all four variables end up as empty strings.
    ''' </summary>
    Sub SetScaledChapterArrayVars(ByRef varset As T_VarVals, ByRef srcpathname As String, ByRef dstpathname As String, ByRef chapterinfo As T_ChapterImageInfo, ByRef scaledpagescheme As T_ScaledAlbumScheme)
        Dim i As Integer
        ResetStdVar(varset, CHAPTER_FULLPICTUREFILENAME_ARRAY)
        ResetStdVar(varset, CHAPTER_PICTUREWIDTH_ARRAY)
        ResetStdVar(varset, CHAPTER_PICTUREHEIGHT_ARRAY)
        ResetStdVar(varset, CHAPTER_THUMBNAILFILENAME_ARRAY)

        Dim tdir As String, scaledimage_dir As String
        ' The thumbnail and scaled-image subdirectory names are derived from the pixel sizes of
        ' the scheme.
        tdir = EvalImageDirName(scaledpagescheme.thumbnailsize.width, scaledpagescheme.thumbnailsize.height)
        scaledimage_dir = EvalImageDirName(scaledpagescheme.ScaledImageSize.width, scaledpagescheme.ScaledImageSize.height)
        Dim srcpict_list As String = ""
        Dim thumbnaillist As String = ""
        Dim imgwidthlist As String = ""
        Dim imgheightlist As String = ""
        For i = 0 To chapterinfo.image_count - 1
            Dim tname As String
            Dim fname As String
            Dim scaledimage_relname As String
            Dim scaledimage_pathname As String
            tname = srcpathname & chapterinfo.imageinfos(i).filename
            ' Width and height both -1 means the scheme does not scale. In that case the link
            ' points back to the source image through a path relative from dst to src, and the
            ' size is read from the original file. Otherwise the name of the scaled copy is used,
            ' and its size is read from the file under dstpathname.
            If scaledpagescheme.ScaledImageSize.width = -1 And scaledpagescheme.ScaledImageSize.height = -1 Then
                fname = chapterinfo.imageinfos(i).filename
                ' Backslashes become forward slashes so the stored names work as link paths in the
                ' generated pages.
                scaledimage_relname = Replace(EvalRelLink(dstpathname, srcpathname) & fname, "\", "/")
                scaledimage_pathname = tname
            Else
                fname = EvalScaledImageName(chapterinfo.imageinfos(i), scaledpagescheme.ScaledImageSize)
                scaledimage_relname = Replace(ConcatPathname(scaledimage_dir, fname), "\", "/")
                scaledimage_pathname = dstpathname & scaledimage_relname
            End If
            ' A separator is added only before the second and later entries, so no list starts or
            ' ends with a comma.
            If srcpict_list <> "" Then srcpict_list = srcpict_list & ", "
            srcpict_list = srcpict_list & """" & scaledimage_relname & """"

            Dim img_width As Integer
            Dim img_height As Integer
            ' Any result other than 1 records the image as 0 × 0, so a missing or unreadable file
            ' still keeps the lists aligned.
            If ImgLib_GetFileImageSize(-2, scaledimage_pathname, img_width, img_height) <> 1 Then
                img_width = 0
                img_height = 0
            End If
            If imgwidthlist <> "" Then imgwidthlist = imgwidthlist & ", "
            imgwidthlist = imgwidthlist & StrInt(img_width)
            If imgheightlist <> "" Then imgheightlist = imgheightlist & ", "
            imgheightlist = imgheightlist & StrInt(img_height)

            ' Thumbnail names always go through EvalScaledImageName, even when the full-size
            ' pictures are unscaled.
            fname = EvalScaledImageName(chapterinfo.imageinfos(i), scaledpagescheme.thumbnailsize)
            tname = Replace(ConcatPathname(tdir, fname), "\", "/")
            If thumbnaillist <> "" Then thumbnaillist = thumbnaillist & ", "
            thumbnaillist = thumbnaillist & """" & tname & """"
        Next
        ' A chapter with exactly one image gets a trailing 0 in both size lists, while the name
        ' lists keep one entry; an 800 × 600 image yields "800, 0" and "600, 0".
        If chapterinfo.image_count = 1 Then
            imgwidthlist = imgwidthlist & ", 0"
            imgheightlist = imgheightlist & ", 0"

        End If


        SetStdVarVal(varset, CHAPTER_FULLPICTUREFILENAME_ARRAY, srcpict_list)
        SetStdVarVal(varset, CHAPTER_THUMBNAILFILENAME_ARRAY, thumbnaillist)

        SetStdVarVal(varset, CHAPTER_PICTUREWIDTH_ARRAY, imgwidthlist)
        SetStdVarVal(varset, CHAPTER_PICTUREHEIGHT_ARRAY, imgheightlist)
    End Sub

    ''' <summary>
    ''' rc is the recursion depth and is used only to indent the log output. Collected chapters are
    ''' appended to DirsWithOwnChapter. The function returns 1 on abort or on a failed nested call,
    ''' and 0 otherwise, including when the directory cannot be read.
    ''' </summary>
    Function ScanRecursiveDirForAlbumFileNodes(ByVal rc As Integer, ByRef genpathinfo As T_GenPathInfo, ByVal genHTMLPages As Boolean, ByRef DirsWithOwnChapter As T_SrcDstDirList) As Integer
        If logx IsNot Nothing Then logx.WriteLine("{0}{1} ScanRecursiveDirForAlbumFileNodes: START genpathinfo ""{2}"", genHTMLPages {3}", Space(rc), rc, genpathinfo.pathname.src, genHTMLPages)
        Dim rc_ = 0
        If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, genpathinfo.pathname.src) Then
            rc_ = 1
            GoTo fehlerende
        End If

        Dim dirnames As T_FileNodeList
        dirnames.Initialize(MaxFilesInDir)

        Dim subnodecountlist(MaxFilesInDir) As Integer
        ' A negative ReadDir result skips everything, including XLinks, and returns 0 with nothing
        ' added.
        If ReadDir(genpathinfo.pathname.src, "", 16, dirnames) < 0 Then GoTo ende
        Dim i As Integer
        Dim curdirnamecount As Integer = 0

        ' Compacts dirnames in place so only subdirectories remain. The write index
        ' curdirnamecount never passes i, so no unread entry is overwritten. Each kept entry
        ' stores its count of direct album file nodes at the same index.
        For i = 0 To dirnames.curFileNodeCount - 1
            If FileLib.IsFileDir(genpathinfo.pathname.src & dirnames.FileNodes(i)) Then
                dirnames.FileNodes(curdirnamecount) = dirnames.FileNodes(i)
                subnodecountlist(curdirnamecount) = GetAlbumFileNodeCount(genpathinfo.pathname.src & dirnames.FileNodes(curdirnamecount) & "\")
                curdirnamecount = curdirnamecount + 1
            End If
        Next
        dirnames.curFileNodeCount = curdirnamecount
        dirnames.DebugPrint(logx, rc, "ScanRecursiveDirForAlbumFileNodes: dirnames")

        Dim warnlowmaxdircount As Boolean = False

        For i = 0 To dirnames.curFileNodeCount - 1
            If logx IsNot Nothing Then logx.WriteLine("{0}{1}  For({2} TO {3}) ""{4}""+""{5}"" mit {6} direkten Unter-Knoten", Space(rc), rc, i, curdirnamecount - 1, genpathinfo.pathname.src, dirnames.FileNodes(i), subnodecountlist(i))
            ' There are three cases. A negative count is ignored. A positive count means the
            ' directory holds album files directly. A count of 0 means it may hold them only
            ' deeper down.
            If subnodecountlist(i) >= 0 Then

                If subnodecountlist(i) > 0 Then
                    ' Directories with an empty name or a leading "_" never become chapters here.
                    ' If the list is full, the directory is dropped and a warning is flagged
                    ' instead.
                    If Len(dirnames.FileNodes(i)) > 0 And Left(dirnames.FileNodes(i), 1) <> "_" Then
                        If DirsWithOwnChapter.src.GetFreeNodesCount > 0 Then
                            DirsWithOwnChapter.src.Add(genpathinfo.pathname.src & dirnames.FileNodes(i))
                            DirsWithOwnChapter.dst.Add(genpathinfo.pathname.dst & dirnames.FileNodes(i))
                            If logx IsNot Nothing Then logx.WriteLine("{0}{1}   For({2}): Fall II :DirsWithOwnChapter.src.Add(""{3}""+""{4}"")", Space(rc), rc, i, genpathinfo.pathname.src, dirnames.FileNodes(i))
                        Else
                            warnlowmaxdircount = True
                        End If
                    End If
                ElseIf LCase(dirnames.FileNodes(i)) <> theGenAlbumParam.rootdir And LCase(dirnames.FileNodes(i)) <> "_transalb_" Then

                    ' Remembers the list length before recursing, so the entries from cdirpos
                    ' onward are exactly those the recursion added.
                    Dim cdirpos As Integer = DirsWithOwnChapter.src.curFileNodeCount
                    If logx IsNot Nothing Then logx.WriteLine("{0}{1}   For({2}): Fall III:genpathinfo.pathname.src: {3} dirnames.FileNodes(i): {4}", Space(rc), rc, i, genpathinfo.pathname.src, dirnames.FileNodes(i))
                    Dim dumgenpathinfo As T_GenPathInfo = genpathinfo
                    dumgenpathinfo.pathname.src = genpathinfo.pathname.src & dirnames.FileNodes(i) & "\"
                    dumgenpathinfo.pathname.dst = genpathinfo.pathname.dst & dirnames.FileNodes(i) & "\"
                    ' The nested call passes False, so deeper levels only collect chapters; pages
                    ' are generated once, by the level that was called with True.
                    If ScanRecursiveDirForAlbumFileNodes(rc + 1, dumgenpathinfo, False, DirsWithOwnChapter) = 1 Then
                        rc_ = 1
                        GoTo fehlerende
                    End If
                    ' In pdfmode the threshold is 0, so the collapse below always happens, even
                    ' for a subtree that added nothing.
                    Dim lowmaxsubdircount As Integer = curDAIni.GenOwnIndexPageSubNodesThreshold
                    If theGenAlbumParam.pdfmode Then
                        lowmaxsubdircount = 0
                    End If
                    If logx IsNot Nothing Then logx.WriteLine("{0}{1}   For({2}): Fall III:{3} AlbumFileNodes hinzugekommen (Schwelle GenOwnIndexPageSubNodesThreshold ist {4})", Space(rc), rc, i, DirsWithOwnChapter.src.curFileNodeCount - cdirpos, lowmaxsubdircount)
                    ' If the subtree added at least the threshold number of chapters, they are all
                    ' replaced by a single chapter for this subdirectory. For example, with a
                    ' threshold of 3 and entries added at 10..13, slot 10 becomes this directory
                    ' and both counts drop to 11. Below the threshold, the deeper chapters stay as
                    ' they are and are only logged.
                    If DirsWithOwnChapter.src.curFileNodeCount - cdirpos >= lowmaxsubdircount Then
                        DirsWithOwnChapter.src.FileNodes(cdirpos) = genpathinfo.pathname.src & dirnames.FileNodes(i)
                        DirsWithOwnChapter.dst.FileNodes(cdirpos) = genpathinfo.pathname.dst & dirnames.FileNodes(i)
                        DirsWithOwnChapter.src.curFileNodeCount = cdirpos + 1
                        DirsWithOwnChapter.dst.curFileNodeCount = cdirpos + 1
                        If logx IsNot Nothing Then logx.WriteLine("{0}{1}   For({2}): Fall IIIa:DirsWithOwnChapter.src.Add(""{3}"") (Schwelle überschritten -> eigenes Kapitel für Directory...)", Space(rc), rc, i, DirsWithOwnChapter.src.FileNodes(cdirpos))
                    Else
                        Dim j As Integer
                        For j = cdirpos To DirsWithOwnChapter.src.curFileNodeCount - 1
                            If logx IsNot Nothing Then logx.WriteLine("{0}{1}   For({2}): Fall IIIb:DirsWithOwnChapter.src.Add(""{3}"") (Schwelle NICHT überschritten - nur Unterdirectory bekommt eigenes Kapitel...)", Space(rc), rc, i, DirsWithOwnChapter.src.FileNodes(j))
                        Next

                    End If
                End If
            End If
        Next
        If logx IsNot Nothing Then logx.WriteLine("{0}{1}  For/Next Ende", Space(rc), rc)
        ' Logged once per scanned directory, however many subdirectories were dropped for lack of
        ' space.
        If warnlowmaxdircount Then
            Log.Write("Warnung: Unter '" & genpathinfo.pathname.src & "' werden nur die ersten " & StrInt(DirsWithOwnChapter.src.maxFileNodeCount) & " Verzeichnisse gelesen!")
        End If


        Dim extalbumnodes As T_FileNodeList
        extalbumnodes.Initialize(MaxXLinks)
        ' Reads the "XLinks" entry from the directory description file in the source directory. It
        ' is split at CRLF, blank lines are skipped, and each line loses one trailing backslash
        ' before being resolved against the source path. At most MaxXLinks entries are collected.
        Dim t As String = T_IniFile.ReadAndGetKey(genpathinfo.pathname.src & curDAIni.DirDscName, "XLinks", "")
        If t <> "" Then
            Dim lines() As String = Split(t, vbCrLf)
            Dim lc As Integer
            For lc = 0 To lines.GetLength(0) - 1
                If lines(lc) <> "" Then
                    If Right(lines(lc), 1) = "\" Then lines(lc) = Left(lines(lc), Len(lines(lc)) - 1)
                    extalbumnodes.Add(ExtConcatPathname(genpathinfo.pathname.src, lines(lc)))
                End If
            Next
        End If

        ' External directories are appended after the scanned chapters. Their destination is named
        ' from XLinkDirPrefix, the index i formatted by StrInt(i, 2), "_", and the last path
        ' component with colons removed, so a drive letter cannot end up inside the destination
        ' name.
        For i = 0 To extalbumnodes.curFileNodeCount - 1
            DirsWithOwnChapter.src.Add(extalbumnodes.FileNodes(i))
            Dim pd As String = Nothing
            Dim rd As String = Nothing
            SplitPath(extalbumnodes.FileNodes(i), pd, rd)
            rd = Replace(rd, ":", "")
            DirsWithOwnChapter.dst.Add(genpathinfo.pathname.dst & XLinkDirPrefix & StrInt(i, 2) & "_" & rd)
        Next
        ' Every entry in the list becomes a chapter, with its previous and next neighbours taken
        ' from the adjacent list positions. The first entry has an empty previous path and the
        ' last an empty next path; with three entries, entry 1 links to entries 0 and 2.
        If genHTMLPages Then
            Dim cdirpos As Integer
            For cdirpos = 0 To DirsWithOwnChapter.src.curFileNodeCount - 1
                Dim prevchapterpath As T_PathSrcDst
                prevchapterpath.src = ""
                prevchapterpath.dst = ""
                If cdirpos > 0 Then
                    prevchapterpath.src = DirsWithOwnChapter.src.FileNodes(cdirpos - 1)
                    prevchapterpath.dst = DirsWithOwnChapter.dst.FileNodes(cdirpos - 1)
                End If

                Dim nextchapterpath As T_PathSrcDst
                nextchapterpath.src = ""
                nextchapterpath.dst = ""
                If cdirpos < DirsWithOwnChapter.src.curFileNodeCount - 1 Then
                    nextchapterpath.src = DirsWithOwnChapter.src.FileNodes(cdirpos + 1)
                    nextchapterpath.dst = DirsWithOwnChapter.dst.FileNodes(cdirpos + 1)
                End If

                Dim newgenpathinfo As T_GenPathInfo = genpathinfo
                newgenpathinfo.pathname.src = DirsWithOwnChapter.src.FileNodes(cdirpos) & "\"
                newgenpathinfo.pathname.dst = DirsWithOwnChapter.dst.FileNodes(cdirpos) & "\"
                If logx IsNot Nothing Then logx.WriteLine("{0}{1}  FOR ({2}/{3}) ScanRecursiveDirAndGenHTMLChapter fuer ""{4}"" -> ""{5}""", Space(rc), rc, cdirpos, DirsWithOwnChapter.src.curFileNodeCount, DirsWithOwnChapter.src.FileNodes(cdirpos), DirsWithOwnChapter.dst.FileNodes(cdirpos))
                ' An abort or failure in one chapter stops the remaining chapters and is returned
                ' as 1.
                If ScanRecursiveDirAndGenAlbumChapter(rc + 1, newgenpathinfo, prevchapterpath, nextchapterpath) = 1 Then
                    rc_ = 1
                    GoTo fehlerende
                End If

            Next
        End If
        DirsWithOwnChapter.src.DebugPrint(logx, rc, "ScanRecursiveDirForAlbumFileNodes: END returning DirsWithOwnChapter.src")
' Both labels share one exit, so the error path and the unreadable-directory path differ only in
' rc_.
fehlerende:
ende:
        ScanRecursiveDirForAlbumFileNodes = rc_
    End Function

    ''' <summary>
    ''' Turns the chapter's relative node names into accepted images and subchapters. It returns 1
    ''' only when the user aborts. Hitting the subchapter limit logs an error and stops the scan but
    ''' still returns 0.
    ''' </summary>
    Function EvalChapterImageInfo(ByRef genpathinfo As T_GenPathInfo, ByRef AlbumFileNodes As T_FileNodeList, ByRef chapterimageinfo As T_ChapterImageInfo) As Integer
        Dim rc_ As Integer = 0
        chapterimageinfo.image_count = 0
        chapterimageinfo.subchapter_count = 0
        Dim curr_subchapterkey As String = ""
        Dim cur_subchapter_posi As Integer = 0
        Dim m As Integer
        Dim j As Integer = 0
        Dim et, srcdesc, ptitle, pdesc As String
        Dim outofmemory As Boolean
        srcdesc = "" : ptitle = "" : pdesc = ""
        For j = 0 To AlbumFileNodes.curFileNodeCount - 1
            If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, "@") Then
                rc_ = 1
                Exit For
            End If
            ' A leading ".\" is stripped in place, so the caller's list is changed too, and the
            ' subchapter key is taken from the real first path component.
            If Left(AlbumFileNodes.FileNodes(j), 2) = ".\" Then AlbumFileNodes.FileNodes(j) = Mid(AlbumFileNodes.FileNodes(j), 3)
            outofmemory = False
            ' Description files are not images. The rejection flag stays False for them, so they
            ' still take part in the subchapter detection below.
            If AlbumFileNodes.FileNodes(j) <> curDAIni.DirDscName And AlbumFileNodes.FileNodes(j) <> "_transalb_.dsc" Then
                Dim curr_imageinfo As T_ImageInfo = GetImageInfo(genpathinfo.pathname.src, AlbumFileNodes.FileNodes(j))
                ' An image is accepted only if it is valid and both qual and orig are below the
                ' configured minimums. Every other image is skipped and, when the log handle is
                ' open, written out as a SORTED_OUT line with its path, name, qual and orig.
                If curr_imageinfo.valid And curr_imageinfo.qual < theGenAlbumParam.minqual And curr_imageinfo.orig < theGenAlbumParam.minorig Then
                    chapterimageinfo.imageinfos(chapterimageinfo.image_count) = curr_imageinfo
                    chapterimageinfo.image_count = chapterimageinfo.image_count + 1
                Else
                    outofmemory = True
                    If theGenAlbumParam.fh_log_sorted_out >= 0 Then
                        Dim path1, name1 As String
                        SplitPath(curr_imageinfo.filename, path1, name1)
                        PrintLine(theGenAlbumParam.fh_log_sorted_out, "SORTED_OUT " & ConcatPathname(genpathinfo.pathname.src, path1) & " " & name1 & " " & CStr(curr_imageinfo.qual) & " " & CStr(curr_imageinfo.orig))
                    End If
                End If
            End If
            If Not outofmemory Then
                ' A name containing "\" belongs to a subdirectory, and its first component is the
                ' subchapter key. A new subchapter starts whenever the key differs from the
                ' previous node's key, so the names must be grouped by directory for each key to
                ' appear once.
                m = InStr(AlbumFileNodes.FileNodes(j), "\")
                If m > 0 Then
                    et = Left(AlbumFileNodes.FileNodes(j), m - 1)
                    If curr_subchapterkey <> et Then
                        curr_subchapterkey = et
                        If cur_subchapter_posi < MaxSubChaptersInDir Then
                            ' Subchapters are numbered from 1. fileindex is the index of the image
                            ' just added, which is the subchapter's first image. For example,
                            ' a.jpg, x\b.jpg, x\c.jpg, y\d.jpg give subchapter 1 = x with
                            ' fileindex 1 and subchapter 2 = y with fileindex 3.
                            cur_subchapter_posi = cur_subchapter_posi + 1
                            chapterimageinfo.subchapter_count = chapterimageinfo.subchapter_count + 1
                            chapterimageinfo.subchapter(cur_subchapter_posi).key = et
                            chapterimageinfo.subchapter(cur_subchapter_posi).fileindex = chapterimageinfo.image_count - 1

                            GetDirPrintInfo(genpathinfo.pathname.src & et & "\", genpathinfo.pathname.dst & et & "\", ptitle, pdesc, srcdesc)
                            chapterimageinfo.subchapter(cur_subchapter_posi).title = ptitle
                            chapterimageinfo.subchapter(cur_subchapter_posi).desc = pdesc
                        Else
                            Log.Write("Error: " & genpathinfo.pathname.src & et & ": zu viele (>" & StrInt(MaxSubChaptersInDir) & " ) Unterkapitel!")
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
        EvalChapterImageInfo = rc_
    End Function

    ''' <summary>
    ''' Returns 1 on abort, and 0 whenever no value is assigned. A failed image scan sets 1 but
    ''' still prints the index. The index is printed only if at least one image was accepted, using
    ''' the title and description of the directory.
    ''' </summary>
    Public Function GenIndexPrintChapter(ByVal rc As Integer, ByRef genpathinfo As T_GenPathInfo, ByRef chapterlinkinfo As T_ChapterLinkInfo, ByRef AlbumFileNodes As T_FileNodeList) As Integer
        GenAlbum.GlobProgressCounter = GenAlbum.GlobProgressCounter + 1
        If theDAProgressDialog.UpdateAndCheckForAbort(GenAlbum.GlobProgressCounter, genpathinfo.pathname.src) Then
            GenIndexPrintChapter = 1
        Else
            Dim chapterimageinfo As T_ChapterImageInfo
            chapterimageinfo.Initialize()
            If EvalChapterImageInfo(genpathinfo, AlbumFileNodes, chapterimageinfo) <> 0 Then GenIndexPrintChapter = 1
            Dim directory_scaledimagesrc, dirtitle, dirdesc As String
            directory_scaledimagesrc = ""
            dirtitle = ""
            dirdesc = ""
            GetDirPrintInfo(genpathinfo.pathname.src, genpathinfo.pathname.dst, dirtitle, dirdesc, directory_scaledimagesrc)
            If chapterimageinfo.image_count > 0 Then
                If theIndexPrinter.print_directory_index(genpathinfo.pathname.src, dirtitle, dirdesc, chapterimageinfo) <> 0 Then
                    GenIndexPrintChapter = 1
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Image evaluation must finish first, because an abort there returns 1 before any directory is
    ''' created or any page is written. After that, a failing step sets the result to 1 and the
    ''' remaining steps still run.
    ''' </summary>
    Public Function GenHTMLChapter(ByVal rc As Integer, ByRef genpathinfo As T_GenPathInfo, ByRef chapterlinkinfo As T_ChapterLinkInfo, ByRef AlbumFileNodes As T_FileNodeList) As Integer
        GenAlbum.GlobProgressCounter = GenAlbum.GlobProgressCounter + 1
        If theDAProgressDialog.UpdateAndCheckForAbort(GenAlbum.GlobProgressCounter, genpathinfo.pathname.src) Then
            GenHTMLChapter = 1
        Else
            Dim chapterimageinfo As T_ChapterImageInfo
            chapterimageinfo.Initialize()
            If EvalChapterImageInfo(genpathinfo, AlbumFileNodes, chapterimageinfo) <> 0 Then Return 1

            GenHTMLChapter = 0

            CreateDirPath(genpathinfo.pathname.dst)
            ' Global and chapter variables are reset before the chapter values are filled in, so
            ' nothing carries over from the previous chapter.
            InitGlobalVarVals()


            Dim i As Integer
            Dim varset As T_VarVals
            varset.Initialize()
            InitVarSet(varset)

            SetChapterVars(rc, varset, genpathinfo, chapterimageinfo)

            Dim subchapterscreatedcount As Integer
            SetIndexMainPageVars(varset, DigiAlbumSchemes(theGenAlbumParam.config.mainschemeindex), "")
            Dim parentdir As String = "", chapterdirname As String = ""
            ' The trailing separator is removed first, so SplitPath returns the chapter's own
            ' directory name, which becomes CHAPTER_DIRKEY.
            SplitPath(RemoveTailPathSeparator(genpathinfo.pathname.src), parentdir, chapterdirname)
            SetStdVarVal(varset, CHAPTER_DIRKEY, ConvHref(chapterdirname))
            Dim suppresskonstindexpage = False
            ' In pdfmode the first index-page pass is skipped, and GenResizedImagesAndPicturePages
            ' is told to suppress those pages.
            If theGenAlbumParam.pdfmode Then suppresskonstindexpage = True
            If Not suppresskonstindexpage Then
                GenIndexMainPages(genpathinfo, DigiAlbumSchemes(theGenAlbumParam.config.mainschemeindex), varset)
                ' Scaled schemes are numbered from 1 to actScaledSchemeCount. The scheme variables
                ' are reset before each call, so every index page gets its own scheme's name and
                ' description.
                For i = 1 To theGenAlbumParam.config.actScaledSchemeCount
                    SetAlbumSchemeVars(varset, DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex))
                    If GenIndexPages(rc, genpathinfo, theGenAlbumParam.config.scaledSchemes(i), DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex), chapterimageinfo, chapterlinkinfo, varset, True) = 1 Then
                        GenHTMLChapter = 1
                    End If
                Next i
            End If
            ' In indexmode only the index pages above are built; no resized images or picture
            ' pages are made.
            If Not theGenAlbumParam.indexmode Then
                If GenResizedImagesAndPicturePages(genpathinfo, chapterimageinfo, varset, suppresskonstindexpage, subchapterscreatedcount) <> 0 Then GenHTMLChapter = 1
                ' The index pages are generated a second time, with the last argument False, when
                ' the picture-page pass created subchapters or when pdfmode suppressed the first
                ' pass. The main-page variables are set again first.
                If subchapterscreatedcount > 0 Or suppresskonstindexpage Then
                    SetIndexMainPageVars(varset, DigiAlbumSchemes(theGenAlbumParam.config.mainschemeindex), "")
                    For i = 1 To theGenAlbumParam.config.actScaledSchemeCount
                        SetAlbumSchemeVars(varset, DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex))
                        If GenIndexPages(rc, genpathinfo, theGenAlbumParam.config.scaledSchemes(i), DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex), chapterimageinfo, chapterlinkinfo, varset, False) = 1 Then GenHTMLChapter = 1
                    Next i
                End If
            End If
        End If
    End Function

End Module
