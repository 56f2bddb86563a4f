' Writes the thumbnail grid of an index page for a range of a chapter's images by evaluating
' numbered template codes from the page scheme with EvalCode and printing them to an open file
' handle. GenIndexThumbnailSection walks the images, counts cells in the current row in k, and
' uses newrow to mark that a grid block is open. When an image reaches the start of the next
' subchapter, it closes the open block and writes a subchapter header. Before each thumbnail it
' fills the variable set through SetPicPageVars, which asks ShouldPageBeGenerated which
' picture-page links to set, and through SetPicVars. BreakFilename is a separate string helper
' that splits long names with an HTML line break.
Option Strict Off
Option Explicit On

Partial Module GenAlbum

    ''' <summary>
    ''' Returns 0 normally and 1 as soon as the progress dialog reports an abort.
    ''' </summary>
    Public Function GenIndexThumbnailSection(ByRef fh As Integer, ByRef varset As T_VarVals, ByRef albumscheme As T_AlbumScheme, ByRef pagescheme As T_PageScheme, ByRef scaledpagescheme As T_ScaledAlbumScheme, ByRef genpathinfo As T_GenPathInfo, ByRef relpicdirname As String, ByRef chapterinfo As T_ChapterImageInfo, ByRef startindex As Integer, ByRef endindex As Integer) As Integer
        Dim k As Integer
        Dim j As Integer
        Dim index As Integer
        Dim newrow As Boolean
        Dim subchapterindex As Integer
        Dim thumbnailsize As String
        Dim scaledpicsize As String
        Dim nothumbcodesdefined As Boolean

        GenIndexThumbnailSection = 0

        thumbnailsize = EvalImageDirName(scaledpagescheme.thumbnailsize.width, scaledpagescheme.thumbnailsize.height)
        scaledpicsize = EvalImageDirName(scaledpagescheme.ScaledImageSize.width, scaledpagescheme.ScaledImageSize.height)

        ' The grid is only written when codes 16, 17 and 19 are all non-empty; otherwise only the
        ' reset at the end runs.
        nothumbcodesdefined = Not IsCodeEmpty(pagescheme.codes, 16) And Not IsCodeEmpty(pagescheme.codes, 17) And Not IsCodeEmpty(pagescheme.codes, 19)
        If (nothumbcodesdefined) Then
            subchapterindex = 0

            ' Keeps the last subchapter whose fileindex is strictly below startindex, so a page
            ' that begins partway through a subchapter exposes its key, title and description in
            ' page variables 37 to 39; 0 means no such subchapter.
            For j = 1 To chapterinfo.subchapter_count
                If startindex > chapterinfo.subchapter(j).fileindex Then subchapterindex = j
            Next

            If subchapterindex > 0 Then
                SetPageVarVal(varset, 37, chapterinfo.subchapter(subchapterindex).key)
                SetPageVarVal(varset, 38, chapterinfo.subchapter(subchapterindex).title)
                SetPageVarVal(varset, 39, chapterinfo.subchapter(subchapterindex).desc)
            End If

            k = 0
            newrow = False

            For j = startindex To endindex
                ' An endindex past the chapter's image count is cut short here.
                If j > chapterinfo.image_count Then Exit For

                If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, "@") Then
                    GenIndexThumbnailSection = 1
                    Exit Function
                End If

                ' At most one subchapter is entered per image, and only when image j has reached
                ' the next subchapter's fileindex.
                If subchapterindex + 1 <= chapterinfo.subchapter_count Then
                    If j >= chapterinfo.subchapter(subchapterindex + 1).fileindex Then
                        ' An open row must be padded and closed before the next subchapter header
                        ' is written.
                        ' A row that was just filled is already closed (k = 0).
                        If newrow Then
                            If k <> 0 Then
                                If scaledpagescheme.ThumbnailsPerRow <> 0 Then
                                    For index = k + 1 To scaledpagescheme.ThumbnailsPerRow
                                        Print(fh, EvalCode(varset, pagescheme.codes, 18))
                                    Next index
                                End If
                                Print(fh, EvalCode(varset, pagescheme.codes, 19))
                            End If
                            Print(fh, EvalCode(varset, pagescheme.codes, 20))
                            newrow = False
                        End If

                        ' Code 22 is written between subchapters, not before the first one.
                        If subchapterindex > 0 Then
                            Print(fh, EvalCode(varset, pagescheme.codes, 22))

                        End If

                        subchapterindex = subchapterindex + 1
                        SetStdVarVal(varset, SUBCHAPTER_KEY, chapterinfo.subchapter(subchapterindex).key)
                        SetStdVarVal(varset, SUBCHAPTER_TITLE, chapterinfo.subchapter(subchapterindex).title)
                        SetStdVarVal(varset, SUBCHAPTER_DESC, chapterinfo.subchapter(subchapterindex).desc)

                        Print(fh, EvalCode(varset, pagescheme.codes, 21))
                    End If
                End If

                SetPicPageVars(varset, albumscheme, scaledpicsize, relpicdirname, chapterinfo.imageinfos(j))

                SetPicVars(genpathinfo.pathname.src, genpathinfo.pathname.dst, chapterinfo.imageinfos(j), varset, scaledpagescheme, j, chapterinfo.image_count, scaledpicsize, "", thumbnailsize, relpicdirname)


                ' With 3 thumbnails per row and 5 images, the output is 15, 16, 17, 17, 17, 19,
                ' 16, 17, 17; after the loop, one 18 pads the row, then 19 and 20 are written.
                If Not newrow Then
                    Print(fh, EvalCode(varset, pagescheme.codes, 15))
                    newrow = True
                    k = 0
                End If

                If k = 0 Then Print(fh, EvalCode(varset, pagescheme.codes, 16))

                Print(fh, EvalCode(varset, pagescheme.codes, 17))
                k += 1

                ' When ThumbnailsPerRow is 0, rows are never closed inside the loop, so all
                ' thumbnails share one row.
                If scaledpagescheme.ThumbnailsPerRow <> 0 And k = scaledpagescheme.ThumbnailsPerRow Then
                    Print(fh, EvalCode(varset, pagescheme.codes, 19))
                    k = 0
                End If

            Next j

            ' A partly filled last row is padded with code-18 cells up to the row width and then
            ' closed with code 19.
            If k <> 0 Then
                If scaledpagescheme.ThumbnailsPerRow <> 0 And k < chapterinfo.image_count Then
                    'needed to fill the empty space out
                    For index = k + 1 To scaledpagescheme.ThumbnailsPerRow
                        Print(fh, EvalCode(varset, pagescheme.codes, 18))
                    Next index
                End If
                Print(fh, EvalCode(varset, pagescheme.codes, 19))
                k = 0
            End If


            If newrow Then
                Print(fh, EvalCode(varset, pagescheme.codes, 20))
                newrow = False
            End If

        End If

        ' Clears the subchapter page variables so they do not carry over into later output from
        ' the same variable set.
        ResetPageVar(varset, 37)
        ResetPageVar(varset, 38)
        ResetPageVar(varset, 39)

    End Function

    Public Sub SetPicPageVars(ByRef varset As T_VarVals, ByRef albumscheme As T_AlbumScheme, ByRef relpicdirname1 As String, ByRef relpicdirname2 As String, ByRef curimageinfo As T_ImageInfo)
        Dim relpicdirname As String
        Dim i As Integer

        ' The caller passes the picture directory as relpicdirname2 and the scaled-size directory
        ' name as relpicdirname1, so the result is the picture directory followed by the size
        ' directory.
        relpicdirname = ConcatPathname(relpicdirname2, relpicdirname1)

        ' Only page schemes of type 3 get a link variable; if a scheme's condition fails, its
        ' variable is reset so that no stale link from an earlier image remains.
        For i = 1 To albumscheme.actpageschemecount
            If albumscheme.pageschemes(i).type = 3 Then
                If ShouldPageBeGenerated(varset, albumscheme.pageschemes(i)) Then
                    SetPageVarVal(varset, albumscheme.pageschemes(i).varindex, ConcatPathname(relpicdirname, EvalPicturePageName(curimageinfo, albumscheme, albumscheme.pageschemes(i).varindex)))
                Else
                    ResetPageVar(varset, albumscheme.pageschemes(i).varindex)
                End If
            End If
        Next
    End Sub

    Public Function ShouldPageBeGenerated(ByRef varset As T_VarVals, ByRef pagescheme As T_PageScheme) As Boolean

        ShouldPageBeGenerated = True
        ' A value of -1 marks an unset condition. genifdefinedvarindex takes precedence, and
        ' dontgenifdefinedvarindex is only checked when it is -1; with both unset the page is
        ' generated.
        If pagescheme.genifdefinedvarindex <> -1 Then
            If Not IsStdVarDefined(varset, pagescheme.genifdefinedvarindex) Then ShouldPageBeGenerated = False
        ElseIf pagescheme.dontgenifdefinedvarindex <> -1 Then
            If IsStdVarDefined(varset, pagescheme.dontgenifdefinedvarindex) Then ShouldPageBeGenerated = False
        End If
    End Function

    Public Function BreakFilename(ByVal filename As String, ByVal maxlinelen As Integer) As String
        ' With maxlinelen 10, a 15-character name becomes the first 10 characters, "-<br>" and the
        ' last 5. A 25-character name becomes the first 10, "-<br>", "..." and the last 10, so
        ' characters 11 to 15 are dropped.
        If (Len(filename) <= maxlinelen) Or (maxlinelen <= 0) Then
            BreakFilename = filename
        Else
            BreakFilename = Left(filename, maxlinelen) & "-<br>"
            filename = Mid(filename, maxlinelen + 1)
            If Len(filename) <= maxlinelen Then
                BreakFilename = BreakFilename & filename
            Else
                BreakFilename = BreakFilename & "..." & Right(filename, maxlinelen)
            End If
        End If

    End Function
End Module
