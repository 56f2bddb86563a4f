' Fills a shared template variable set with values for one chapter and then writes that chapter's
' index pages as HTML files. GenIndexPages drives the work. It first calls the Set routines in a
' fixed order, because SetScaledChapterVars reads the CHAPTER_MAINFULLPICFILENAME variable that
' SetChapterVars sets or undefines. It then assigns every image to a sub-page. For each index page
' scheme that should be generated, it writes one file per sub-page by evaluating the scheme's code
' blocks around the thumbnail and hyperlink sections. The state shared across calls is varset,
' scaledpagescheme.chapterdata (the page assignment) and GenHTMLFileList (every page path
' written).
#Region "Imports"

Imports System.IO
Imports DigiAlbum.Misc
Imports DigiAlbum.init

#End Region

Partial Module GenAlbum


#Region "Albumvariables and code handling"


    ''' <summary>
    ''' rc becomes CHAPTER_NESTING_LEVEL, halved in PDF mode. Every other chapter variable here is
    ''' either set or explicitly undefined, so no value from a previous chapter survives.
    ''' </summary>
    Public Sub SetChapterVars(ByVal rc As Integer, ByRef varset As T_VarVals, ByRef genpathinfo As T_GenPathInfo, ByRef chapterinfo As T_ChapterImageInfo)
        Dim relpath As String = ""
        Dim relimagepath As String
        Dim thumbnailDir As String = ""

        'Chapter
        relimagepath = ""
        ' GetDirPrintInfo fills its last three arguments by reference. thumbnailDir becomes both
        ' title variables, relpath the description and relimagepath the main picture filename
        ' relative to the source path.
        GetDirPrintInfo(genpathinfo.pathname.src, genpathinfo.pathname.dst, thumbnailDir, relpath, relimagepath)

        SetStdVarVal(varset, CHAPTER_TITLE, thumbnailDir)
        SetStdVarVal(varset, CUR_TITLE_PRINT_SHORT, thumbnailDir)
        ' An empty path leaves the variable undefined rather than empty. SetScaledChapterVars
        ' checks CHAPTER_MAINFULLPICFILENAME with IsStdVarDefined.
        If relpath <> "" Then
            SetStdVarVal(varset, CHAPTER_DESC, relpath)
        Else
            ResetStdVar(varset, CHAPTER_DESC)
        End If
        If relimagepath <> "" Then
            SetStdVarVal(varset, CHAPTER_MAINFULLPICFILENAME, relimagepath)
        Else
            ResetStdVar(varset, CHAPTER_MAINFULLPICFILENAME)
        End If
        ' An image count of zero or less leaves CHAPTER_IMAGECOUNT undefined instead of setting it
        ' to "0".
        If chapterinfo.image_count > 0 Then
            SetStdVarVal(varset, CHAPTER_IMAGECOUNT, StrInt(chapterinfo.image_count, 0))
        Else
            ResetStdVar(varset, CHAPTER_IMAGECOUNT)
        End If

        'Retrieve date/time of first and last chapter image

        Dim i As Integer
        Dim EarliestExifRec As Exif.ExifRecord
        Dim LatestExifRec As Exif.ExifRecord
        Dim s As String
        EarliestExifRec = New Exif.ExifRecord
        LatestExifRec = New Exif.ExifRecord

        ' The dates come from the first and the last images in list order that carry a valid EXIF
        ' date, not from a comparison of all dates. With no images neither loop body runs, and
        ' each scan stops at its first hit.
        For i = 0 To chapterinfo.image_count - 1
            If Exif.GetExifData(genpathinfo.pathname.src & chapterinfo.imageinfos(i).filename, EarliestExifRec) Then
                If EarliestExifRec.validdate Then Exit For
            End If
        Next
        ' The backwards scan runs only when the forward scan ended on a valid date. With a single
        ' dated image, both records come from the same file.
        If EarliestExifRec.validdate Then
            For i = chapterinfo.image_count - 1 To 0 Step -1
                If Exif.GetExifData(genpathinfo.pathname.src & chapterinfo.imageinfos(i).filename, LatestExifRec) Then
                    If LatestExifRec.validdate Then Exit For
                End If
            Next
        End If
        ' Both records must have valid dates. For example, if the first dated image is from day 3
        ' and the last from day 4 of the same month, the latest's day.month.year is inserted
        ' before its time. On the same day, only its time follows the dash.
        If EarliestExifRec.validdate And LatestExifRec.validdate Then
            ' The result reads "day.month.year  h:m:s  -  h:m:s" with &nbsp; spacing. The end date
            ' is written only when day, month or year differ.
            s = EarliestExifRec.date_.day_ & "." & EarliestExifRec.date_.month_ & "." & EarliestExifRec.date_.year_ & "&nbsp;&nbsp;"
            s = s & EarliestExifRec.date_.hours & ":" & EarliestExifRec.date_.minutes & ":" & EarliestExifRec.date_.seconds
            s = s & "&nbsp;&nbsp;-&nbsp;&nbsp;"
            'is different date
            If EarliestExifRec.date_.year_ <> LatestExifRec.date_.year_ Or EarliestExifRec.date_.month_ <> LatestExifRec.date_.month_ Or EarliestExifRec.date_.day_ <> LatestExifRec.date_.day_ Then s = s & LatestExifRec.date_.day_ & "." & LatestExifRec.date_.month_ & "." & LatestExifRec.date_.year_ & "&nbsp;&nbsp;"
            s = s & LatestExifRec.date_.hours & ":" & LatestExifRec.date_.minutes & ":" & LatestExifRec.date_.seconds

            SetStdVarVal(varset, CHAPTER_DATERANGE, s)
        Else
            ResetStdVar(varset, CHAPTER_DATERANGE)
        End If

        If theGenAlbumParam.pdfmode Then
            ' VB's / is floating division and the Integer conversion rounds half to even. So rc =
            ' 3 gives 1.5 and then 2, rc = 5 gives 2.5 and then 2, and rc = 1 gives 0.5 and then
            ' 0, which is raised to 1 below.
            Dim TOCChapterCount As Integer = rc / 2
            If TOCChapterCount < 1 Then TOCChapterCount = 1
            SetStdVarVal(varset, CHAPTER_NESTING_LEVEL, StrInt(TOCChapterCount, 0))
        Else
            SetStdVarVal(varset, CHAPTER_NESTING_LEVEL, StrInt(rc, 0))
        End If

    End Sub

    'sets all settings for Scaled Pages
    Public Sub SetScaledChapterVars(ByRef varset As T_VarVals, ByRef genpathinfo As T_GenPathInfo, ByRef albumscheme As T_AlbumScheme, ByRef scaledpagescheme As T_ScaledAlbumScheme)
        Dim link As T_ImageInfo
        Dim relimagepath As String = ""
        Dim relimagesubchapterdir As String = ""
        Dim scaledimagedirname As String
        Dim scaledthumbnaildirname As String
        Dim scaledsubchapterdir As String = ""
        Dim scaledthumbnailsubchapterdir As String = ""
        ' The main picture path is split twice. The source split yields the image info used to
        ' name the scaled files. The destination split yields the subchapter directory, made
        ' relative to the destination path. Each link is that relative dir, a size-named image
        ' dir, a backslash and the scaled name.
        If IsStdVarDefined(varset, CHAPTER_MAINFULLPICFILENAME) Then
            SplitPathWithSubChapterDir(genpathinfo.pathname.src & GetStdVarVal(varset, CHAPTER_MAINFULLPICFILENAME), relimagepath, relimagesubchapterdir)
            SplitPathWithSubChapterDir(genpathinfo.pathname.dst & GetStdVarVal(varset, CHAPTER_MAINFULLPICFILENAME), scaledsubchapterdir, scaledthumbnailsubchapterdir)
            link = GetImageInfo(relimagepath, relimagesubchapterdir)
            Dim relDstDir As String = EvalRelLink(genpathinfo.pathname.dst, scaledsubchapterdir)
            scaledimagedirname = ConcatPathname(relDstDir, EvalImageDirName(scaledpagescheme.ScaledImageSize.width, scaledpagescheme.ScaledImageSize.height))
            SetStdVarVal(varset, CHAPTER_MAINFULLPIC_LINK, scaledimagedirname & "\" _
                   & EvalScaledImageName(link, scaledpagescheme.ScaledImageSize))
            Dim j As Integer
            ' Only the first picture scheme in the album scheme provides the page link. If there
            ' is none, CHAPTER_MAINFULLPAGE_LINK is not touched in this branch and keeps any
            ' earlier value.
            For j = 1 To albumscheme.actpageschemecount
                If albumscheme.pageschemes(j).type = Schemetype_pic Then
                    SetStdVarVal(varset, CHAPTER_MAINFULLPAGE_LINK, scaledimagedirname & "\" _
                                       & EvalPicturePageName(link, albumscheme, albumscheme.pageschemes(j).varindex))
                    Exit For
                End If
            Next
            scaledthumbnaildirname = ConcatPathname(relDstDir, EvalImageDirName(scaledpagescheme.thumbnailsize.width, scaledpagescheme.thumbnailsize.height))
            SetStdVarVal(varset, CHAPTER_MAINTHUMBNAIL_LINK, scaledthumbnaildirname & "\" _
                                       & EvalScaledImageName(link, scaledpagescheme.thumbnailsize))
        Else
            ResetStdVar(varset, CHAPTER_MAINFULLPIC_LINK)
            ResetStdVar(varset, CHAPTER_MAINFULLPAGE_LINK)
            ResetStdVar(varset, CHAPTER_MAINTHUMBNAIL_LINK)
        End If
    End Sub
    Public Sub SetScaledPageSchemeVars(ByRef varset As T_VarVals, ByRef scaledpagescheme As T_ScaledAlbumScheme)
        ' A count of zero or less leaves the percentage undefined instead of dividing by it. For
        ' example, 3 links per row passes 33.33… to StrInt with 0.
        If scaledpagescheme.LinksPerRow > 0 Then
            SetStdVarVal(varset, SCALEDSCHEME_LINKSPERROW_PERCENT, StrInt(100 / scaledpagescheme.LinksPerRow, 0))
        Else
            ResetStdVar(varset, SCALEDSCHEME_LINKSPERROW_PERCENT)
        End If
        If scaledpagescheme.ThumbnailsPerRow > 0 Then
            SetStdVarVal(varset, SCALEDSCHEME_THUMBNAILSPERROW_PERCENT, StrInt(100 / scaledpagescheme.ThumbnailsPerRow, 0))
        Else
            ResetStdVar(varset, SCALEDSCHEME_THUMBNAILSPERROW_PERCENT)
        End If
        '21.07.18 NEW
        Dim s2 As String = ""
        Dim s3 As String = ""
        ' GetScaledImageSizeStrings returns the full picture width and height as strings by
        ' reference. The thumbnail size below is formatted directly with StrInt instead.
        init.GetScaledImageSizeStrings(scaledpagescheme.ScaledImageSize, s2, s3)
        SetStdVarVal(varset, SCALEDSCHEME_FULLPICWIDTH, s2)
        SetStdVarVal(varset, SCALEDSCHEME_FULLPICHEIGHT, s3)
        SetStdVarVal(varset, SCALEDSCHEME_THUMBNAILWIDTH, StrInt(scaledpagescheme.thumbnailsize.width, 0))
        SetStdVarVal(varset, SCALEDSCHEME_THUMBNAILHEIGHT, StrInt(scaledpagescheme.thumbnailsize.height, 0))
    End Sub
    ''' <summary>
    ''' Builds the file name of sub-page pagenumber for every index scheme and stores it in that
    ''' scheme's page variable. If exactly one scaled scheme is configured, only the first index
    ''' scheme is named "index". Otherwise, each name is the scheme name plus "_" and the album
    ''' short name when several album schemes exist, and "_" plus the size key when several scaled
    ''' schemes exist.
    ''' </summary>
    Public Sub SetIndexPageVars(ByRef varset As T_VarVals, ByRef albumscheme As T_AlbumScheme, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef reldir As String, ByRef pagenumber As Integer)
        Dim relfn As String
        Dim pageschemeindex As Integer
        Dim isFirstScaledIndexPage As Boolean
        isFirstScaledIndexPage = True

        For pageschemeindex = 1 To albumscheme.actpageschemecount
            If albumscheme.pageschemes(pageschemeindex).type = Schemetype_index Then
                If theGenAlbumParam.config.actScaledSchemeCount = 1 And albumscheme.pageschemes(pageschemeindex).type = Schemetype_index And isFirstScaledIndexPage Then
                    relfn = "index"
                    isFirstScaledIndexPage = False
                Else
                    relfn = albumscheme.pageschemes(pageschemeindex).name
                    If theGenAlbumParam.config.differentAlbumSchemes > 1 Then relfn = relfn & "_" & albumscheme.shortname
                    If theGenAlbumParam.config.actScaledSchemeCount > 1 Then relfn = relfn & "_" & EvalIndexSizeKey(scaledpagescheme.ScaledImageSize.width, scaledpagescheme.ScaledImageSize.height)
                End If
                ' The suffix is pagenumber - 1, so page 1 has none, page 2 gets "_1" and page 3
                ' gets "_2", each followed by the configured HTML extension.
                If pagenumber > 1 Then relfn = relfn & "_" & StrInt(pagenumber - 1, 0)
                relfn = relfn & init.curDAIni.GenHTMLExt
                SetPageVarVal(varset, albumscheme.pageschemes(pageschemeindex).varindex, ConcatPathname(reldir, relfn))
            End If
        Next
    End Sub
    ''' <summary>
    ''' GenIndexPages calls this for every chapter regardless of image_count, so imageinfos(0) must
    ''' be accessible even for an empty chapter. It receives relpicdirname as an empty string there.
    ''' </summary>
    Public Sub SetChapterInitPicPageVars(ByRef varset As T_VarVals, ByRef albumscheme As T_AlbumScheme, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef chapterinfo As T_ChapterImageInfo, ByRef relpicdirname As String)
        '20.07.18
        Dim scaledimagedirname As String = EvalImageDirName(scaledpagescheme.ScaledImageSize.width, scaledpagescheme.ScaledImageSize.height)


        SetPicPageVars(varset, albumscheme, _
                       scaledimagedirname, _
                       relpicdirname, _
                       chapterinfo.imageinfos(0))

    End Sub
    ''' <summary>
    ''' Works like SetIndexPageVars but for index-main schemes. The first such scheme is always
    ''' named "index" and the rest use their scheme names, with no album, size or page suffixes.
    ''' </summary>
    Public Sub SetIndexMainPageVars(ByRef varset As T_VarVals, ByRef albumscheme As T_AlbumScheme, ByRef reldir As String)
        Dim relfn As String
        Dim pageschemeindex As Integer
        Dim isFirstIndexPage As Boolean
        isFirstIndexPage = True

        For pageschemeindex = 1 To albumscheme.actpageschemecount
            If albumscheme.pageschemes(pageschemeindex).type = Schemetype_indexmain Then
                If isFirstIndexPage Then
                    relfn = "index"
                    isFirstIndexPage = False
                Else
                    relfn = albumscheme.pageschemes(pageschemeindex).name
                End If
                relfn = relfn & init.curDAIni.GenHTMLExt
                SetPageVarVal(varset, albumscheme.pageschemes(pageschemeindex).varindex, ConcatPathname(reldir, relfn))
            End If
        Next
    End Sub
#End Region

#Region "HTML"


    ''' <summary>
    ''' Returns 0 when all pages are written. It returns 1 as soon as an output file cannot be
    ''' opened or the thumbnail section reports 1, and pages not yet reached are then skipped.
    ''' </summary>
    Public Function GenIndexPages(ByVal rc As Integer, ByRef genpathinfo As T_GenPathInfo, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef albumscheme As T_AlbumScheme, ByRef chapterinfo As T_ChapterImageInfo, ByRef chapterlinkinfo As T_ChapterLinkInfo, ByRef varset As T_VarVals, ByRef previewmode As Boolean) As Integer
        Dim relpicdirname As String = ""

        Dim prevpageref, nextpageref As String
        Dim subChapterIx As Integer
        Dim imageindex As Integer
        Dim subchaptermode, pageinfolast As Boolean
        Dim outpage As Integer
        Dim pageschemeindex As Integer
        Dim dstpagename As String
        Dim previouspagename As String = ""
        Dim htmlpagepathname As String
        Dim anzHtmlOutLines As Integer '20.07.18

        Dim hfo As Integer
        '26.02.17------
        GenIndexPages = 0
        Dim x As Integer = 0


        chapterlinkinfo.chapter_count = chapterlinkinfo.linkdirs.dst.curFileNodeCount

        ' The order matters: SetScaledChapterVars checks the CHAPTER_MAINFULLPICFILENAME value
        ' that SetChapterVars has just set or undefined.
        SetChapterVars(rc, varset, genpathinfo, chapterinfo)
        SetScaledPageSchemeVars(varset, scaledpagescheme)
        SetScaledChapterVars(varset, genpathinfo, albumscheme, scaledpagescheme)
        SetScaledChapterArrayVars(varset, genpathinfo.pathname.src, genpathinfo.pathname.dst, chapterinfo, scaledpagescheme)

        '21.07.18
        SetChapterInitPicPageVars(varset, albumscheme, scaledpagescheme, chapterinfo, relpicdirname)


        ' Start with the sub-page variables undefined. CHAPTER_MAXSUBPAGEINDEX stays undefined when the
        ' chapter fits on one page.
        ResetStdVar(varset, CHAPTER_CURSUBPAGEINDEX)
        ResetStdVar(varset, CHAPTER_MAXSUBPAGEINDEX)
        ResetStdVar(varset, CHAPTER_ISFIRSTSUBPAGE)


        ' Pagination pass. imageindex is the column in the current row, anzHtmlOutLines the row on
        ' the current page and outpage the page. For example, with 4 thumbnails per row and at
        ' most 2 rows, images 0–7 fill rows 1 and 2 of page 1. Image 8 would open row 3, so it
        ' starts page 2 at row 1.
        imageindex = 0
        subchaptermode = True
        outpage = 1
        subChapterIx = 0
        anzHtmlOutLines = 1
        For x = 0 To chapterinfo.image_count - 1
            pageinfolast = False
            ' AndAlso keeps subchapter(subChapterIx + 1) from being read past subchapter_count.
            ' Subchapters are matched from index 1 in order, so a later one is only recognised
            ' after the earlier ones have been reached.
            If subChapterIx + 1 <= chapterinfo.subchapter_count AndAlso x = chapterinfo.subchapter(subChapterIx + 1).fileindex Then
                pageinfolast = True
                subChapterIx = subChapterIx + 1
            End If
            ' A subchapter start forces a new row, except at images 0 and 1, where it continues
            ' the current row.
            If pageinfolast And x > 1 Then
                imageindex = 1
                anzHtmlOutLines = anzHtmlOutLines + 1
            Else
                imageindex = imageindex + 1
                If imageindex > scaledpagescheme.ThumbnailsPerRow Then
                    imageindex = 1
                    anzHtmlOutLines = anzHtmlOutLines + 1
                End If
            End If
            ' A limit of zero or less means unlimited rows, so every image stays on page 1.
            If scaledpagescheme.MaxThumbnailRowsPerPage > 0 Then
                If anzHtmlOutLines > scaledpagescheme.MaxThumbnailRowsPerPage Then
                    imageindex = 1
                    anzHtmlOutLines = 1
                    outpage = outpage + 1
                End If
            End If
            scaledpagescheme.chapterdata.subpageindex(x) = outpage
        Next

        ' maxpage is at least 1, so an empty chapter still gets one index page.
        scaledpagescheme.chapterdata.maxpage = outpage

        previouspagename = ""

        For pageschemeindex = 1 To albumscheme.actpageschemecount

            If albumscheme.pageschemes(pageschemeindex).type = Schemetype_index Then
                If ShouldPageBeGenerated(varset, albumscheme.pageschemes(pageschemeindex)) Then
                    ' CHAPTER_MAXSUBPAGEINDEX is defined only when the chapter needs more than one
                    ' page, and it is undefined again after each scheme.
                    If scaledpagescheme.chapterdata.maxpage > 1 Then
                        SetStdVarVal(varset, CHAPTER_MAXSUBPAGEINDEX, StrInt(scaledpagescheme.chapterdata.maxpage, 0))
                    End If

                    SetPageSchemeVars(varset, albumscheme.pageschemes(pageschemeindex), genpathinfo)

                    Dim firstdstpagename As String = ""
                    Dim startindex As Integer = -1
                    Dim endindex As Integer = -1
                    For outpage = 1 To scaledpagescheme.chapterdata.maxpage
                        ' Each page starts right after the last image of the previous page. startindex
                        ' and endindex start again at -1 for every scheme, because the Dim with
                        ' initializer runs again each time.
                        startindex = endindex + 1
                        ' The scan runs one index past the last image, so subpageindex must hold
                        ' at least image_count + 1 entries. It stops at the first image on a later
                        ' page and steps back one, leaving endindex on the last image of this page.
                        For endindex = startindex To chapterinfo.image_count
                            If scaledpagescheme.chapterdata.subpageindex(endindex) > outpage Then
                                endindex = endindex - 1
                                Exit For
                            End If
                        Next
                        ' When no later page is found, the For leaves endindex at image_count + 1, so
                        ' it is clamped to the last image.
                        If endindex >= chapterinfo.image_count Then
                            ' For an empty chapter this gives endindex = -1, but the thumbnail
                            ' section is skipped anyway because image_count is 0.
                            endindex = chapterinfo.image_count - 1
                        End If

                        nextpageref = ""
                        prevpageref = ""
                        If outpage > 1 Then prevpageref = previouspagename
                        If outpage < scaledpagescheme.chapterdata.maxpage Then
                            ' SetIndexPageVars writes the page variables of all index schemes. It
                            ' is called first for the next page, to read the link, and then for
                            ' the current page, so the current name is what stays in the variables
                            ' while the page is written.
                            SetIndexPageVars(varset, albumscheme, scaledpagescheme, "", outpage + 1)
                            nextpageref = GetPageVarVal(varset, albumscheme.pageschemes(pageschemeindex).varindex)
                        End If
                        SetIndexPageVars(varset, albumscheme, scaledpagescheme, "", outpage)
                        dstpagename = GetPageVarVal(varset, albumscheme.pageschemes(pageschemeindex).varindex)
                        ' firstdstpagename is passed to the navigation variables on every sub-page
                        ' as the chapter's first page.
                        If outpage = 1 Then firstdstpagename = dstpagename
                        SetPageVarVal(varset, albumscheme.pageschemes(pageschemeindex).varindex, dstpagename)

                        SetStdVarVal(varset, CHAPTER_CURSUBPAGEINDEX, StrInt(outpage, 0))

                        If outpage = 1 Then SetStdVarVal(varset, CHAPTER_ISFIRSTSUBPAGE, "1") Else ResetStdVar(varset, CHAPTER_ISFIRSTSUBPAGE)

                        'set Variables
                        SetChapterNaviVarVals(genpathinfo, varset, firstdstpagename, chapterlinkinfo.prevdir, chapterlinkinfo.nextdir, outpage, scaledpagescheme.chapterdata.maxpage, prevpageref, nextpageref)

                        If Not logx Is Nothing Then logx.WriteLine("...GenIndexPages ""{0}""+""{1}""", genpathinfo.pathname.dst, dstpagename)

                        htmlpagepathname = ConcatPathname(genpathinfo.pathname.dst, dstpagename)
                        ' The destination dir and page name are recorded, separated by a tab,
                        ' before the file is opened, so a page whose open fails is still listed.
                        GenHTMLFileList.Add(genpathinfo.pathname.dst & vbTab & dstpagename)


                        hfo = FileLib.OpenTextOutputFile(htmlpagepathname)
                        ' A negative handle means the file could not be opened. The function then
                        ' returns 1 and no further pages are written.
                        If hfo < 0 Then GenIndexPages = 1 : Exit Function

                        '15.09.18
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 1))
                        ' Together with block 1, blocks 2 to 5 form the part of the page before
                        ' the thumbnails and are evaluated against the sub-page variables set
                        ' above. Blocks 6 to 9 come after the thumbnails.
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 2))
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 3))
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 4))
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 5))


                        ' The thumbnail section gets only this page's image range, startindex to
                        ' endindex. If it returns 1, the open file is closed and the function ends
                        ' with 1.
                        If chapterinfo.image_count > 0 Then
                            If GenIndexThumbnailSection(hfo, varset, albumscheme, albumscheme.pageschemes(pageschemeindex), scaledpagescheme, genpathinfo, "", chapterinfo, _
                                                        startindex, _
                                                        endindex) = 1 Then
                                GenIndexPages = 1
                                FileClose(hfo)
                                Exit Function
                            End If
                        End If

                        ' Block 6 is printed only when the chapter has destination link dirs and
                        ' at least one image.
                        If chapterlinkinfo.linkdirs.dst.curFileNodeCount > 0 And chapterinfo.image_count > 0 Then '20.07.18
                            '15.09.18
                            Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 6))
                        End If
                        ' The hyperlink section is written only on the first sub-page, so the
                        ' chapter's links appear once.
                        If outpage = 1 Then GenIndexHyperlinkSection(hfo, varset, albumscheme, albumscheme.pageschemes(pageschemeindex), scaledpagescheme, genpathinfo, chapterlinkinfo)

                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 7))
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 8))
                        Print(hfo, EvalCode(varset, albumscheme.pageschemes(pageschemeindex).codes, 9))

                        FileClose(hfo)

                        ' The name saved here becomes the previous-page link of the next sub-page
                        ' of the same scheme. It is cleared for the first page by the outpage > 1
                        ' test.
                        previouspagename = dstpagename
                    Next
                    ' Undefining the sub-page variables after each scheme means the next scheme
                    ' and the next chapter start without them.
                    ResetStdVar(varset, CHAPTER_CURSUBPAGEINDEX)
                    ResetStdVar(varset, CHAPTER_MAXSUBPAGEINDEX)
                    ResetStdVar(varset, CHAPTER_ISFIRSTSUBPAGE)
                End If
            End If
        Next
    End Function


#End Region

End Module
