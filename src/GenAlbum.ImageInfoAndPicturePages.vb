Partial Module GenAlbum

    Function ReadDirDscFile(ByRef srcpathname As String, ByRef DigiAlbumDirDscIniFile As T_IniFile) As Integer
        Dim p As String
        Dim ret As Integer

        p = srcpathname
        ' A path of one character gets no backslash appended, so only longer paths are treated as
        ' directories needing a separator.
        If Len(p) > 1 Then
            If Right$(p, 1) <> "\" Then
                p = p & "\"
            End If
        End If
        DigiAlbumDirDscIniFile.setFilePath(p & curDAIni.DirDscName)
        ' Falls back to "_transalb_.dsc" when the configured name cannot be read, and returns -1
        ' only if both reads fail, otherwise 0. The ini object keeps the path of the last file
        ' tried.
        If DigiAlbumDirDscIniFile.Read < 0 Then
            DigiAlbumDirDscIniFile.setFilePath(p & "_transalb_.dsc")
            If DigiAlbumDirDscIniFile.Read < 0 Then
                ret = -1
            End If
        End If

        Return ret
    End Function

    Function EvalHTMLPrintPath(ByRef pathname As String) As String
        Dim p As String


        ' Turns a Windows path into URL form and trims one trailing slash, so "a\b\" becomes
        ' "a/b", while "\" alone stays "/".
        p = Replace$(pathname, "\", "/")
        If Len(p) > 1 Then
            If Right$(p, 1) = "/" Then
                p = Left$(p, Len(p) - 1)
            End If
        End If

        Return p
    End Function

    Sub GetRelLinkInfo(ByVal srcpathname_to As String, ByVal dstpathname_to As String, ByVal dstpathname_from As String, ByRef hyperlink As String, ByRef printlink As String)
        Dim d1 As String = ""
        Dim d2 As String = ""

        ' Only printlink is used from GetDirPrintInfo; the two directory outputs are discarded.
        GetDirPrintInfo(srcpathname_to, dstpathname_to, printlink, d1, d2)
        hyperlink = EvalRelLink(dstpathname_from, dstpathname_to)
        hyperlink = ReplaceString(hyperlink, "\", "/")
    End Sub

    Function GetDstRelPathname(ByRef pathname As String) As String

        Dim t As String
        Dim ret As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim specialroot As Boolean

        j = Len(pathname)
        ' Walks the path from right to left one component at a time, with j marking the end of the
        ' current component. The loop stops at the first backslash, so the text before it is never
        ' tested as a root.
        Do
            If j < 1 Then
                Exit Do
            End If
            i = InStrRev(pathname, "\", j)
            If i > 0 Then
                t = Mid$(pathname, i + 1, j - i)
                If t = curDAIni.GenRoot Or t = curDAIni.GenPDFRoot Or t = curDAIni.GenIndexPrintRoot Then
                    ' Returns what follows the root component. If GenRoot were "gen",
                    ' "C:\a\gen\x\y.jpg" yields "x\y.jpg"; a path ending in the root yields "" and
                    ' stays empty because specialroot is set.
                    ret = Mid$(pathname, j + 2)
                    specialroot = True
                    Exit Do
                ElseIf Left$(t, Len(XLinkDirPrefix)) = XLinkDirPrefix Then
                    ' t contains the XLink directory, the pathname following here is directory relative for that XLink entry
                    j = InStr(Len(XLinkDirPrefix) + 1, t, "_")
                    If j > 0 Then
                        ' Got a subdir below the XLink directory
                        ret = Mid$(pathname, i + 1 + j)
                        specialroot = True
                        Exit Do
                    End If
                End If
                j = i - 1
            Else
                Exit Do
            End If
        Loop
        ' With no recognised root anywhere, the full input path is returned unchanged.
        If ret = "" And Not specialroot Then
            ret = pathname
        End If

        Return ret

    End Function

    Function GetImageInfo(ByVal pathname As String, ByVal filename As String) As T_ImageInfo
        Dim dscinifile As New T_IniFile(100)
        Dim fromdatefilename As String
        Dim imagetype As String = ""
        Dim dscpathname As String
        Dim titleinfo As String
        Dim hWnd As Integer
        Dim descinfo As String
        Dim addlink As String
        Dim h, w As Integer
        Dim keys As String ' Comma separated list of keywords
        Dim ret As Integer

        Dim quality As String
        Dim originality As String
        Dim rotation As String
        Dim takedatefromfilename As String

        Dim imageinfo As New T_ImageInfo

        imageinfo.valid = False
        imageinfo.filename = filename

        ' An empty pathname stays empty, so the file name is then used as given.
        If pathname <> "" And Right(pathname, 1) <> "\" Then
            pathname = pathname + "\"
        End If

        ' The sidecar file has the image's base name with a .dsc extension, for example
        ' "sub\a.jpg" gives "sub\a.dsc". The image extension is kept in imageinfo.ext.
        dscpathname = FileLib.SplitExtension(pathname + filename, imagetype) & ".dsc"
        imageinfo.ext = imagetype
        dscinifile.setFilePath(dscpathname)

        ' The result of Read is not checked; the keys below are read either way, with their
        ' defaults.
        ret = dscinifile.Read
        descinfo = ""
        titleinfo = ""
        keys = ""
        quality = ""
        originality = ""
        rotation = ""
        takedatefromfilename = ""
        addlink = ""

        titleinfo = dscinifile.GetKey("Title", "")
        ' A title starting with "%%%" is left exactly as stored; any other title gets each "<br>"
        ' turned into a line break.
        If Left(titleinfo, Len("%%%")) <> "%%%" Then
            titleinfo = Replace(titleinfo, "<br>", vbCrLf)
        End If

        descinfo = dscinifile.GetKey("Description", "")
        If Left(descinfo, Len("%%%")) <> "%%%" Then
            descinfo = Replace(descinfo, "<br>", vbCrLf)
        End If

        keys = dscinifile.GetKey("Keys", "")
        quality = dscinifile.GetKey("Quality", "0")
        originality = dscinifile.GetKey("Originality", "0")
        rotation = dscinifile.GetKey("Rotation", "0")
        takedatefromfilename = dscinifile.GetKey("TakeDateFromFilename", "")
        addlink = dscinifile.GetKey("AddLink", "")

        If addlink <> "" Then
            Dim ofs As Integer

            ' When the image file name carries a subdirectory, AddLink is made relative to it. For
            ' example, "sub\a.jpg" with AddLink "b.html" gives "sub\b.html".
            ofs = InStr(imageinfo.filename, "\")
            If ofs > 0 Then
                addlink = Left$(imageinfo.filename, ofs) & addlink
            End If
        End If

        ' The string is converted on assignment. Negative angles are mapped into the positive
        ' range, so "-90" becomes 270.
        imageinfo.rotation = rotation
        If imageinfo.rotation < 0 Then
            imageinfo.rotation = imageinfo.rotation + 360
        End If
        imageinfo.qual = 0
        imageinfo.orig = 0
        If quality <> "" Then
            imageinfo.qual = quality
        End If
        If originality <> "" Then
            imageinfo.orig = originality
        End If
        imageinfo.takedatefromfilename = False
        If takedatefromfilename = "1" Then
            imageinfo.takedatefromfilename = True
        End If
        imageinfo.title = titleinfo
        imageinfo.desc = descinfo
        imageinfo.rawfilename = GetRawFilename(filename)
        imageinfo.addlink = addlink

        ' Determine image width and height
        hWnd = -2
        ' The size lookup reports success with 1. The image is marked valid only when that
        ' succeeds and both dimensions are positive, so a readable file of zero size stays
        ' invalid.
        ret = ImgLib.ImgLib_GetFileImageSize(hWnd, pathname & imageinfo.filename, w, h)
        If ret <> 1 Then
            Log.Write("ImgLib_GetFileImageSize: Fehler beim Öffnen " & pathname & imageinfo.filename)
        ElseIf w > 0 And h > 0 Then
            imageinfo.origImgSize.width = w
            imageinfo.origImgSize.height = h
            imageinfo.valid = True
        End If

        Return imageinfo
    End Function


    Function RemoveLeadingNumber(ByRef name As String) As String
        Dim i As Integer
        Dim ofs As Integer
        Dim ret As String

        ret = name
        ' A space within the first three characters takes precedence; an underscore is checked
        ' only when no such space exists.
        ofs = InStr(name, " ")
        If ofs < 1 Or ofs > 3 Then
            ofs = InStr(name, "_")
            If ofs < 1 Or ofs > 3 Then
                Return ret
            End If
        End If

        ' At most two leading digits are removed. "07 Beach" gives "Beach" and "123 x" stays
        ' unchanged. If the separator is the first character, the loop is empty and only that
        ' separator is dropped.
        For i = 1 To ofs - 1
            If (Mid$(name, i, 1) < "0") Or (Mid$(name, i, 1) > "9") Then
                Return ret
            End If
        Next

        ret = Mid(name, ofs + 1)
        Return ret
    End Function

    Function GetRawfilenameWithDate(ByRef filename As String) As String
        Dim ofs As Integer
        Dim t1 As String
        Dim ret As String
        Dim extension As String

        ' Keeps only the file part of the name, drops the extension and any leading number, but
        ' unlike GetRawFilename it keeps a date prefix.
        ofs = InStrRev(filename, "\")
        If ofs > 0 Then
            t1 = Mid(filename, ofs + 1)
        Else
            t1 = filename
        End If

        extension = ""
        t1 = FileLib.SplitExtension(t1, extension)

        ' Remove numbering
        t1 = RemoveLeadingNumber(t1)
        ret = t1

        Return ret
    End Function

    Function GetRawFilename(ByRef filename As String) As String
        Dim ofs As Integer
        Dim t1 As String
        Dim ret As String
        Dim extension As String

        ofs = InStrRev(filename, "\")
        If ofs > 0 Then
            t1 = Mid(filename, ofs + 1)
        Else
            t1 = filename
        End If

        extension = ""
        t1 = FileLib.SplitExtension(t1, extension)

        ' Remove numbering
        t1 = RemoveLeadingNumber(t1)

        ' remove filename date
        If exif.HasFilenameDateFormat(t1) Then
            ' Drops the first 15 characters matched by the filename date format, and then one
            ' separator. If a single character remains, it is cleared as well.
            t1 = Mid$(t1, 16)
            If Left$(t1, 1) = "_" Or Left$(t1, 1) = " " Then
                t1 = Mid(t1, 2)
            ElseIf Len(t1) = 1 Then
                t1 = ""
            End If
        End If

        ' Camera prefixes are each tested once in this order, so "IMG_0456" becomes "_0456" and
        ' the underscore loop below reduces it to "0456".
        If Left$(t1, 3) = "IMG" Then
            t1 = Mid$(t1, 4)
        End If

        If Left$(t1, 3) = "DSC" Then
            t1 = Mid$(t1, 4)
        End If

        If Left$(t1, 3) = "MVI" Then
            t1 = Mid$(t1, 4)
        End If

        If UCase$(Right$(t1, 4)) = ".THM" Then
            t1 = Left$(t1, Len(t1) - 4)
        End If

        ' Leading underscores are removed, but one character is always kept, so "_" alone
        ' survives.
        Do While Len(t1) > 1
            If Left$(t1, 1) = "_" Then
                t1 = Mid(t1, 2)
            Else
                Exit Do
            End If
        Loop

        ret = t1

        Return ret
    End Function

    Function GetImageInfoSubstTitle(ByRef imageinfo As T_ImageInfo, ByRef Index As Integer, ByRef maxcount As Integer) As String
        Dim t As String = ""

        If imageinfo.title <> "" Then
            t = imageinfo.title + " "
        ElseIf imageinfo.desc <> "" Then
            t = imageinfo.desc + " "
        End If

        ' Prefers the title and falls back to the description. Index is zero based, so index 4 of
        ' 20 with title "Sunset" gives "Sunset (5/20)".
        GetImageInfoSubstTitle = t & "(" & StrInt(Index + 1, 0) & "/" & StrInt(maxcount, 0) & ")"
    End Function

    ' Evaluates the relativ pathname of the current image by calculating the difference of both directory names
    Function EvalRelLink(ByVal srcpath As String, ByVal dstpath As String) As String
        Dim s As String
        Dim ofs As Integer
        Dim i As Integer

        s = ""
        ' Directories are compared case-insensitively as prefixes. A trailing backslash is added
        ' so that "a\b" does not match "a\bc\...".
        If Len(srcpath) > 0 And Right(srcpath, 1) <> "\" Then
            srcpath = srcpath & "\"
        End If
        Do
            If ((Len(srcpath) <= Len(dstpath)) And (Left$(LCase(dstpath), Len(srcpath)) = LCase(srcpath))) Then
                s = s & Mid$(dstpath, Len(srcpath) + 1)
                Exit Do
            Else
                ' Each step up adds "..\" and cuts srcpath back to its parent. From "C:\a\b" to
                ' "C:\a\c\x.htm", one step gives "..\c\x.htm". From "sub" to "" the result is
                ' "..\".
                s = s + "..\"
                ofs = 0
                For i = Len(srcpath) - 1 To 1 Step -1
                    If Mid$(srcpath, i, 1) = "\" Then
                        ofs = i
                        Exit For
                    ElseIf Mid$(srcpath, i, 1) = ":" Then
                        ' Reaching a drive colon before any backslash means there is no common
                        ' prefix, so dstpath is returned unchanged.
                        s = dstpath
                        Exit Do
                    End If
                Next i
                If ofs > 0 Then
                    srcpath = Left$(srcpath, ofs)
                Else
                    ' A relative srcpath with no backslash left becomes "", which matches any
                    ' dstpath in the next pass.
                    srcpath = ""
                End If
            End If
        Loop

        Return s
    End Function

    Function EvalImageDirName(ByVal width As Integer, ByVal height As Integer) As String
        ' The size key is wrapped in underscores, for example 800 by 600 gives "_800x600_".
        EvalImageDirName = "_" & EvalIndexSizeKey(width, height) & "_"
    End Function

    Function EvalIndexSizeKey(ByRef width As Integer, ByRef height As Integer) As String
        ' Pairs of non-positive values select fixed keys only when both values are equal to -1, -2
        ' or 0. A mixed pair such as 800 and 0 gives "UNDEFINED".
        If width <= 0 Or height <= 0 Then
            If width = -1 And height = -1 Then
                EvalIndexSizeKey = "origlink"
            ElseIf width = -2 And height = -2 Then
                EvalIndexSizeKey = "origcopy"
            ElseIf width = 0 And height = 0 Then
                EvalIndexSizeKey = "origsize"
            Else
                EvalIndexSizeKey = "UNDEFINED"
            End If
        Else
            EvalIndexSizeKey = StrInt(width, 0) & "x" & StrInt(height, 0)
        End If
    End Function

    Function GetSubDir(ByRef filename As String) As String
        Dim s As String = ""
        Dim i As Integer
        ' Returns the text before the first backslash, so "sub\a.jpg" gives "sub" and a plain name
        ' gives "".
        i = InStr(filename, "\")
        If i > 0 Then
            s = Left$(filename, i - 1)
        End If
        GetSubDir = s

    End Function

    ''' <summary>
    ''' Returns 0 on success and 1 on abort or when an output file cannot be opened. cur_imageindex
    ''' is zero based and max_imageindex is the image count, so a next link exists only while
    ''' cur_imageindex &lt; max_imageindex - 1.
    ''' </summary>
    Function GenPicturePages(ByRef imageinfos() As T_ImageInfo, ByRef cur_imageindex As Integer, ByRef max_imageindex As Integer, ByRef cur_schemeindex As Integer, ByRef genpathinfo As T_GenPathInfo, ByRef thumbnaildirname As String, ByRef imagedirname As String, ByRef albumscheme As T_AlbumScheme, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef varset As T_VarVals) As Integer
        Dim ret As Integer
        Dim i As Integer
        Dim k As Integer
        Dim m, p As String
        Dim dstdir As String
        Dim dstfile As String
        Dim actpage As String
        Dim next_actpage As String
        Dim prev_actpage As String
        Dim refpath As String
        Dim idxpath As String
        Dim hndl As Integer
        Dim progressinfo As String
        Dim pathinfo As T_GenPathInfo

        Dim specialCase As String
        Dim indexrelpath As String

        Dim actdesc As String
        Dim prevdesc As String
        Dim nextdesc As String
        Dim indexpage As String
        Dim indexdirname As String
        Dim dstb As String
        Dim subpageindex As Integer

        ret = 0

        ' ------------------------ Index abhängige Variablen erzeugen -----------------------
        specialCase = GetSubDir(imageinfos(cur_imageindex).filename)
        ' An image inside a subdirectory sits one level deeper, so its links to the index must
        ' climb with "..".
        If specialCase <> "" Then
            indexrelpath = ".."
        Else
            indexrelpath = ""
        End If


        dstdir = genpathinfo.pathname.dst & imagedirname & "\"

        SetPicVars(genpathinfo.pathname.src, dstdir, imageinfos(cur_imageindex), varset, scaledpagescheme, cur_imageindex, max_imageindex, "", indexrelpath, "..\" & thumbnaildirname, "")

        ' ------------------------ Index-Main abhängige Variablen erzeugen -----------------------
        indexpage = ".."
        SetIndexMainPageVars(varset, DigiAlbumSchemes(theGenAlbumParam.config.mainschemeindex), indexpage)

        subpageindex = scaledpagescheme.chapterdata.subpageindex(cur_imageindex)
        SetIndexPageVars(varset, albumscheme, scaledpagescheme, ConcatPathname(indexpage, indexrelpath), subpageindex)

        SetPicPageVars(varset, albumscheme, indexrelpath, "", imageinfos(cur_imageindex))

        ret = 0
        m = imageinfos(cur_imageindex).filename
        dstfile = dstdir & m
        SetStdVarVal(varset, PIC_TITLE, GetImageInfoSubstTitle(imageinfos(cur_imageindex), cur_imageindex, max_imageindex))
        actdesc = ""
        pathinfo = genpathinfo
        ' pathinfo is a copy whose destination includes the image's subdirectory, so the page
        ' scheme variables point at where the page really lies.
        pathinfo.pathname.dst = ConcatPathname(ConcatPathname(genpathinfo.pathname.dst, specialCase), imagedirname)

        For i = 1 To albumscheme.actpageschemecount
            If albumscheme.pageschemes(i).type = Schemetype_pic Then
                ' The running page number combines scheme and image. For example, scheme 2 with 20
                ' images at index 3 reports page 23.
                If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, genpathinfo.pathname.src & " Page #" & StrInt((cur_schemeindex - 1) * max_imageindex + cur_imageindex, 0)) Then
                    ret = 1

                    Return ret
                End If
                SetPageSchemeVars(varset, albumscheme.pageschemes(i), pathinfo)
                dstfile = EvalPicturePageName(imageinfos(cur_imageindex), albumscheme, albumscheme.pageschemes(i).varindex)
                actpage = "undefined"
                next_actpage = ""
                prev_actpage = ""
                nextdesc = ""
                prevdesc = ""
                If cur_imageindex > 0 Then
                    ' Add TITLE and DESCRIPTION FOR PREV PICTURE
                    SplitPath(EvalPicturePageName(imageinfos(cur_imageindex - 1), albumscheme, albumscheme.pageschemes(i).varindex), actdesc, prev_actpage)
                    prev_actpage = ConcatPathname(EvalRelLink(specialCase, actdesc), prev_actpage)
                    SetStdVarVal(varset, CUR_PREVPAGE_LINK, prev_actpage)
                    prevdesc = GetImageInfoSubstTitle(imageinfos(cur_imageindex - 1), cur_imageindex - 1, max_imageindex)
                    SetStdVarVal(varset, CUR_PREVTITLE, prevdesc)
                Else
                    ' At the first or last image, the previous or next variables are cleared, so
                    ' values from an earlier call do not leak into this page.
                    ResetStdVar(varset, CUR_PREVPAGE_LINK)
                    ResetStdVar(varset, CUR_PREVTITLE)
                End If
                If cur_imageindex < max_imageindex - 1 Then
                    ' Add TITLE and DESCRIPTION FOR NEXT PICTURE
                    SplitPath(EvalPicturePageName(imageinfos(cur_imageindex + 1), albumscheme, albumscheme.pageschemes(i).varindex), actdesc, next_actpage)
                    next_actpage = ConcatPathname(EvalRelLink(specialCase, actdesc), next_actpage)
                    SetStdVarVal(varset, CUR_NEXTPAGE_LINK, next_actpage)
                    nextdesc = GetImageInfoSubstTitle(imageinfos(cur_imageindex + 1), cur_imageindex + 1, max_imageindex)
                    SetStdVarVal(varset, CUR_NEXTTITLE, nextdesc)
                Else
                    ResetStdVar(varset, CUR_NEXTPAGE_LINK)
                    ResetStdVar(varset, CUR_NEXTTITLE)
                End If

                If ShouldPageBeGenerated(varset, albumscheme.pageschemes(i)) Then
                    actpage = dstdir & dstfile
                    ' Each written page is recorded as directory and file separated by a tab.
                    GenHTMLFileList.Add(dstdir & vbTab & dstfile)
                    hndl = OpenTextOutputFile(actpage)
                    ' The index variables below are set again and 1 reports the failure.
                    If hndl < 0 Then
                        ret = 1
                        Exit For
                    End If
                    ' The page is assembled from the scheme's code sections 1 to 5 and 7 to 9, in
                    ' that order, each evaluated against the current variable set.
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 1))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 2))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 3))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 4))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 5))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 7))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 8))
                    Print(hndl, EvalCode(varset, albumscheme.pageschemes(i).codes, 9))
                    FileClose(hndl)
                End If
            End If
        Next i

        ' ------------------------ Index-Main abhängige Variablen erzeugen -----------------------
        SetIndexMainPageVars(varset, DigiAlbumSchemes(theGenAlbumParam.config.mainschemeindex), "")
        ' ------------------------ Index abhängige Variablen erzeugen -----------------------
        SetIndexPageVars(varset, albumscheme, scaledpagescheme, "", 1)

        GenPicturePages = ret
    End Function

End Module
