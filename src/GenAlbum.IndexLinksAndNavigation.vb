' Generates the album's HTML index and navigation output. It writes chapter hyperlink tables into
' an open index file, builds one main index page per type-1 page scheme that lists every
' configured scaled scheme, drives picture page creation and image resizing for a chapter, and
' fills the prev/back/next navigation variables. Each routine stores values in the shared variable
' set (varset) and then prints numbered template code blocks through EvalCode. Because of that,
' the order of Set and Reset calls before each Print decides what a block renders. Several
' routines overwrite shared variables for a while and restore them afterwards.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports System.IO
Imports System

Partial Module GenAlbum

#Region "Create indexpages"

    ''' <summary>
    ''' Writes the chapter link section to the already open file fh. It prints block 10, then the
    ''' chapter entries, then block 14. Each chapter gets a block 12, and the entries are grouped in
    ''' rows: block 11 opens a row and block 13 closes it. Chapter title and main thumbnail link are
    ''' saved before the loop and restored after it, because every entry overwrites them with its
    ''' own values.
    ''' </summary>
    Public Sub GenIndexHyperlinkSection(ByRef fh As Integer, ByRef varset As T_VarVals, ByRef albumscheme As T_AlbumScheme, ByRef pagescheme As T_PageScheme, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef genpathinfo As T_GenPathInfo, ByRef chapterlinkinfo As T_ChapterLinkInfo)
        Dim i, col_count As Integer
        Dim imageinfo As T_ImageInfo
        Dim thumbnaildirname, thumbnailimagename As String
        Dim thumbnailsrcdirname, thumbnailsrcpathname As String
        Dim thumbnaildstdirname, thumbnaildstpathname As String
        Dim thumbnailrelpathname As String
        Dim title, description As String
        Dim thumbnail_oldpathname As String
        Dim mainvaldigialbumtitle, mainvaldigialbumurl As String
        ' With no chapters nothing is printed at all, not even blocks 10 and 14.
        If chapterlinkinfo.chapter_count < 1 Then Exit Sub
        ' Thumbnail directory name for this scaled scheme's thumbnail size; each chapter's
        ' thumbnail link is built inside this directory below.
        thumbnaildirname = EvalImageDirName(scaledpagescheme.thumbnailsize.width, scaledpagescheme.thumbnailsize.height)

        thumbnailsrcpathname = "" : thumbnaildstpathname = "" : thumbnailsrcdirname = "" : thumbnailrelpathname = ""
        thumbnaildstdirname = "" : description = "" : title = "" : thumbnailimagename = ""

        col_count = 0
        VB.FileSystem.Print(fh, EvalCode(varset, pagescheme.codes, 10))

        ' All three row and entry blocks must be non-empty; otherwise only blocks 10 and 14 are
        ' written and no per-chapter variables are touched.
        If Not IsCodeEmpty(pagescheme.codes, 11) And Not IsCodeEmpty(pagescheme.codes, 12) _
           And Not IsCodeEmpty(pagescheme.codes, 13) Then

            mainvaldigialbumtitle = GetStdVarVal(varset, CHAPTER_TITLE)
            mainvaldigialbumurl = GetStdVarVal(varset, CHAPTER_MAINTHUMBNAIL_LINK)

            If logx IsNot Nothing Then logx.WriteLine("...GenIndexHyperlinkSection fuer ""{0}""", genpathinfo.pathname.src)

            ' The bound comes from the destination node count while source nodes are read with the
            ' same index, so both lists must be parallel and the source list at least as long.
            For i = 0 To chapterlinkinfo.linkdirs.dst.curFileNodeCount - 1
                If col_count = 0 Then
                    VB.FileSystem.Print(fh, EvalCode(varset, pagescheme.codes, 11))
                End If
                If logx IsNot Nothing Then logx.WriteLine("...{0}GenIndexHyperlinkSection Chapter ""{1}""", i, chapterlinkinfo.linkdirs.src.FileNodes(i))
                ' Reads title, description and thumbnail image name from the chapter's description
                ' file; see GetDirPrintInfo below.
                GetDirPrintInfo(chapterlinkinfo.linkdirs.src.FileNodes(i), chapterlinkinfo.linkdirs.dst.FileNodes(i), title, description, thumbnailimagename)
                GetRelLinkInfo(chapterlinkinfo.linkdirs.src.FileNodes(i), chapterlinkinfo.linkdirs.dst.FileNodes(i), genpathinfo.pathname.dst, thumbnailrelpathname, thumbnaildstdirname)
                'reuse variablesets
                SetStdVarVal(varset, CHAPTER_TITLE, thumbnaildstdirname)
                ' Index page variables now point at this chapter's relative link, so block 12
                ' renders a link to the chapter.
                SetIndexPageVars(varset, albumscheme, scaledpagescheme, thumbnailrelpathname, 1)
                SetStdVarVal(varset, PIC_THUMBNAILWIDTH, Misc.StrInt(scaledpagescheme.thumbnailsize.width, 0))
                SetStdVarVal(varset, PIC_THUMBNAILHEIGHT, Misc.StrInt(scaledpagescheme.thumbnailsize.height, 0))

                ' The thumbnail link is relative from the current destination directory to the
                ' chapter's destination, then into the thumbnail directory, ending with the scaled
                ' image file name.
                If thumbnailimagename <> "" Then
                    SetStdVarVal(varset, PIC_FILENAME, thumbnailimagename)
                    SplitPathWithSubChapterDir(chapterlinkinfo.linkdirs.src.FileNodes(i) & "\" & thumbnailimagename, thumbnailsrcpathname, thumbnailsrcdirname)
                    SplitPathWithSubChapterDir(chapterlinkinfo.linkdirs.dst.FileNodes(i) & "\" & thumbnailimagename, thumbnaildstpathname, thumbnailsrcdirname)
                    imageinfo = GetImageInfo(thumbnailsrcpathname, thumbnailsrcdirname)

                    thumbnail_oldpathname = EvalRelLink(genpathinfo.pathname.dst, thumbnaildstpathname)
                    thumbnail_oldpathname = ConcatPathname(thumbnail_oldpathname, thumbnaildirname)
                    thumbnail_oldpathname = thumbnail_oldpathname & "\" & EvalScaledImageName(imageinfo, scaledpagescheme.thumbnailsize)
                    SetStdVarVal(varset, CHAPTER_MAINTHUMBNAIL_LINK, thumbnail_oldpathname)
                    If imageinfo.qual >= theGenAlbumParam.minqual Or imageinfo.orig >= theGenAlbumParam.minorig Then
                        Log.Write("Warnung: '" & thumbnail_oldpathname & "' existiert möglicherweise nicht (Wertung zu gering!)")
                    End If
                Else
                    ' Without an image, the filename and thumbnail link are reset so the previous
                    ' chapter's values do not carry over into this entry.
                    ResetStdVar(varset, PIC_FILENAME)
                    ResetStdVar(varset, CHAPTER_MAINTHUMBNAIL_LINK)
                End If
                VB.FileSystem.Print(fh, EvalCode(varset, pagescheme.codes, 12))
                col_count = col_count + 1
                ' A LinksPerRow of 0 means no row break inside the loop; all entries share one
                ' row, which is closed after the loop. Example with 5 chapters and LinksPerRow 2:
                ' 11,12,12,13,11,12,12,13,11,12, then the trailing 13.
                If scaledpagescheme.LinksPerRow <> 0 And col_count = scaledpagescheme.LinksPerRow Then
                    VB.FileSystem.Print(fh, EvalCode(varset, pagescheme.codes, 13))
                    col_count = 0
                End If
            Next

            ' Closes a partially filled last row so every block 11 gets a matching block 13.
            If col_count <> 0 Then
                VB.FileSystem.Print(fh, EvalCode(varset, pagescheme.codes, 13))
                col_count = 0
            End If

            'reuse variablesets (restore)
            SetStdVarVal(varset, CHAPTER_TITLE, mainvaldigialbumtitle)
            SetStdVarVal(varset, CHAPTER_MAINTHUMBNAIL_LINK, mainvaldigialbumurl)
            ' Clears the per-chapter link path so block 14 and later output see index variables
            ' without a chapter link.
            SetIndexPageVars(varset, albumscheme, scaledpagescheme, "", 1)
        End If
        VB.FileSystem.Print(fh, EvalCode(varset, pagescheme.codes, 14))
    End Sub

    ''' <summary>
    ''' Returns the 1-based index of the first page scheme whose type matches, or 0 if none does.
    ''' Indexes start at 1, so 0 serves as "not found".
    ''' </summary>
    Public Function SearchFirstSchemeTypeIndex(ByRef albumscheme As T_AlbumScheme, ByRef schemetype As Integer) As Integer
        Dim i As Integer
        SearchFirstSchemeTypeIndex = 0
        For i = 1 To albumscheme.actpageschemecount
            If albumscheme.pageschemes(i).type = schemetype Then
                SearchFirstSchemeTypeIndex = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' With only one scaled scheme it just sets index variables and writes no file. Otherwise it
    ''' creates a file for each type-1 page scheme, named by that scheme's page variable under the
    ''' destination path. It prints blocks 1–5 and 10, then blocks 11–13 once per scaled scheme,
    ''' then blocks 14, 7, 8 and 9.
    ''' </summary>
    Public Sub GenIndexMainPages(ByRef genpathinfo As T_GenPathInfo, ByRef albumscheme As T_AlbumScheme, ByRef varset As T_VarVals)
        Dim i, j As Integer
        Dim index_handle As Integer
        Dim title As String
        Dim maincontent_schemeno, second_navigation_schemeno As Integer
        Dim thumbnail_oldpathname As String

        SetAlbumSchemeVars(varset, albumscheme)
        ' CHAPTER_INDEXMAIN is cleared first and set to "TRUE" only in the multi-scheme branch, so
        ' templates can tell the two cases apart.
        ResetStdVar(varset, CHAPTER_INDEXMAIN)
        maincontent_schemeno = SearchFirstSchemeTypeIndex(albumscheme, 1)
        second_navigation_schemeno = SearchFirstSchemeTypeIndex(albumscheme, 2)
        ' Without any type-1 page scheme no main index is produced.
        If maincontent_schemeno = 0 Then Exit Sub
        If theGenAlbumParam.config.actScaledSchemeCount = 1 Then
            SetIndexPageVars(varset, albumscheme, theGenAlbumParam.config.scaledSchemes(1), "", 1)
        Else
            SetStdVarVal(varset, CHAPTER_INDEXMAIN, "TRUE")
            thumbnail_oldpathname = GetPageVarVal(varset, albumscheme.pageschemes(maincontent_schemeno).varindex)
            For i = 1 To albumscheme.actpageschemecount
                If albumscheme.pageschemes(i).type <> 1 Then Continue For
                SetPageSchemeVars(varset, albumscheme.pageschemes(i), genpathinfo)
                thumbnail_oldpathname = GetPageVarVal(varset, albumscheme.pageschemes(i).varindex)
                title = genpathinfo.pathname.dst & thumbnail_oldpathname
                index_handle = OpenTextOutputFile(title)
                ' A negative handle stops the loop; index pages already written stay on disk and
                ' the remaining ones are skipped.
                If index_handle < 0 Then Exit For
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 1))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 2))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 3))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 4))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 5))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 10))

                For j = 1 To theGenAlbumParam.config.actScaledSchemeCount
                    ' For each scaled scheme, the album scheme, scaled scheme and first page
                    ' scheme variables are switched, so blocks 11–13 describe that scheme's album.
                    SetAlbumSchemeVars(varset, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(j).schemeindex))

                    SetScaledPageSchemeVars(varset, theGenAlbumParam.config.scaledSchemes(j))
                    SetPageSchemeVars(varset, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(j).schemeindex).pageschemes(1), genpathinfo)

                    SetIndexPageVars(varset, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(j).schemeindex), theGenAlbumParam.config.scaledSchemes(j), "", 1)
                    VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 11))
                    VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 12))
                    VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 13))
                Next j
                ' Restores this page scheme's own album and page variables, which the inner loop
                ' replaced, before the closing blocks are printed.
                SetAlbumSchemeVars(varset, albumscheme)
                SetPageSchemeVars(varset, albumscheme.pageschemes(i), genpathinfo)
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 14))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 7))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 8))
                VB.FileSystem.Print(index_handle, EvalCode(varset, albumscheme.pageschemes(i).codes, 9))
                FileClose(index_handle)
            Next i
        End If
    End Sub
#End Region

#Region "Create HTML-ImagePages, copy original images and build thumbnails"

    ''' <summary>
    ''' Returns 1 to signal an abort and 0 otherwise; countResizedImages receives the number of
    ''' images produced by resizing. First pass: pages are built per scaled scheme with
    ''' createOnlyDirs set to onlyOneHtmlRun, so when that flag is True only directories are made.
    ''' Second step: every image is resized. Final step: if anything was resized, or onlyOneHtmlRun
    ''' is True, the pages are written again with directories and pages both created.
    ''' </summary>
    Public Function GenResizedImagesAndPicturePages(ByRef genpathinfo As T_GenPathInfo, ByRef chapterinfo As T_ChapterImageInfo, ByRef varset As T_VarVals, ByVal onlyOneHtmlRun As Boolean, ByRef countResizedImages As Integer) As Integer
        Dim i, retval, countImages As Integer
        GenResizedImagesAndPicturePages = 0
        ' An empty chapter returns 0 without creating directories or pages.
        If chapterinfo.image_count < 1 Then Exit Function

        For i = 1 To theGenAlbumParam.config.actScaledSchemeCount
            ' Scheme name and description are set before each scheme so its templates show the
            ' current scheme.
            SetStdVarVal(varset, SCHEME_NAME, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex).name)
            SetStdVarVal(varset, SCHEME_DESC, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex).desc)
            retval = GenAllPicturePagesInCurrentChapter(genpathinfo, chapterinfo, i, theGenAlbumParam.config.scaledSchemes(i), init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex), varset, onlyOneHtmlRun)
            If retval = 1 Then
                GenResizedImagesAndPicturePages = 1
                Exit Function
            End If
        Next

        countResizedImages = 0
        For i = 0 To chapterinfo.image_count - 1
            retval = 1
            retval = GenResizedImages(genpathinfo, chapterinfo.imageinfos(i), countImages)

            ' A result of 1 means success and adds the image count. A result of -5 aborts the
            ' whole function with 1. Any other value is logged and processing continues with the
            ' next image.
            If retval <> 1 Then
                If retval <> -5 Then
                    Log.Write("ResizeImage " & genpathinfo.pathname.src & chapterinfo.imageinfos(i).filename & " to " & genpathinfo.pathname.dst & chapterinfo.imageinfos(i).filename & ": Error " & Str(retval))
                Else
                    GenResizedImagesAndPicturePages = 1 : Exit Function
                End If
            Else
                countResizedImages = countResizedImages + countImages
            End If
        Next i

        ' Example: with onlyOneHtmlRun False and 3 images resized, pages are written in the first
        ' pass and again here; with 0 resized they are written only once. With onlyOneHtmlRun True
        ' the first pass made only directories and the pages are written here regardless of the
        ' count.
        If countResizedImages > 0 Or onlyOneHtmlRun Then
            For i = 1 To theGenAlbumParam.config.actScaledSchemeCount 'create Htmlfiles
                SetStdVarVal(varset, SCHEME_NAME, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex).name)
                SetStdVarVal(varset, SCHEME_DESC, init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex).desc)
                retval = GenAllPicturePagesInCurrentChapter(genpathinfo, chapterinfo, i, theGenAlbumParam.config.scaledSchemes(i), init.DigiAlbumSchemes(theGenAlbumParam.config.scaledSchemes(i).schemeindex), varset, False)
                If retval = 1 Then
                    GenResizedImagesAndPicturePages = 1
                    Exit Function
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Creates the thumbnail and scaled image directories under the destination path and mirrors
    ''' each subchapter key under both of them. Unless createOnlyDirs is set, it then generates the
    ''' picture page for each image. It returns 1 as soon as one image's page generation returns 1,
    ''' otherwise 0.
    ''' </summary>
    Public Function GenAllPicturePagesInCurrentChapter(ByRef genpathinfo As T_GenPathInfo, ByRef chapterinfo As T_ChapterImageInfo, ByRef cur_schemeindex As Integer, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef albumscheme As T_AlbumScheme, ByRef varset As T_VarVals, ByVal createOnlyDirs As Boolean) As Integer
        Dim i, j As Integer
        Dim thumbnaildirname, imagedirname, dstpathname As String

        GenAllPicturePagesInCurrentChapter = 0
        thumbnaildirname = EvalImageDirName(scaledpagescheme.thumbnailsize.width, scaledpagescheme.thumbnailsize.height)
        dstpathname = genpathinfo.pathname.dst & thumbnaildirname
        CreateDir(dstpathname)
        imagedirname = EvalImageDirName(scaledpagescheme.ScaledImageSize.width, scaledpagescheme.ScaledImageSize.height)
        dstpathname = genpathinfo.pathname.dst & imagedirname
        CreateDir(dstpathname)
        'create same dirtree as in srcdir
        For j = 1 To chapterinfo.subchapter_count
            dstpathname = genpathinfo.pathname.dst & imagedirname & "\" & chapterinfo.subchapter(j).key
            CreateDirPath(dstpathname)
            dstpathname = genpathinfo.pathname.dst & thumbnaildirname & "\" & chapterinfo.subchapter(j).key
            CreateDirPath(dstpathname)
        Next

        ' Directories are created even in this mode; only the per-image page generation is
        ' skipped.
        If createOnlyDirs Then Exit Function

        For i = 0 To chapterinfo.image_count - 1
            If GenPicturePages(chapterinfo.imageinfos, i, chapterinfo.image_count, cur_schemeindex, genpathinfo, thumbnaildirname, imagedirname, albumscheme, scaledpagescheme, varset) = 1 Then
                GenAllPicturePagesInCurrentChapter = 1
                Exit Function
            End If
        Next i
    End Function
