' Fills the template variables for one picture in a variable set, and builds the file name of a
' picture's HTML page. SetPicVars first picks the image the page shows, either the source original
' or a scaled copy under dstpathname. It then sets the link, size, file-date and text variables,
' locates the thumbnail, reads EXIF from the source original and finally derives PIC_DATE. Every
' variable it touches is either set or reset on each call, so a varset filled for one picture
' keeps nothing from the picture before it. EvalPicturePageName joins the image file name, a page
' name and, when several album schemes are configured, the scheme's short name.
Imports VB = Microsoft.VisualBasic
Imports System.io


Partial Module GenAlbum




    ''' <summary>
    ''' srcpathname and dstpathname are joined to file names with plain concatenation, so each must
    ''' already end with a separator. ImageIndex is zero-based; it is shown as ImageIndex + 1.
    ''' </summary>
    Public Sub SetPicVars(ByRef srcpathname As String, ByRef dstpathname As String, ByRef curimageinfo As T_ImageInfo, ByRef varset As var.T_VarVals, ByRef scaledpagescheme As init.T_ScaledAlbumScheme, ByRef ImageIndex As Integer, ByRef maximageindex As Integer, ByRef relpicdirname1 As String, ByRef relpicdirname2 As String, ByRef relthumbnaildirname As String, ByRef relthumbnaildirname2 As String)
        Dim filedat As FileLib.WIN32_FIND_DATA
        Dim addlink As String
        Dim addlinktype As String
        Dim sta As FileLib.SYSTEMTIME
        Dim width, height As Integer
        Dim pathname As String
        ' s is the full path of the source original. It is the EXIF source below, and it is the
        ' displayed path when no scaling is configured.
        Dim s As String = srcpathname + curimageinfo.filename
        Dim exifavail As Boolean
        Dim hasdate As Boolean
        Dim rawfilename2 As String
        Dim d As String
        Dim relpicdirname As String
        Dim relpicpathname As String
        Dim scaledimagename As String
        Dim f2 As String

        Dim picimg_width, picimg_height, thumbnailimg_width, thumbnailimg_height As Integer
        Dim exifrec As exif.ExifRecord


        ' PIC_ISORIGIMAGE is TRUE only when the original can be shown without a scaled copy.
        If IsScalingOfOrigImageNeeded(curimageinfo, scaledpagescheme.ScaledImageSize) Then
            var.ResetStdVar(varset, var.PIC_ISORIGIMAGE)
        Else
            var.SetStdVarVal(varset, var.PIC_ISORIGIMAGE, "TRUE")
        End If

        ' relpicdirname holds the scaled-image directory here; it is reused for the thumbnail
        ' directory further down.
        relpicdirname = relpicdirname1

        ' rawfilename2 is the link from the destination tree back to the original: the relative
        ' path that EvalRelLink derives from dstpathname to srcpathname, followed by the image
        ' file name.
        rawfilename2 = EvalRelLink(dstpathname, srcpathname) + curimageinfo.filename

        If scaledpagescheme.hasOrigLinkScheme Then
            ' Only a backslash in the file name triggers the extra "..\" prefix; a name using "/"
            ' gets the link unchanged.
            If VB.InStr(curimageinfo.filename, "\") > 0 Then
                var.SetStdVarVal(varset, var.PIC_ORIGFILENAME_LINK, "..\" + rawfilename2)
            Else
                var.SetStdVarVal(varset, var.PIC_ORIGFILENAME_LINK, rawfilename2)
            End If
        Else
            var.ResetStdVar(varset, var.PIC_ORIGFILENAME_LINK)
        End If
        ' A scaled size of -1 by -1 means no scaled copy is made. The page then points at the
        ' original itself, both for the link and for the file whose size and date are read below.
        If (scaledpagescheme.ScaledImageSize.width = -1 And scaledpagescheme.ScaledImageSize.height = -1) Then
            scaledimagename = curimageinfo.filename
            relpicpathname = rawfilename2
            pathname = s
        Else
            scaledimagename = EvalScaledImageName(curimageinfo, scaledpagescheme.ScaledImageSize)
            relpicpathname = FileLib.ConcatPathname(relpicdirname, scaledimagename)
            pathname = FileLib.ConcatPathname(dstpathname, relpicpathname)
        End If

        ' relpicdirname2 prefixes each link written for the page: the full image here, the
        ' thumbnail below, and relative add-links when it equals "..".
        var.SetStdVarVal(varset, var.PIC_FULL_LINK, FileLib.ConcatPathname(relpicdirname2, relpicpathname))
        var.SetStdVarVal(varset, var.PIC_FILENAME, BreakFilename(scaledimagename, init.curDAIni.PIC_FILENAME_BreakLen))


        If curimageinfo.addlink <> "" Then
            ' A link with ":" or a leading slash is used unchanged. Here PIC_ORIGFILE_ADDLINK is set even
            ' when hasOrigLinkScheme is off.
            If VB.InStr(curimageinfo.addlink, ":") > 0 Or VB.Left(curimageinfo.addlink, 1) = "\" Or VB.Left(curimageinfo.addlink, 1) = "/" Then
                var.SetStdVarVal(varset, var.PIC_ADDLINK, curimageinfo.addlink)
                var.SetStdVarVal(varset, var.PIC_ORIGFILE_ADDLINK, curimageinfo.addlink)
            Else
                addlink = curimageinfo.addlink
                ' When the picture lies in a subfolder, a leading "../" or "..\" is dropped before
                ' the link is rebased on the source path. For example, "../clip.avi" becomes
                ' "clip.avi". A link that is exactly "../" is kept, because Len must exceed 3.
                If (VB.InStr(curimageinfo.filename, "/") > 0 Or VB.InStr(curimageinfo.filename, "\") > 0) AndAlso VB.Len(addlink) > 3 AndAlso (VB.Left(addlink, 3) = "../" Or VB.Left(addlink, 3) = "..\") Then
                    addlink = VB.Mid(addlink, 4)
                End If
                rawfilename2 = EvalRelLink(dstpathname, srcpathname) + addlink
                If relpicdirname2 = ".." Then
                    ' The same ".." that relpicdirname2 adds to the image links is added here, so
                    ' the add-link climbs the same number of levels.
                    rawfilename2 = "../" & rawfilename2
                End If
                FileLib.compressPath(rawfilename2)
                var.SetStdVarVal(varset, var.PIC_ADDLINK, rawfilename2)

                If scaledpagescheme.hasOrigLinkScheme Then
                    var.SetStdVarVal(varset, var.PIC_ORIGFILE_ADDLINK, rawfilename2)
                Else
                    var.ResetStdVar(varset, var.PIC_ORIGFILE_ADDLINK)
                End If

            End If

            ' The target type comes from the raw addlink, not from the rewritten one, and the
            ' check ignores case. For example, "Clip.Mp4" gives ".MP4", which is "movie". Links of
            ' four characters or fewer, and any other extension, give "doc".
            If VB.Len(curimageinfo.addlink) > 4 Then
                addlinktype = UCase(VB.Right(curimageinfo.addlink, 4))
                If addlinktype = ".AVI" Or addlinktype = ".MPG" Or addlinktype = ".MOV" Or addlinktype = ".3GP" Or addlinktype = ".WMV" Or addlinktype = ".MP4" Or addlinktype = ".FLV" Then
                    var.SetStdVarVal(varset, var.PIC_ADDLINK_TARGETTYPE, "movie")
                Else
                    var.SetStdVarVal(varset, var.PIC_ADDLINK_TARGETTYPE, "doc")
                End If
            Else
                var.SetStdVarVal(varset, var.PIC_ADDLINK_TARGETTYPE, "doc")
            End If
        Else
            var.ResetStdVar(varset, var.PIC_ADDLINK)
            var.ResetStdVar(varset, var.PIC_ADDLINK_TARGETTYPE)
            var.ResetStdVar(varset, var.PIC_ORIGFILE_ADDLINK)
        End If


        ' These take the original pixel size from curimageinfo and feed PIC_ORIGWIDTH and
        ' PIC_ORIGHEIGHT. A zero is treated as unknown and resets the variable.
        thumbnailimg_width = curimageinfo.origImgSize.width
        thumbnailimg_height = curimageinfo.origImgSize.height

        ' This reads the pixel size of pathname, the file chosen above. Any result other than 1
        ' zeroes both values, which in turn resets all four scaled-size variables.
        If ImgLib.ImgLib_GetFileImageSize(-2, pathname, picimg_width, picimg_height) <> 1 Then 'file not found
            picimg_width = 0
            picimg_height = 0
        End If

        If thumbnailimg_width <> 0 Then
            var.SetStdVarVal(varset, var.PIC_ORIGWIDTH, Misc.StrInt(thumbnailimg_width, 0))
        Else
            var.ResetStdVar(varset, var.PIC_ORIGWIDTH)
        End If
        If thumbnailimg_height <> 0 Then
            var.SetStdVarVal(varset, var.PIC_ORIGHEIGHT, Misc.StrInt(thumbnailimg_height, 0))
        Else
            var.ResetStdVar(varset, var.PIC_ORIGHEIGHT)
        End If

        If picimg_width <> 0 Then
            var.SetStdVarVal(varset, var.PIC_SCALEDWIDTH, Misc.StrInt(picimg_width, 0))
            ' PIC_SCALEDWIDTH66 and PIC_SCALEDHEIGHT66 hold the width and the height at
            ' two thirds. For example, a width of 1000 gives CInt(666.67) = 667.
            var.SetStdVarVal(varset, var.PIC_SCALEDWIDTH66, Misc.StrInt(CInt(picimg_width * 2 / 3), 0))
        Else
            var.ResetStdVar(varset, var.PIC_SCALEDWIDTH)
            var.ResetStdVar(varset, var.PIC_SCALEDWIDTH66)
        End If
        If picimg_height <> 0 Then
            var.SetStdVarVal(varset, var.PIC_SCALEDHEIGHT, Misc.StrInt(picimg_height, 0))
            var.SetStdVarVal(varset, var.PIC_SCALEDHEIGHT66, Misc.StrInt(CInt(picimg_height * 2 / 3), 0))
        Else
            var.ResetStdVar(varset, var.PIC_SCALEDHEIGHT)
            var.ResetStdVar(varset, var.PIC_SCALEDHEIGHT66)
        End If

        ' The creation date is formatted year-month-day, a different order from the day.month.year
        ' of the EXIF date. Only nFileSizeLow is used for the byte counts.
        filedat = New FileLib.WIN32_FIND_DATA
        If FileLib.FileStat(pathname, filedat) Then
            FileLib.FileTimeToSystemTime(filedat.ftCreationTime, sta)
            var.SetStdVarVal(varset, var.PIC_SCALEDFILECREATIONDATE, Misc.StrInt(sta.wYear, 4) + "-" + Misc.StrInt(sta.wMonth, 2) + "-" + Misc.StrInt(sta.wDay, 2) + "&nbsp;&nbsp;" + Misc.StrInt(sta.wHour, 2) + ":" + Misc.StrInt(sta.wMinute, 2) + ":" + Misc.StrInt(sta.wSecond, 2))
            var.SetStdVarVal(varset, var.PIC_SCALEDSIZEBYTES, Misc.StrInt(filedat.nFileSizeLow, 0))
            ' Adding 512 before dividing rounds to the nearest kilobyte. For example, 1536 bytes
            ' gives 2048 / 1024 = 2, and 1000 bytes gives CInt(1.48) = 1.
            var.SetStdVarVal(varset, var.PIC_SCALEDSIZEKBYTES, Misc.StrInt(CInt((filedat.nFileSizeLow + 512) / 1024), 0))
        Else
            var.ResetStdVar(varset, var.PIC_SCALEDFILECREATIONDATE)
            var.ResetStdVar(varset, var.PIC_SCALEDSIZEBYTES)
            var.ResetStdVar(varset, var.PIC_SCALEDSIZEKBYTES)
        End If


        ' Empty title or description resets the variable, so templates can test whether it is
        ' defined.
        If curimageinfo.title <> "" Then
            var.SetStdVarVal(varset, var.PIC_TITLE, curimageinfo.title)
        Else
            var.ResetStdVar(varset, var.PIC_TITLE)
        End If

        If curimageinfo.desc <> "" Then
            var.SetStdVarVal(varset, var.PIC_DESC, curimageinfo.desc)
        Else
            var.ResetStdVar(varset, var.PIC_DESC)
        End If


        ' The break length for this name has its own setting, separate from the one used for
        ' PIC_FILENAME.
        If curimageinfo.rawfilename <> "" Then
            var.SetStdVarVal(varset, var.PIC_FILENAME_WITHOUT_DATE, BreakFilename(curimageinfo.rawfilename, init.curDAIni.PIC_FILENAME_WITHOUT_DATE_BreakLen))
        Else
            var.ResetStdVar(varset, var.PIC_FILENAME_WITHOUT_DATE)
        End If

        var.SetStdVarVal(varset, var.PIC_INDEXNO, Misc.StrInt(ImageIndex + 1, 0))

        ' For rotation, quality and originality, zero means "not given" and resets the variable
        ' instead of writing "0".
        If curimageinfo.rotation <> 0 Then
            var.SetStdVarVal(varset, var.PIC_ROTATION, Misc.StrInt(curimageinfo.rotation, 0))
        Else
            var.ResetStdVar(varset, var.PIC_ROTATION)
        End If

        If curimageinfo.qual <> 0 Then
            var.SetStdVarVal(varset, var.PIC_QUALITY, Misc.StrInt(curimageinfo.qual, 0))
        Else
            var.ResetStdVar(varset, var.PIC_QUALITY)
        End If
        If curimageinfo.orig <> 0 Then
            var.SetStdVarVal(varset, var.PIC_ORIGINALITY, Misc.StrInt(curimageinfo.orig, 0))
        Else
            var.ResetStdVar(varset, var.PIC_ORIGINALITY)
        End If


        ' The thumbnail name comes from the same EvalScaledImageName as the scaled image, but with
        ' thumbnailsize.
        relpicdirname = relthumbnaildirname
        relpicpathname = FileLib.ConcatPathname(relpicdirname, EvalScaledImageName(curimageinfo, scaledpagescheme.thumbnailsize))


        ' The link carries the relpicdirname2 and relthumbnaildirname2 prefixes. The size check
        ' below uses only dstpathname + relpicpathname.
        var.SetStdVarVal(varset, var.PIC_THUMBNAIL_LINK, FileLib.ConcatPathname(relpicdirname2, FileLib.ConcatPathname(relthumbnaildirname2, relpicpathname)))

        If ImgLib.ImgLib_GetFileImageSize(-2, dstpathname + relpicpathname, width, height) = 1 Then
            var.SetStdVarVal(varset, var.PIC_THUMBNAILWIDTH, Misc.StrInt(width, 0))
            var.SetStdVarVal(varset, var.PIC_THUMBNAILHEIGHT, Misc.StrInt(height, 0))
        Else
            var.ResetStdVar(varset, var.PIC_THUMBNAILWIDTH)
            var.ResetStdVar(varset, var.PIC_THUMBNAILHEIGHT)
        End If

        ' All EXIF and GPS variables are reset first. After that, only fields that the EXIF read
        ' returns non-empty are set, so a missing field stays undefined rather than keeping a
        ' previous picture's value.
        exifrec = New exif.ExifRecord
        var.ResetStdVar(varset, var.PIC_EXIF)
        var.ResetStdVar(varset, var.PIC_EXIF_MAKE)
        var.ResetStdVar(varset, var.PIC_EXIF_MODEL)
        var.ResetStdVar(varset, var.PIC_EXIF_DATE)
        var.ResetStdVar(varset, var.PIC_EXIF_WIDTH)
        var.ResetStdVar(varset, var.PIC_EXIF_FLASH)
        var.ResetStdVar(varset, var.PIC_EXIF_HEIGHT)
        var.ResetStdVar(varset, var.PIC_EXIF_EXPOSURE)
        var.ResetStdVar(varset, var.PIC_EXIF_ISO)
        var.ResetStdVar(varset, var.PIC_EXIF_FNUMBER)
        var.ResetStdVar(varset, var.PIC_EXIF_FOCALLENGTH)

        var.ResetStdVar(varset, var.PIC_EXIF_GPSLATITUDE)
        var.ResetStdVar(varset, var.PIC_EXIF_GPSLONGITUDE)
        var.ResetStdVar(varset, var.PIC_EXIF_GPSALTITUDE)
        var.ResetStdVar(varset, var.PIC_GPSLATITUDE)
        var.ResetStdVar(varset, var.PIC_GPSLONGITUDE)


        exifavail = False
        ' EXIF is read from the source original s, not from pathname, so it is also available when
        ' the page shows a scaled copy.
        If exif.GetExifData(s, exifrec) Then
            exifavail = True
            var.SetStdVarVal(varset, var.PIC_EXIF, "TRUE")
        Else
            exifavail = False
        End If

        If exifavail Then
            If exifrec.make <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_MAKE, exifrec.make)
            End If
            If exifrec.model <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_MODEL, exifrec.model)
            End If
            If exifrec.model <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_MODEL, exifrec.model)
            End If


            If exifrec.validdate Then
                ' The EXIF date is laid out as day.month.year with two &nbsp; before the time; the
                ' filename date below copies this layout.
                d = exifrec.date_.day_ + "." + exifrec.date_.month_ + "." + exifrec.date_.year_ + "&nbsp;&nbsp;"
                d = d + exifrec.date_.hours + ":" + exifrec.date_.minutes + ":" + exifrec.date_.seconds
                var.SetStdVarVal(varset, var.PIC_EXIF_DATE, d)
            End If
            If exifrec.exifImageWidth <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_WIDTH, exifrec.exifImageWidth)
            End If
            If exifrec.exifImageHeight <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_HEIGHT, exifrec.exifImageHeight)
            End If

            If exifrec.exposureTime <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_EXPOSURE, exifrec.exposureTime)
            End If

            If exifrec.isoSpeedRatings <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_ISO, exifrec.isoSpeedRatings)
            End If

            If exifrec.fnumber <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_FNUMBER, exifrec.fnumber)
            End If

            If exifrec.flash <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_FLASH, exifrec.flash)
            End If

            If exifrec.focalLength <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_FOCALLENGTH, exifrec.focalLength)
            End If

            ' The _deg fields feed the PIC_EXIF_GPS variables, and the _dec fields feed the
            ' PIC_GPS variables.
            If exifrec.gps_latitude_deg <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_GPSLATITUDE, exifrec.gps_latitude_deg)
            End If
            If exifrec.gps_longitude_deg <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_GPSLONGITUDE, exifrec.gps_longitude_deg)
            End If
            If exifrec.GPSAltitude <> "" Then
                var.SetStdVarVal(varset, var.PIC_EXIF_GPSALTITUDE, exifrec.GPSAltitude)
            End If
            If exifrec.gps_latitude_dec <> "" Then
                var.SetStdVarVal(varset, var.PIC_GPSLATITUDE, exifrec.gps_latitude_dec)
            End If
            If exifrec.gps_longitude_dec <> "" Then
                var.SetStdVarVal(varset, var.PIC_GPSLONGITUDE, exifrec.gps_longitude_dec)
            End If
        End If

        ' PIC_DATE is chosen by priority. The EXIF date comes first. Next comes a date parsed from
        ' the file name, used only when takedatefromfilename is set and the name passes
        ' HasFilenameDateFormat. Otherwise PIC_DATE stays reset.
        var.ResetStdVar(varset, var.PIC_DATE)
        If var.IsStdVarDefined(varset, var.PIC_EXIF_DATE) Then
            var.SetStdVarVal(varset, var.PIC_DATE, var.GetStdVarVal(varset, var.PIC_EXIF_DATE))
        ElseIf curimageinfo.takedatefromfilename Then

            ' The date is parsed from GetRawfilenameWithDate's result, not from
            ' curimageinfo.filename directly.
            f2 = GetRawfilenameWithDate(curimageinfo.filename)

            hasdate = exif.HasFilenameDateFormat(f2)
            If (hasdate) Then
                ' Expected layout: characters 1-4 year, 5-6 month, 7-8 day, 9 skipped, 10-11 hour,
                ' 12-13 minute, 14-15 second. The output matches the EXIF date format
                ' "dd.MM.yyyy&nbsp;&nbsp;HH:mm:ss".
                d = VB.Mid(f2, 7, 2) + "." + VB.Mid(f2, 5, 2) + "." + VB.Mid(f2, 1, 4) + "&nbsp;&nbsp;"
                d = d + VB.Mid(f2, 10, 2) + ":" + VB.Mid(f2, 12, 2) + ":" + VB.Mid(f2, 14, 2)
                var.SetStdVarVal(varset, var.PIC_DATE, d)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the page file name. For example, "a.jpg" with page raw name "big" and two schemes
    ''' with short name "s" gives "a.jpg_big_s" followed by GenHTMLExt.
    ''' </summary>
    Public Function EvalPicturePageName(ByRef curimageinfo As T_ImageInfo, ByRef albumscheme As init.T_AlbumScheme, ByRef pagevarindex As Integer) As String
        Dim s As String

        s = curimageinfo.filename + "_" + var.VarNames.pagerawnames(pagevarindex)
        ' The scheme suffix is added only when more than one album scheme is configured, so pages
        ' for different schemes get different names.
        If theGenAlbumParam.config.differentAlbumSchemes > 1 Then
            s = s & "_" + albumscheme.shortname
        End If
        EvalPicturePageName = s + init.curDAIni.GenHTMLExt
    End Function


End Module
