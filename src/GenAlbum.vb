'Beschreibung des Albums:
'Top:
'main.ini
'top.dsc
'
'Für Wurzel- und Kapitel-Verzeichnis:
'[NN_]dir.dsc
'nächstes Kapitel
'zurück
'top
'<Datum, zahl Fotos, beschreibung)
'Bild
'=========================
'config.ini -> genparam.config
'commondir
'
'albumparam.name
'albumparam.rootdir
'albumparam.srcrootpath
'albumparam.commonfilesdir
'
'genparam.filenodelist
'genparam.currentfilenodeindex
'
Partial Module GenAlbum
    ''' <summary>
    ''' Extended log writer, opened only when GenDebug &gt; 1 and otherwise Nothing; every write in
    ''' this module checks it for Nothing first, and GenerateAlbum closes and resets it at the end.
    ''' </summary>
    Private logx As System.IO.TextWriter
    ''' <summary>
    ''' Counter handed to the progress dialog for every directory entry examined in
    ''' ScanDirForAlbumFileNodes.
    ''' </summary>
    Public GlobProgressCounter As Integer
    Private Const MaxSubChaptersInDir As Integer = 20
    Private Const MaxXLinks As Integer = 20
    Private Const XLinkDirPrefix As String = "$_"
    Private Const XLinkSupport As Boolean = True
    ''' <summary>
    ''' ScanRecursiveDirAndGenAlbumChapter returns 1 once rc exceeds this value, so depths 0 through
    ''' 40 are processed and depth 41 aborts the run.
    ''' </summary>
    Private Const GenAlbumMaxRecursiveNesting As Integer = 40
    ''' <summary>
    ''' Module-wide parameter set used by the recursion and by GenPDF; GenerateAlbum assigns it
    ''' before the scan starts, so it is only valid during or after a run.
    ''' </summary>
    Public theGenAlbumParam As T_GenAlbum
    Public Const CommonFilesDir As String = "_common_"
    Private Const GenNoImageFlag As Boolean = False
    Private Const ExtLogFile As String = "c:\temp\digialbum_ext.log"
    Public Const DigialbumStopFile As String = "STOP_DIGIALBUM"
    Private Const rootPathSeparatorChar As String = vbTab
    Private theIndexPrinter As New fotobuch_main.IndexPrinter

    ''' <summary>
    ''' Drives a whole generation run in one of three modes: PDF when the config name contains "PDF"
    ''' (for example "Album PDF A4"), index prints when indexmode is set, and HTML otherwise. The
    ''' order matters: the output root is fixed and created, common files are copied or the index
    ''' printer is initialised, the shared parameter copy and the sorted-out log are set up, and
    ''' only then does the recursive scan start at depth 0.
    ''' </summary>
    Public Sub GenerateAlbum(ByRef GenAlbumParam As T_GenAlbum)
        Dim genpathinfo As T_GenPathInfo
        Dim prevdir As T_PathSrcDst
        Dim nextdir As T_PathSrcDst
        Dim olderror As Integer
        Dim ret As Integer

        logx = Nothing

        GenHTMLFileList = New ArrayList

        ' The log file path is fixed, so two runs with extended logging overwrite each other's
        ' log.
        If curDAIni.GenDebug > 1 Then logx = New System.IO.StreamWriter(ExtLogFile)
        If logx IsNot Nothing Then
            Log.Write("Extended logging to c:\temp\digialbum_ext.log activated!")
        End If

        SetGlobStdVarVal(9, GenAlbumParam.config.desc)

        If InStr(GenAlbumParam.config.name, "PDF") > 0 Then GenAlbumParam.pdfmode = True Else GenAlbumParam.pdfmode = False

        ' The album name becomes the description used for the root directory.
        GenAlbumParam.defaultrootdirdsc = curDigiAlbum.Albumname

        If GenAlbumParam.indexmode = False Then
            If GenAlbumParam.pdfmode = True Then
                Log.Write("Erzeuge PDF-Dokument für Pfad '" & GenAlbumParam.srcrootpath & "' in '" & GenAlbumParam.dstrootpath & "'")
                GenAlbumParam.rootdir = curDAIni.GenPDFRoot
            Else
                Log.Write("Erzeuge HTML-Seiten für Pfad '" & GenAlbumParam.srcrootpath & "' in '" & GenAlbumParam.dstrootpath & "'")
                GenAlbumParam.rootdir = curDAIni.GenRoot
            End If
            ' dstrootpath is joined to rootdir without a separator, so it must end with a
            ' backslash: "D:\out\" with GenRoot "html" gives "D:\out\html\_common_". In index mode
            ' commonfilesdir is not set here.
            GenAlbumParam.commonfilesdir = GenAlbumParam.dstrootpath & GenAlbumParam.rootdir & "\" & CommonFilesDir
        Else
            Log.Write("Erzeuge Index-Prints für Pfad '" & GenAlbumParam.srcrootpath & "' in '" & GenAlbumParam.dstrootpath & "'")
            GenAlbumParam.rootdir = "_index_"
        End If

        ret = CreateDirPath(GenAlbumParam.dstrootpath & GenAlbumParam.rootdir)

        If GenAlbumParam.indexmode = False Then
            CopyCommonFiles(GenAlbumParam)
        Else
            theIndexPrinter.init(GenAlbumParam.dstrootpath & GenAlbumParam.rootdir & "\", _
                GenAlbumParam.indexparms.dst_width, _
                GenAlbumParam.indexparms.dst_height, _
                GenAlbumParam.indexparms.background_color, _
                GenAlbumParam.indexparms.font_color, _
                GenAlbumParam.indexparms.rel_dst_to_src, _
                GenAlbumParam.indexparms.fontsize_pagination, _
                GenAlbumParam.indexparms.fontsize_chaptertitle, _
                GenAlbumParam.indexparms.fontsize_chapterdesc, _
                GenAlbumParam.indexparms.fontsize_imagedesc _
                )
        End If
        ' Despite its name, olderror holds the previous thread priority; it is restored after the
        ' scan. -1 is the Win32 below-normal priority level.
        olderror = GetThreadPriority(GetCurrentThread)
        Dim x = SetThreadPriority(GetCurrentThread, -1)
        genpathinfo = New T_GenPathInfo
        genpathinfo.rootpath.src = GenAlbumParam.srcrootpath
        ' Root and current paths start out equal, and the empty backpathname marks the root
        ' chapter as having no parent.
        genpathinfo.rootpath.dst = GenAlbumParam.dstrootpath & GenAlbumParam.rootdir & "\"
        genpathinfo.pathname.src = genpathinfo.rootpath.src
        genpathinfo.pathname.dst = genpathinfo.rootpath.dst

        genpathinfo.commonfilesdir = GenAlbumParam.commonfilesdir
        genpathinfo.backpathname.src = ""
        genpathinfo.backpathname.dst = ""
        ' Must happen before the scan, because the recursive functions read the mode and the log
        ' handle from theGenAlbumParam and not from the parameter.
        theGenAlbumParam = GenAlbumParam
        theGenAlbumParam.fh_log_sorted_out = OpenTextOutputFile(EvalTempPath() & "digialbum_sorted_out.txt")
        prevdir = New T_PathSrcDst
        nextdir = New T_PathSrcDst
        ' Empty prev/next entries give the root chapter no neighbour links.
        ret = ScanRecursiveDirAndGenAlbumChapter(0, genpathinfo, prevdir, nextdir)
        ' The handle is reset to -1 so that no later code writes to a closed file.
        If theGenAlbumParam.fh_log_sorted_out >= 0 Then FileClose(theGenAlbumParam.fh_log_sorted_out) : theGenAlbumParam.fh_log_sorted_out = -1
        Dim y = SetThreadPriority(GetCurrentThread, olderror)


        ' A nonzero ret comes from the depth limit, a user abort or a failing chapter generator.
        ' Only index printing is finished on success; PDF generation and opening index.htm still
        ' run after an abort.
        If ret <> 0 Then
            Log.Write("Abbruch!")
        Else
            If GenAlbumParam.indexmode = True Then theIndexPrinter.finish()
            Log.Write("Erfolgreich!")
        End If
        If GenAlbumParam.pdfmode = True Then
            GenPDF()
        Else
            If GenAlbumParam.indexmode = False Then
                ' index.htm is opened directly under dstrootpath, not under rootdir.
                ShellOpen.Start(theGenAlbumParam.dstrootpath & "index.htm")
            End If
        End If

        If logx IsNot Nothing Then
            logx.Close()
        End If
        logx = Nothing
    End Sub


    ''' <summary>
    ''' Reset at the start of each GenerateAlbum run; GenPDF reads it as the list of pages for the
    ''' book.
    ''' </summary>
    Private GenHTMLFileList As ArrayList

    ''' <summary>
    ''' Builds the converter's book file from the scheme's pdf.book.ini template plus the sorted
    ''' page list. It then writes a batch file that repeats the command, runs the converter, and
    ''' opens the resulting digialbum.pdf.
    ''' </summary>
    Public Sub GenPDF()
        Dim fh_scrbook, fh_book, fh As Integer
        Dim bookpathname As String
        Dim l_frombook As String
        Dim i As Integer
        Dim o As Object
        Dim cmd, batchfile As String

        Dim sortedTransalbList As New ArrayList
        Dim s As String
        Dim scrfilenode As String
        Dim current_scheme_id As Integer
        Dim pdfoutputfile As String
        Dim n As String = vbCrLf

        For Each o In GenHTMLFileList
            scrfilenode = o.ToString
            s = ReplaceString(scrfilenode, "_", n)
            sortedTransalbList.Add(s)
        Next

        sortedTransalbList.Sort()

        i = 0
        For Each o In sortedTransalbList
            i += 1
        Next ' o

        ' Page width and JPEG quality always come from the first scaled scheme, index 1.
        current_scheme_id = theGenAlbumParam.config.scaledSchemes(1).schemeindex
        bookpathname = DigiAlbumConfigDir & "scheme_" & DigiAlbumSchemes(current_scheme_id).name & "\pdf.book.ini"
        Dim fo_book As String = theGenAlbumParam.dstrootpath & curDAIni.GenPDFRoot & "\pdf.book"

        pdfoutputfile = theGenAlbumParam.dstrootpath & "digialbum.pdf"

        fh_scrbook = OpenTextInputFile(bookpathname)
        ' A missing template or an unwritable book file ends silently; if the output fails to
        ' open, the already opened template is closed first.
        If fh_scrbook < 0 Then Exit Sub
        fh_book = OpenTextOutputFile(fo_book)
        If fh_book < 0 Then FileClose(fh_scrbook) : Exit Sub

        ' transform pdf.book.ins to pdf.book
        Do While EOF(fh_scrbook) = False
            l_frombook = LineInput(fh_scrbook)
            l_frombook = ReplaceString(l_frombook, "$(PDF_OUTPUTFILE)", pdfoutputfile)
            ' Pixel width is the scaled image width times the ini factor, e.g. 800 × "1.5" gives
            ' 1200. Val reads the factor with a dot as the decimal separator.
            l_frombook = ReplaceString(l_frombook, "$(PDF_PAGE_PIXEL_WIDTH)", StrInt(CInt(theGenAlbumParam.config.scaledSchemes(1).ScaledImageSize.width * Val(curDAIni.PDFPixelWidthFactor)), 0))
            l_frombook = ReplaceString(l_frombook, "$(PDF_JPEG_QUALITY)", StrInt(theGenAlbumParam.config.scaledSchemes(1).imgsetting.imagequality, 0))

            ' Backslashes become forward slashes on every template line, including the inserted
            ' output path.
            l_frombook = ReplaceString(l_frombook, "\", "/")
            PrintLine(fh_book, l_frombook)
        Loop
        FileClose(fh_scrbook)
        For Each o In sortedTransalbList
            l_frombook = o.ToString
            l_frombook = ReplaceString(l_frombook, "\", "/")
            ' Tabs are stripped, then the CRLFs introduced before sorting are turned back into
            ' underscores.
            l_frombook = ReplaceString(l_frombook, vbTab, "")
            l_frombook = ReplaceString(l_frombook, n, "_")
            PrintLine(fh_book, l_frombook)
        Next ' o
        FileClose(fh_book)

        ' Only one backup is kept: the old .bak is deleted and the current PDF is copied over it.
        ' If the PDF cannot be deleted, for example because a viewer holds it open, the converter
        ' is not run.
        DeleteFile(pdfoutputfile & ".bak")
        If FileExists(pdfoutputfile) Then
            CopyFile(pdfoutputfile, pdfoutputfile & ".bak")
            Try
                Kill(pdfoutputfile)
            Catch ex As Exception
                MsgBox("Fehler beim Schreiben der PDF-Datei " & pdfoutputfile & ": " & ex.Message)
                Return
            End Try

        End If

        ' These variables are set on this process so that the child process inherits them; the
        ' batch file repeats them so the same run can be reproduced by hand.
        Environment.SetEnvironmentVariable("HOME", "")
        Environment.SetEnvironmentVariable("HTMLDOC_DATA", ReplaceString(curDAIni.HtmlDocPath, "\", "/"))

        cmd = """" & curDAIni.HtmlDocExePath & """ " & curDAIni.HtmlDocExeArgs & " --batch """ & fo_book & """"

        batchfile = theGenAlbumParam.dstrootpath & curDAIni.GenPDFRoot & "\pdf.bat"

        fh = OpenTextOutputFile(batchfile)
        ' The batch file is written only for manual reruns; the converter itself is started
        ' directly from cmd below.
        If fh > 0 Then
            PrintLine(fh, "SET HOME=")
            PrintLine(fh, "SET HTMLDOC_DATA=" & ReplaceString(curDAIni.HtmlDocPath, "\", "/"))
            PrintLine(fh, cmd)
            FileClose(fh)
        End If

        i = exec(cmd, 1)
        fWait(i)

        Try
            ShellOpen.Start(pdfoutputfile)
        Catch ex As Exception
            MsgBox("Fehler bei der Erzeugung bzw. Anzeige von " & pdfoutputfile & ": " & ex.Message)
        End Try
    End Sub

    '                 Scheme Kapitel-Loop
    Public Function ScanRecursiveDirAndGenAlbumChapter( _
        ByVal rc As Integer, _
        ByRef genpathinfo As T_GenPathInfo, _
        ByRef PrevDir As T_PathSrcDst, _
        ByRef NextDir As T_PathSrcDst) _
        As Integer
        ' Generates one chapter at depth rc. Subdirectories are scanned first, with rc + 1, so
        ' that ChapterLink.linkdirs is filled before the chapter's own images are listed and
        ' handed to the HTML or index-print generator. It returns 0 or 1.
        Dim AlbumFileNodes As FileLib.T_FileNodeList
        Dim ChapterLink As T_ChapterLinkInfo

        Dim childgenpathinfo As T_GenPathInfo
        Dim ret, error_ret As Integer


        If logx IsNot Nothing Then logx.WriteLine("{0}{1} ScanRecursiveDirAndGenAlbumChapter: genpathinfo ""{2}"" -> ""{3}"", dstPrevHtmlDir ""{4}"", dstNextHTMLDir ""{5}""", _
                                              Space(rc), rc, _
                                              genpathinfo.pathname.src, genpathinfo.pathname.dst, _
                                              PrevDir.dst, NextDir.dst)
        If rc > GenAlbumMaxRecursiveNesting Then
            Log.Write("Maximale Verschachtelungstiefe " & StrInt(GenAlbumMaxRecursiveNesting, 0) & " erreicht!")
            Return 1
        End If

        AlbumFileNodes.Initialize(MaxFilesInDir)

        ChapterLink.Initialize(MaxFilesInDir)

        ChapterLink.prevdir.src = PrevDir.src
        ChapterLink.prevdir.dst = PrevDir.dst

        ChapterLink.nextdir.src = NextDir.src
        ChapterLink.nextdir.dst = NextDir.dst
        error_ret = 0
        childgenpathinfo = genpathinfo

        ' Children receive the current directory as their backpathname, which gives them their
        ' link back up.
        childgenpathinfo.backpathname.src = genpathinfo.pathname.src
        childgenpathinfo.backpathname.dst = genpathinfo.pathname.dst

        ' A failure below this directory skips generating this chapter and propagates 1 upward.
        If ScanRecursiveDirForAlbumFileNodes(rc + 1, childgenpathinfo, True, ChapterLink.linkdirs) = 1 Then

            error_ret = 1
        Else

            ret = ScanDirForAlbumFileNodes(genpathinfo.pathname.src, AlbumFileNodes)

            ' -1 (a stop-listed directory or a STOP_DIGIALBUM file) skips the chapter without an
            ' error; -2 (user abort) becomes error 1. Other negative results from ReadDir are also
            ' skipped silently.
            If ret < 0 Then
                If ret = -2 Then
                    error_ret = 1
                End If
            Else

                If logx IsNot Nothing Then
                    logx.WriteLine("{0}{1} ScanRecursiveDirAndGenHTMLChapter: Anzahl AlbumFileNodes: {2}", _
                                  Space(rc), rc, AlbumFileNodes.curFileNodeCount)
                End If

                If theGenAlbumParam.indexmode = False Then

                    If GenHTMLChapter(rc, genpathinfo, ChapterLink, AlbumFileNodes) = 1 Then error_ret = 1

                Else
                    If GenIndexPrintChapter(rc, genpathinfo, ChapterLink, AlbumFileNodes) = 1 Then error_ret = 1
                End If
            End If
        End If
        Return (error_ret)
    End Function


    '1. Schritt: Alle Kapitel-Dirs durchlaufen und anzeigen
    '2. Schritt: Dsc einfügen lassen int ini und in html schreiben.
    Public Function ScanDirForAlbumFileNodes(ByRef srcPathname As String, ByRef AlbumFileNodes As FileLib.T_FileNodeList) As Integer
        ' Returns 0, -1 for an excluded directory, -2 on user abort, or ReadDir's negative result.
        ' On success, images appear as ".\name", images from underscore-prefixed subdirectories as
        ' "_sub\name", and the description file, if present, as the last entry.
        Dim dscfound As Boolean
        Dim TmpFileNodes, TmpFileNodes2 As FileLib.T_FileNodeList
        Dim tmppath As String
        Dim i, j, ret As Integer
        Dim pathname As String

        TmpFileNodes.Initialize(MaxFilesInDir)
        ' Attribute 16 is the directory flag, so subdirectories are listed along with the files.
        ret = ReadDir(srcPathname, "", 16, TmpFileNodes)
        If ret < 0 Then
        Else
            ret = 0
            dscfound = False

            If CheckIfInStopList(srcPathname) = True Then
                ret = -1
            Else


                For i = 0 To TmpFileNodes.curFileNodeCount - 1

                    ' An abort returns at once and leaves AlbumFileNodes partly filled.
                    If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, "@") = True Then
                        ret = -2
                        Return (ret)
                    End If

                    ' UCase makes the stop-file check case-insensitive; its presence excludes the
                    ' whole directory, including images already collected.
                    If UCase(TmpFileNodes.FileNodes(i)) = DigialbumStopFile Then
                        ret = -1
                        Return (ret)
                    End If

                    ' Description files are only noted here; the one that is added later is always
                    ' listed under DirDscName, even when _transalb_.dsc was the file found.
                    If LCase(TmpFileNodes.FileNodes(i)) = curDAIni.DirDscName Or LCase(TmpFileNodes.FileNodes(i)) = "_transalb_.dsc" Then
                        dscfound = True
                    Else
                        pathname = srcPathname & TmpFileNodes.FileNodes(i)
                        If IsFileDir(pathname) = False Then
                            If ImgLib_GetFileImageType(TmpFileNodes.FileNodes(i)) <> -1 Then
                                ' When the list is full, further images are dropped without
                                ' notice.
                                If AlbumFileNodes.GetFreeNodesCount > 0 Then
                                    AlbumFileNodes.Add(".\" & TmpFileNodes.FileNodes(i))
                                End If
                            End If
                        Else
                            ' Only one level of an underscore-prefixed subdirectory is merged into
                            ' this chapter; deeper directories are not followed, and ReadDir's
                            ' result is not checked.
                            If (Len(TmpFileNodes.FileNodes(i)) > 0 And Left(TmpFileNodes.FileNodes(i), 1) = "_") Then
                                TmpFileNodes2 = New FileLib.T_FileNodeList
                                TmpFileNodes2.Initialize(MaxFilesInDir)
                                tmppath = srcPathname & TmpFileNodes.FileNodes(i) & "\"
                                ReadDir(tmppath, "", 0, TmpFileNodes2)
                                For j = 0 To TmpFileNodes2.curFileNodeCount - 1
                                    tmppath = TmpFileNodes.FileNodes(i) & "\" & TmpFileNodes2.FileNodes(j)
                                    If ImgLib_GetFileImageType(tmppath) <> -1 Then
                                        If AlbumFileNodes.GetFreeNodesCount > 0 Then
                                            AlbumFileNodes.Add(TmpFileNodes.FileNodes(i) & "\" & TmpFileNodes2.FileNodes(j))
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
                ' Only the filled part is sorted, and the description entry is appended afterwards
                ' so that it stays last.
                Array.Sort(AlbumFileNodes.FileNodes, 0, AlbumFileNodes.curFileNodeCount)
                If dscfound = True AndAlso AlbumFileNodes.GetFreeNodesCount > 0 Then AlbumFileNodes.Add(curDAIni.DirDscName)
            End If
        End If

        Return (ret)
    End Function


    ''' <summary>
    ''' Counts the entries a chapter would get, including the description entry: 3 images plus
    ''' dir.dsc gives 4. An excluded or aborted scan returns 0, which cannot be told apart from an
    ''' empty directory.
    ''' </summary>
    Public Function GetAlbumFileNodeCount(ByRef pathname As String) As Integer
        Dim AlbumFileNodes As FileLib.T_FileNodeList = New FileLib.T_FileNodeList
        AlbumFileNodes.Initialize(MaxFilesInDir)
        If ScanDirForAlbumFileNodes(pathname, AlbumFileNodes) >= 0 Then
            Return (AlbumFileNodes.curFileNodeCount)
        End If
        Return (0)
    End Function

End Module