#End Region

    ''' <summary>
    ''' Sets the prev, back and next link and title variables for a page of a chapter index. Inside
    ''' a multi-page chapter, prev and next point to the neighbouring index files and are titled
    ''' like "(n/max)". On the first or last page they point to the previous or next chapter's
    ''' default index file instead. Example with pagenumber 2 and maxpages 3: prev title "(1/3)",
    ''' next title "(3/3)".
    ''' </summary>
    Public Sub SetChapterNaviVarVals(ByRef genpathinfo As T_GenPathInfo, ByRef varset As T_VarVals, ByVal defaultindexfilename As String, ByRef prevdir As T_PathSrcDst, ByRef nextdir As T_PathSrcDst, ByRef pagenumber As Integer, ByRef maxpages As Integer, ByRef curprevindexfilename As String, ByVal curnextindexfilename As String)
        Dim prevdstrelpathname, nextdstrelpathname, backdstrelpathname As String
        Dim relchapternavidir As String
        Dim prevDscTitle As String
        Dim nextDscTitle As String

        backdstrelpathname = "" : relchapternavidir = "" : prevdstrelpathname = "" : prevDscTitle = ""
        nextdstrelpathname = "" : nextDscTitle = ""

        GetRelLinkInfo(genpathinfo.backpathname.src, genpathinfo.backpathname.dst, genpathinfo.pathname.dst, backdstrelpathname, relchapternavidir)
        ' Relative links to neighbouring chapters are computed only where they are used: for prev
        ' on page 1 or lower, for next on the last page or beyond.
        If pagenumber <= 1 Then GetRelLinkInfo(prevdir.src, prevdir.dst, genpathinfo.pathname.dst, prevdstrelpathname, prevDscTitle)
        If pagenumber >= maxpages Then GetRelLinkInfo(nextdir.src, nextdir.dst, genpathinfo.pathname.dst, nextdstrelpathname, nextDscTitle)

        ' The prev variables are cleared only when there is neither a previous chapter nor a
        ' previous page file.
        If prevdir.dst = "" And curprevindexfilename = "" Then
            ResetStdVar(varset, CUR_PREVPAGE_LINK)
            ResetStdVar(varset, CUR_PREVTITLE)
        ElseIf pagenumber > 1 Then
            SetStdVarVal(varset, CUR_PREVPAGE_LINK, curprevindexfilename)
            SetStdVarVal(varset, CUR_PREVTITLE, "(" & StrInt(pagenumber - 1, 0) & "/" & StrInt(maxpages, 0) & ")")
        Else
            SetStdVarVal(varset, CUR_PREVPAGE_LINK, ConcatPathname(prevdstrelpathname, defaultindexfilename))
            SetStdVarVal(varset, CUR_PREVTITLE, prevDscTitle)
        End If

        ' An empty back destination means there is no parent chapter, so the back link and title
        ' are cleared.
        If genpathinfo.backpathname.dst = "" Then
            ResetStdVar(varset, CUR_BACKINDEXPAGE_LINK)
            ResetStdVar(varset, CUR_BACKINDEXTITLE)
        Else
            SetStdVarVal(varset, CUR_BACKINDEXPAGE_LINK, ConcatPathname(backdstrelpathname, defaultindexfilename))
            SetStdVarVal(varset, CUR_BACKINDEXTITLE, relchapternavidir)
        End If

        If nextdir.dst = "" And curnextindexfilename = "" Then
            ResetStdVar(varset, CUR_NEXTPAGE_LINK)
            ResetStdVar(varset, CUR_NEXTTITLE)
        ElseIf pagenumber < maxpages Then
            SetStdVarVal(varset, CUR_NEXTPAGE_LINK, curnextindexfilename)
            SetStdVarVal(varset, CUR_NEXTTITLE, "(" & StrInt(pagenumber + 1, 0) & "/" & StrInt(maxpages, 0) & ")")
        Else
            SetStdVarVal(varset, CUR_NEXTPAGE_LINK, ConcatPathname(nextdstrelpathname, defaultindexfilename))
            SetStdVarVal(varset, CUR_NEXTTITLE, nextDscTitle)
        End If
    End Sub

    ''' <summary>
    ''' Reads the Title, Description and Image keys from the description file of srcpathname, using
    ''' empty defaults. A "&lt;br&gt;" becomes a line break unless the value begins with "%%%", in
    ''' which case it is kept verbatim. An empty title is derived from the destination's relative
    ''' path: the album name if that path is empty, nothing if its last component starts with "_",
    ''' otherwise the printable path without its leading number.
    ''' </summary>
    Public Sub GetDirPrintInfo(ByVal srcpathname As String, ByVal dstpathname As String, ByRef DirDscTitle As String, ByRef DirDscDescription As String, ByRef DirDscImagefilename As String)
        Dim dstrelpathname, hdir, dirpart, basename As String
        Dim ret As Integer

        Dim dscfile As New T_IniFile(100)
        ' The return value of ReadDirDscFile is not checked; the keys below still fall back to
        ' their empty defaults.
        ret = ReadDirDscFile(srcpathname, dscfile)

        DirDscTitle = dscfile.GetKey("Title", "")
        If Left(DirDscTitle, Len("%%%")) <> "%%%" Then
            DirDscTitle = Replace(DirDscTitle, "<br>", vbNewLine)
        End If

        DirDscDescription = dscfile.GetKey("Description", "")
        If Left(DirDscDescription, Len("%%%")) <> "%%%" Then
            DirDscDescription = Replace(DirDscDescription, "<br>", vbNewLine)
        End If

        DirDscImagefilename = dscfile.GetKey("Image", "")

        dstrelpathname = GetDstRelPathname(dstpathname)
        hdir = dstrelpathname : FileLib.SplitPath(hdir, dirpart, basename)
        ' When the relative path splits into a directory with an empty base name, as with a
        ' trailing separator, it is split once more so basename holds the last real component.
        If Not (dirpart = "") And basename = "" Then hdir = dirpart : FileLib.SplitPath(hdir, dirpart, basename)
        If DirDscTitle = "" Then
            If dstrelpathname = "" Then
                DirDscTitle = curDigiAlbum.Albumname
            ElseIf Len(basename) > 0 Then
                ' Directories whose name begins with an underscore get no derived title, so
                ' DirDscTitle stays empty.
                If Left(basename, 1) <> "_" Then
                    DirDscTitle = EvalHTMLPrintPath(dstrelpathname)
                    DirDscTitle = RemoveLeadingNumber(DirDscTitle)
                End If
            End If
        End If
    End Sub

End Module
