' Reads a photo's EXIF metadata through the native exifdll.dll and turns it into an ExifRecord of
' display strings. It also has helpers that build a StringDateRecord from a file name or from a
' file's last write time. GetExifData has the library dump every tag as text via
' ExifDumpFileToAdr. process_exif_output then walks that text line by line: checkExifTag copies
' each known tag's value into the record, and ReadExifDate runs as soon as DateTimeOriginal
' appears. After the walk, the raw values are rewritten into readable forms, and every native call
' returning text fills a NUL-padded string that is cut at its first NUL.
Option Explicit On

Imports System.IO
Imports System.Diagnostics.Debug

''' <summary>
''' No module-level state exists; every routine works only on its arguments and the record or date
''' passed to it.
''' </summary>
Module exif
    'exif.dll functions

    Public Structure ExifRecord
        ''' <summary>
        ''' Set to True only by GetExifData, after both the dump and its processing succeed.
        ''' </summary>
        Dim valid As Boolean
        ''' <summary>
        ''' Set by ReadExifDate only when every separator of "YYYY:MM:DD HH:MM:SS" is found and
        ''' year, month and day each read above zero.
        ''' </summary>
        Dim validdate As Boolean

        ''' <summary>
        ''' Parts are copied as text, so leading zeros such as "07" are kept.
        ''' </summary>
        Dim date_ As StringDateRecord '(valid, if validdate is true)
        ''' <summary>
        ''' Raw text after "DateTimeOriginal = ", with single quotes stripped; ReadExifDate splits
        ''' it into date_.
        ''' </summary>
        Dim dateTimeOriginal As String
        Dim make As String
        Dim model As String
        Dim exifImageWidth As String
        Dim exifImageHeight As String
        ''' <summary>
        ''' Starts as raw tag text such as "1/250=0.004" and is replaced by a normalized value plus
        ''' " s". It stays raw when no "/" precedes an "=", and it is filled from ShutterSpeedValue
        ''' when this tag is absent.
        ''' </summary>
        Dim exposureTime As String
        Dim isoSpeedRatings As String
        Dim fnumber As String
        ''' <summary>
        ''' After processing holds "Ja" when the numeric value is odd, meaning bit 0 of the EXIF
        ''' Flash value is set; otherwise, including when the tag is missing, it holds "Nein".
        ''' </summary>
        Dim flash As String
        Dim focalLength As String
        Dim orientation As String
        Dim GPSLatitudeRef As String
        Dim GPSLatitude As String
        Dim GPSLongitudeRef As String
        Dim GPSLongitude As String
        Dim GPSAltitude As String

        ''' <summary>
        ''' Built by convertExifGPSDegToDec with the Ref in front, e.g. "N 47° 30′ 36′′", using a
        ''' decimal comma.
        ''' </summary>
        Dim gps_latitude_deg As String
        Dim gps_longitude_deg As String

        ''' <summary>
        ''' Decimal degrees written with "." as separator; it carries no sign, so the hemisphere
        ''' shows only in the Ref and _deg fields.
        ''' </summary>
        Dim gps_latitude_dec As String
        Dim gps_longitude_dec As String
    End Structure

    ''' <summary>
    ''' Uses the stdcall-decorated export name; the routine writes into the caller's string, which
    ''' must be sized before the call.
    ''' </summary>
    Public Declare Sub ExifLib_GetVersionInternal Lib "exifdll.dll" Alias "_ExifLib_GetVersion@4" (ByVal lpVersionAdr As String)

    Public Function ExifLib_GetVersion() As String  'to copy from "VersionAdr" to "RückgabeString"
        Dim OutputString As String
        ' Room for the native routine to write into; its text ends at the first NUL.
        OutputString = New String(Chr(0), 100)
        ExifLib_GetVersionInternal(OutputString)
        ' Keeps only the characters before the first NUL, so five characters followed by 95 NULs
        ' give those five characters.
        ExifLib_GetVersion = Microsoft.VisualBasic.Left(OutputString, InStr(OutputString, Chr(0)) - 1)
    End Function

    ''' <summary>
    ''' Returns the library status, where 0 counts as success for GetExifData, and hands back the
    ''' dump text. lOutputLen sets both the buffer size passed to the library and the longest text
    ''' that can come back.
    ''' </summary>
    Public Function ExifDumpFileToAdr(ByVal lpExifFileName As String, ByRef OutputString As String, ByVal lOutputLen As Integer) As Integer

        OutputString = New String(Chr(0), lOutputLen)
        ExifDumpFileToAdr = ExifLib_DumpInfoToAdr(lpExifFileName, OutputString, lOutputLen)
        OutputString = Microsoft.VisualBasic.Left(OutputString, InStr(OutputString, Chr(0)) - 1)
        ' An empty dump with status 0 is reported as 1, so GetExifData treats a file with no tags
        ' as a failure.
        If Len(OutputString) = 0 And ExifDumpFileToAdr = 0 Then ExifDumpFileToAdr = 1

    End Function

    ''' <summary>
    ''' Returns True and sets valid only when the dump succeeds and process_exif_output returns
    ''' True; the dump buffer is 60000 characters.
    ''' </summary>
    Public Function GetExifData(ByRef filename As String,
                                ByRef theExifRecord As ExifRecord) As Boolean

        ' Only the date parts and both flags are cleared here. Other fields are written only when
        ' their tag appears, so otherwise they keep what the caller passed in.
        theExifRecord.date_.year_ = ""
        theExifRecord.date_.month_ = ""
        theExifRecord.date_.year_ = ""
        theExifRecord.date_.day_ = ""
        theExifRecord.date_.hours = ""
        theExifRecord.date_.minutes = ""
        theExifRecord.date_.seconds = ""

        theExifRecord.valid = False
        theExifRecord.validdate = False

        Dim OutputString As String
        OutputString = ""


        ' Any nonzero status, including the empty-dump case, returns False with valid still False.
        If ExifDumpFileToAdr(filename, OutputString, 60000) <> 0 Then
            Return False
        Else
            If process_exif_output(OutputString, theExifRecord) Then
                GetExifData = True : theExifRecord.valid = True
            Else
                Return False
            End If

        End If


    End Function
    ''' <summary>
    ''' Shortens OutputString as it goes, so afterwards it holds only text after the last line feed.
    ''' Every line is tested against every tag, so when a tag occurs on several lines the last one
    ''' wins. The shown body always reaches its final assignment and returns True.
    ''' </summary>
    Public Function process_exif_output(ByRef OutputString As String,
                                        ByRef theExifRecord As ExifRecord) As Boolean

        process_exif_output = False

        'exif_tag_1_1 (and all sub tags)  : Tiefe 1 Medienart ("Standard")
        'exif_tag_1_1_1                   : Tiefe 2 Medienart ("Standard")
        'exif_tag_1_1_1_1                 : Tiefe 3 Medienart ("Standard")
        Dim s, s1 As String
        Dim x As Double
        Dim theTag, theTagMake, theTagModel, theTagExifImageWidth, theTagExifImageLength As String
        Dim theTagGPSLatitudeRef, theTagGPSLatitude As String
        Dim theTagGPSLongitudeRef, theTagGPSLongitude As String
        Dim theTagGPSAltitude As String

        Dim theTagExposureTime As String
        Dim theTagShutterSpeedValue As String
        Dim ShutterSpeedValue As String
        Dim theTagISOSpeedRatings As String
        Dim theTagFNumber As String
        Dim theTagFlash As String
        Dim theTagFocalLength As String
        Dim theTagOrientation As String

        ' Filled from Canon.CS1.ISOSpeed and used only when ISOSpeedRatings is absent.
        Dim iso_speed_canon_minolta As String = ""
        Dim ss_number As Integer '(b. Canon und Minolta)
        Dim exposure As String = ""
        Dim pos As Integer
        Dim nextpos As Integer

        theTag = "DateTimeOriginal"
        theTagMake = "Make"
        theTagModel = "Model"
        theTagExifImageWidth = "ExifImageWidth"
        theTagExifImageLength = "ExifImageLength"
        theTagExposureTime = "ExposureTime"
        theTagShutterSpeedValue = "ShutterSpeedValue"
        theTagISOSpeedRatings = "ISOSpeedRatings"

        theTagFNumber = "FNumber"
        theTagFlash = "Flash"
        theTagFocalLength = "FocalLength"

        theTagOrientation = "Orientation"

        theTagGPSLatitudeRef = "GPS.GPSLatitudeRef"
        theTagGPSLatitude = "GPS.GPSLatitude"
        theTagGPSLongitudeRef = "GPS.GPSLongitudeRef"
        theTagGPSLongitude = "GPS.GPSLongitude"
        theTagGPSAltitude = "GPS.GPSAltitude"


        s1 = "Canon.CS1.ISOSpeed"

        ' APEX shutter value, kept out of the record because it only feeds exposureTime when
        ' ExposureTime is missing.
        ShutterSpeedValue = ""
        'use "ExposureTime", else "ShutterSpeedValue"

        While 1
            ' Each pass cuts one line off the front; when no line feed remains the loop ends, so
            ' trailing text without one is not examined.
            pos = InStr(OutputString, vbLf) 'Wähle ZeichenFolge bis Zeile Ende
            'und entferne es aus dem auszuwertenden Rest String
            If pos Then
                s = Microsoft.VisualBasic.Left(OutputString, pos - 1)
                OutputString = Microsoft.VisualBasic.Mid$(OutputString, pos + 1)
                ' Parses the value just stored; a later DateTimeOriginal line reparses and
                ' overwrites the parts it reaches.
                If checkExifTag(s, theTag, theExifRecord.dateTimeOriginal) Then ReadExifDate(theExifRecord)
                '#####################################################################################
                checkExifTag(s, theTagMake, theExifRecord.make)
                '#####################################################################################
                checkExifTag(s, theTagModel, theExifRecord.model)
                '#####################################################################################
                checkExifTag(s, theTagExifImageWidth, theExifRecord.exifImageWidth)
                '#####################################################################################
                checkExifTag(s, theTagExifImageLength, theExifRecord.exifImageHeight)
                '#####################################################################################
                checkExifTag(s, theTagExposureTime, theExifRecord.exposureTime)
                '2010.01 wenn theTagExposureTime gefunden, dann nimm den ExposureTime wert, wenn nicht dann ShutterSpeedValue
                checkExifTag(s, theTagShutterSpeedValue, ShutterSpeedValue)
                '#####################################################################################
                checkExifTag(s, theTagISOSpeedRatings, theExifRecord.isoSpeedRatings)
                '#####################################################################################
                checkExifTag(s, s1, iso_speed_canon_minolta)
                '#####################################################################################
                checkExifTag(s, theTagFNumber, theExifRecord.fnumber)
                '#####################################################################################
                checkExifTag(s, theTagFlash, theExifRecord.flash)
                '#####################################################################################
                checkExifTag(s, theTagFocalLength, theExifRecord.focalLength)
                '#####################################################################################
                checkExifTag(s, theTagOrientation, theExifRecord.orientation)
                '#####################################################################################
                checkExifTag(s, theTagGPSLatitudeRef, theExifRecord.GPSLatitudeRef)
                ' The " = " that checkExifTag appends keeps this tag from matching
                ' GPS.GPSLatitudeRef lines, whose name continues after GPSLatitude.
                checkExifTag(s, theTagGPSLatitude, theExifRecord.GPSLatitude)
                '#####################################################################################
                checkExifTag(s, theTagGPSLongitudeRef, theExifRecord.GPSLongitudeRef)
                checkExifTag(s, theTagGPSLongitude, theExifRecord.GPSLongitude)
                '#####################################################################################
                checkExifTag(s, theTagGPSAltitude, theExifRecord.GPSAltitude)

            Else
                Exit While
            End If
        End While


        '----------------------------------------------------------------
        If (System.Math.Abs(Val(theExifRecord.flash)) Mod 2) = 0 Then
            ' Val reads the leading number and gives 0 for an empty value, so "25" is odd and
            ' gives "Ja", while "16" gives "Nein".
            theExifRecord.flash = "Nein"
        Else
            theExifRecord.flash = "Ja"
        End If
        '----------------------------------------------------------------
        If theExifRecord.exposureTime <> "" Then
            Dim pos0, pos1 As Integer
            Dim v0, v1 As Double
            ' Only a "num/den=..." form is converted: "1/250=0.004" gives v0 = 1, v1 = 250 and t =
            ' 0.004. NormalizeExposureValue then returns "1/" plus StrInt of 250.
            pos0 = InStr(theExifRecord.exposureTime, "/")
            pos1 = InStr(theExifRecord.exposureTime, "=")
            If pos0 > 0 And pos1 > 0 And pos1 > pos0 Then
                v0 = Val(Mid$(theExifRecord.exposureTime, 1, pos0 - 1))
                v1 = Val(Mid$(theExifRecord.exposureTime, pos0 + 1, pos1 - pos0 - 1))
                Dim t As Double
                t = 0
                ' A zero denominator leaves t at 0, which NormalizeExposureValue shows as "?".
                If v1 Then t = v0 / v1
                theExifRecord.exposureTime = NormalizeExposureValue(t)
                theExifRecord.exposureTime += " s"
            End If
        ElseIf ShutterSpeedValue <> "" Then
            Dim pos0 As Integer
            Dim v0 As Double
            ' The APEX value after "=" gives t = 2^-v. For example, v = 6.64386 gives t of about
            ' 0.01, so the result is "1/" plus StrInt of about 100, then " s".
            pos0 = InStr(ShutterSpeedValue, "=")
            If pos0 > 0 Then
                v0 = Val(Mid$(ShutterSpeedValue, pos0 + 1))
                Dim t As Double
                t = 2 ^ (-v0)
                theExifRecord.exposureTime = NormalizeExposureValue(t)
                theExifRecord.exposureTime += " s"
            End If
        End If
        '----------------------------------------------------------------
        If theExifRecord.isoSpeedRatings = "" Then
            ' Fallback used only when ISOSpeedRatings was not in the dump.
            If iso_speed_canon_minolta <> "" Then   'Minolta Dimage kennt keinen Standard ISO Tag
                'für Casio, Canon und Minolta
                'für Casio vorerst keine Unterstützung im Code realisiert
                If iso_speed_canon_minolta = "15" Then
                    theExifRecord.isoSpeedRatings = "Auto"
                Else
                    ' Codes 16 to 25 map to 50 times a power of two: "17" gives ss_number 1 and
                    ' "100", while "25" gives 25600. Other codes leave ISO empty. ss_number is an
                    ' Integer, so a fractional difference is rounded on assignment.
                    ss_number = (Val(iso_speed_canon_minolta) - 16)
                    If ss_number >= 0 And ss_number <= 9 Then
                        ' Str puts a leading space before positive numbers, which Trim removes.
                        theExifRecord.isoSpeedRatings = Trim(Str(2 ^ ss_number * 50))
                    End If
                End If
            End If
        End If
        '----------------------------------------------------------------
        If theExifRecord.focalLength <> "" Then
            Dim pos0, pos1 As Integer
            Dim v0, v1 As Double
            ' For "50/1=50" only the text after "=" is kept, giving "50 mm"; any other form stays
            ' raw without a unit.
            pos0 = InStr(theExifRecord.focalLength, "/")
            pos1 = InStr(theExifRecord.focalLength, "=")
            If pos0 > 0 And pos1 > 0 And pos1 > pos0 Then
                theExifRecord.focalLength = Mid$(theExifRecord.focalLength, pos1 + 1)
                theExifRecord.focalLength += " mm"
            End If
        End If
        '----------------------------------------------------------------
        If theExifRecord.fnumber <> "" Then
            Dim pos0, pos1 As Integer
            Dim v0, v1 As Double
            ' Same reduction without a unit: "28/10=2.8" becomes "2.8".
            pos0 = InStr(theExifRecord.fnumber, "/")
            pos1 = InStr(theExifRecord.fnumber, "=")
            If pos0 > 0 And pos1 > 0 And pos1 > pos0 Then
                theExifRecord.fnumber = Mid$(theExifRecord.fnumber, pos1 + 1)
            End If
        End If
        '----------------------------------------------------------------
        If theExifRecord.GPSLatitude <> "" Then
            ' Fills gps_latitude_deg and returns decimal degrees; the Ref is prefixed afterwards,
            ' so an empty Ref leaves a leading space.
            x = convertExifGPSDegToDec(theExifRecord.GPSLatitude, theExifRecord.gps_latitude_deg)
            theExifRecord.gps_latitude_deg = theExifRecord.GPSLatitudeRef & " " & theExifRecord.gps_latitude_deg
            ' ToString follows the current culture, so a decimal comma is replaced to give "47.51"
            ' in any culture.
            theExifRecord.gps_latitude_dec = Replace(x.ToString, ",", ".")
        End If
        '----------------------------------------------------------------
        If theExifRecord.GPSLongitude <> "" Then
            x = convertExifGPSDegToDec(theExifRecord.GPSLongitude, theExifRecord.gps_longitude_deg)
            theExifRecord.gps_longitude_deg = theExifRecord.GPSLongitudeRef & " " & theExifRecord.gps_longitude_deg
            theExifRecord.gps_longitude_dec = Replace(x.ToString, ",", ".")
        End If
        '----------------------------------------------------------------
        If theExifRecord.GPSAltitude <> "" Then
            Dim pos0, pos1 As Integer
            Dim v0, v1 As Double
            ' Reduced like FNumber: "2515/10=251.5" keeps "251.5", with no unit added.
            pos0 = InStr(theExifRecord.GPSAltitude, "/")
            pos1 = InStr(theExifRecord.GPSAltitude, "=")
            If pos0 > 0 And pos1 > 0 And pos1 > pos0 Then
                theExifRecord.GPSAltitude = Mid$(theExifRecord.GPSAltitude, pos1 + 1)
            End If
        End If
        '----------------------------------------------------------------

        process_exif_output = True

    End Function
    ''' <summary>
    ''' Date and time parts kept as text so ConvertStringDateRecordToFilename can join them into a
    ''' file name without reformatting.
    ''' </summary>
    Public Structure StringDateRecord
        Dim year_ As String
        Dim month_ As String
        Dim day_ As String
        Dim hours As String
        Dim minutes As String
        Dim seconds As String
    End Structure
    ''' <summary>
    ''' Builds both results in place: each part appends its text and unit mark to new_deg_string and
    ''' adds its share to the return value. On the early exit, both hold degrees and minutes only.
    ''' </summary>
    Public Function convertExifGPSDegToDec(ByVal degstring As String, ByRef new_deg_string As String) As Double
        Dim s As String
        s = degstring
        Dim arr(), arr1() As String

        'Z.B.: exif_tag_1_15 GPSLatitude: '47/1=50/1 47/1=49/1 88/5=3552/5' (DMS bei Canon)
        'Z.B.: exif_tag_1_211 GPSLatitude: '34=41 25.1502=25.1502 ' (DM bei Panasonic oder DMS mit S=0 bei )
        arr = s.Split(" "c)

        Dim G, S1, M As String

        new_deg_string = ""

        ' Needs two or three space-separated parts, each as "raw=value", and only the text after
        ' "=" is used. For example, "47=47 30=30 36=36" returns 47 + 30/60 + 36/3600 = 47.51 and
        ' writes "47° 30′ 36′′".
        G = arr(0)

        ' For the Canon example above, "47/1=50/1" yields "50/1", which GPSPartValue reads as 50.
        arr1 = G.Split("="c)
        ' The text shows a decimal comma; GPSPartValue reads either separator in any culture.
        arr1(1) = Replace(arr1(1), ".", ",")
        new_deg_string = new_deg_string + arr1(1) + "°"
        convertExifGPSDegToDec = GPSPartValue(arr1(1))


        M = arr(1)
        arr1 = M.Split("="c)
        arr1(1) = Replace(arr1(1), ".", ",")
        new_deg_string = new_deg_string + " " + arr1(1) + "′"
        ' Minutes add a sixtieth, so "49/1" adds 49/60, about 0.8167.
        convertExifGPSDegToDec = convertExifGPSDegToDec + GPSPartValue(arr1(1)) / 60

        ' Degrees and minutes alone leave no third part, or an empty one after a trailing space.
        If arr.Length < 3 OrElse arr(2) = "" Then Exit Function
        S1 = arr(2)
        arr1 = S1.Split("="c)
        arr1(1) = Replace(arr1(1), ".", ",")
        new_deg_string = new_deg_string + " " + arr1(1) + "′′"
        ' Seconds add a 3600th, so "3552/5" is 710.4 and adds about 0.1973.
        convertExifGPSDegToDec = convertExifGPSDegToDec + GPSPartValue(arr1(1)) / 3600


    End Function

    ''' <summary>
    ''' One GPS part after "=": a number with "," or "." as decimal separator, or a fraction such
    ''' as "3552/5".
    ''' </summary>
    Private Function GPSPartValue(ByVal part As String) As Double
        ' Commas become "." before splitting, so "25,1502" and "25.1502" parse alike under
        ' InvariantCulture.
        Dim nd() As String = Replace(part, ",", ".").Split("/"c)
        GPSPartValue = Double.Parse(nd(0), System.Globalization.CultureInfo.InvariantCulture)
        ' Only the first two pieces of a fraction are used: "3552/5" gives 3552 / 5 = 710.4. A
        ' zero denominator gives infinity, because this is Double division, and non-numeric text
        ' makes Double.Parse throw a FormatException to the caller.
        If nd.Length > 1 Then GPSPartValue = GPSPartValue / Double.Parse(nd(1), System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Picks one of four text forms by the exposure in seconds; exposurevalue is only read.
    ''' </summary>
    Public Function NormalizeExposureValue(ByRef exposurevalue As Double) As String
        'Normalize ExposureValue
        'in den Verschluszeit Wertermittlungen kommen verschiedene Formen der Schreibweise vor:
        ';Canon exposure_time 1/250 s
        ';Casio exposure_time 1/639 s
        ';Canon exposure_time 4 s (Bulb mode)
        ';Canon exposure_time 1/160 s (TV: 1/125 s)
        ';Canon exposure_time 1/60 s (TV: 1/64 s)
        ';Minolta DG5W exposure_time 269/10 s
        ';Olympus SP 560UZ exposure_time 4/1 s

        If exposurevalue = 0 Then
            ' Zero arrives when the ExposureTime denominator was 0.
            Return ("?")
        ElseIf exposurevalue >= 1 Then
            ' One second or more is rounded to two decimals, so 26.9 gives Int(2690.5) / 100 =
            ' 26.9 and "26.9", and 4 gives "4".
            Return (Trim(Str(Int((exposurevalue * 100) + 0.5) / 100)))
        ElseIf exposurevalue > 0.1 Then
            ' Above 0.1 and below 1 the reciprocal is shown to two decimals, so 0.3 gives 1/0.3 =
            ' 3.333, then "1/3.33".
            Return ("1/" + Trim(Str((Int(((1 / exposurevalue) * 100) + 0.5) / 100))))
        Else
            ' 0.1 and below pass the reciprocal to StrInt with 0 as second argument; 0.004 passes
            ' 250.
            Return ("1/" + StrInt(1 / exposurevalue, 0))
        End If
    End Function
    ''' <summary>
    ''' Returns the 1-based position of "tag = " in the line, or 0; value changes only on a match,
    ''' so a missing tag leaves the caller's field as it was.
    ''' </summary>
    Public Function checkExifTag(ByRef line As String,
                                 ByVal tag As String,
                                 ByRef value As String) As Integer
        ' The match may start anywhere in the line, so a name ending in the tag, such as "X.Make =
        ' 1", also matches Make.
        tag = tag + " = "
        checkExifTag = InStr(line, tag)
        If checkExifTag > 0 Then
            ' Takes everything after the separator, so "Make = 'abc'" gives "'abc'" before quotes
            ' are stripped.
            value = Microsoft.VisualBasic.Mid$(line, checkExifTag + Len(tag))
            value = RemoveSingleQuotes(value)
            value = ExtendedTrim(value)
        End If
    End Function

    ''' <summary>
    ''' Walks the separators of dateTimeOriginal in order and stops at the first one missing,
    ''' leaving earlier parts set. validdate becomes True only at the end, and date_ is not cleared
    ''' here, since GetExifData does that.
    ''' </summary>
    Public Sub ReadExifDate(ByRef theExifRecord As ExifRecord)
        Dim ctFileName As String
        Dim ctPos, ctPos2, ctLastPos As Integer
        Dim ctHelpString As String

        'just receive for oozoom "YYYY:MM:DD HH:MM:SS"
        '"1801:01:01 150.38"
        'FormatException:
        'Da Format 150.38 nicht als (Double) erkannt werden kann


        ctFileName = theExifRecord.dateTimeOriginal

        ' Trace for "1234:05:06 07:08:09": year "1234", month "05", day "06", hours "07", minutes
        ' "08", seconds "09", then validdate = True.
        ctLastPos = 1
        ' 2006-07-19
        ctPos = InStr(ctLastPos, ctFileName, ":")
        If ctPos >= 1 Then
            theExifRecord.date_.year_ = Trim(Microsoft.VisualBasic.Mid(ctFileName, ctLastPos, (ctPos - 1)))
            ' Year, month and day must each read above zero, so "0000:00:00 00:00:00" stops here
            ' with validdate False.
            If (Val(theExifRecord.date_.year_) > 0) Then

                ctLastPos = ctPos + 1
                ctPos = InStr(ctLastPos, ctFileName, ":")
                If ctPos >= 1 Then
                    theExifRecord.date_.month_ = Trim(Microsoft.VisualBasic.Mid(ctFileName, ctLastPos, (ctPos - ctLastPos)))
                    If (Val(theExifRecord.date_.month_) > 0) Then

                        ctLastPos = ctPos + 1
                        ctPos = InStr(ctLastPos, ctFileName, " ")
                        If ctPos >= 1 Then

                            theExifRecord.date_.day_ = Trim(Microsoft.VisualBasic.Mid(ctFileName, ctLastPos, (ctPos - ctLastPos)))
                            If (Val(theExifRecord.date_.day_) > 0) Then

                                ctLastPos = ctPos + 1
                                ctPos = InStr(ctLastPos, ctFileName, ":")
                                ' Hours and minutes are neither trimmed nor checked, so "00"
                                ' passes. For "1801:01:01 150.38" no colon follows the space, so
                                ' parsing stops with year, month and day set.
                                If ctPos >= 1 Then
                                    '2008-09-15
                                    theExifRecord.date_.hours = Microsoft.VisualBasic.Mid(ctFileName, ctLastPos, (ctPos - ctLastPos))


                                    ctLastPos = ctPos + 1
                                    ctPos = InStr(ctLastPos, ctFileName, ":")
                                    If ctPos >= 1 Then
                                        theExifRecord.date_.minutes = Microsoft.VisualBasic.Mid(ctFileName, ctLastPos, (ctPos - ctLastPos))

                                        '14:15:00
                                        ctLastPos = ctPos + 1
                                        ' Seconds are the untrimmed rest of the string.
                                        ctHelpString = Microsoft.VisualBasic.Mid(ctFileName, ctLastPos)
                                        theExifRecord.date_.seconds = ctHelpString
                                        theExifRecord.validdate = True


                                    End If	'ctPos = InStr
                                End If	'ctPos = InStr
                            End If	'.bWert DD
                        End If	'ctPos = InStr
                    End If	'bWert MM
                End If	'ctPos = InStr
            End If	'bWert YYYY
        End If	'ctPos = InStr

    End Sub
    ''' <summary>
    ''' Strips at most one apostrophe at each end: "'abc'" gives "abc" and a lone "'" gives an empty
    ''' string. line itself is not changed.
    ''' </summary>
    Public Function RemoveSingleQuotes(ByRef line As String) As String
        RemoveSingleQuotes = line

        If Microsoft.VisualBasic.Left(RemoveSingleQuotes, 1) = "'" Then
            RemoveSingleQuotes = Microsoft.VisualBasic.Mid(RemoveSingleQuotes, 2)
        End If

        If Microsoft.VisualBasic.Right(RemoveSingleQuotes, 1) = "'" Then
            RemoveSingleQuotes = Microsoft.VisualBasic.Left(RemoveSingleQuotes, Len(RemoveSingleQuotes) - 1)
        End If
    End Function

    ''' <summary>
    ''' Passes the file name and lOffsetInSec to the library and returns its status. The text
    ''' written into a 100-character NUL-filled buffer comes back through lpNewDateTimeString, cut
    ''' at the first NUL.
    ''' </summary>
    Public Function ExifLib_AdjustDateTime(ByVal lpExifFileName As String,
                                           ByVal lOffsetInSec As Integer,
                                           ByRef lpNewDateTimeString As String) As Integer

        Dim OutputString As String
        OutputString = New String(Chr(0), 100)

        ExifLib_AdjustDateTime = ExifLib_AdjustDateTimeInternal(lpExifFileName, lOffsetInSec, OutputString)
        lpNewDateTimeString = Microsoft.VisualBasic.Left(OutputString, InStr(OutputString, Chr(0)) - 1)

    End Function
    ''' <summary>
    ''' Reads fixed positions once HasFilenameDateFormat accepts the name. Values are not range
    ''' checked: "12345678_901234" gives year "1234", month "56", day "78", hours "90", minutes "12"
    ''' and seconds "34".
    ''' </summary>
    Public Function ConvertFilenameToStringDateRecord(ByRef filename As String,
                                                      ByRef theDate As StringDateRecord) As Boolean
        'YYYYMMDD_HHMMSS - 20030308_153913 
        'or with *CopySec: YYYYMMDD_jjjjj_... (WOC - Fotos)
        '20030308_26503-173913
        'or with *MultiCam: YYYYMMDD_HHMMSS_...
        'or with *rendered: YYYYMMDD_HHMMSS_...
        If Not HasFilenameDateFormat(filename) Then Return False

        theDate.year_ = Microsoft.VisualBasic.Mid(filename, 1, 4)
        theDate.month_ = Microsoft.VisualBasic.Mid(filename, 5, 2)
        theDate.day_ = Microsoft.VisualBasic.Mid(filename, 7, 2)
        theDate.hours = Microsoft.VisualBasic.Mid(filename, 10, 2)
        theDate.minutes = Microsoft.VisualBasic.Mid(filename, 12, 2)
        theDate.seconds = Microsoft.VisualBasic.Mid(filename, 14, 2)

        Return True
    End Function
    ''' <summary>
    ''' Passes each part of the file's LastWriteTime, in local time, to StrInt, with 4 for the year
    ''' and 2 for the others.
    ''' </summary>
    Public Sub ConvertLastWriteTimeToStringDateRecord(ByRef filename As String,
                                                      ByRef theDate As StringDateRecord)
        Dim fileInfo As FileInfo
        fileInfo = My.Computer.FileSystem.GetFileInfo(filename)

        theDate.year_ = StrInt(fileInfo.LastWriteTime.Year, 4)
        theDate.month_ = StrInt(fileInfo.LastWriteTime.Month, 2)
        theDate.day_ = StrInt(fileInfo.LastWriteTime.Day, 2)
        theDate.hours = StrInt(fileInfo.LastWriteTime.Hour, 2)
        theDate.minutes = StrInt(fileInfo.LastWriteTime.Minute, 2)
        theDate.seconds = StrInt(fileInfo.LastWriteTime.Second, 2)
    End Sub
    ''' <summary>
    ''' Joins the parts as YYYYMMDD_HHMMSS. With part widths of 4, 2, 2, 2, 2 and 2 the result has
    ''' 15 characters, so ConvertFilenameToStringDateRecord reads the same parts back.
    ''' </summary>
    Public Function ConvertStringDateRecordToFilename(ByRef theDate As StringDateRecord) As String
        ConvertStringDateRecordToFilename = theDate.year_ & theDate.month_ & theDate.day_ & "_" & theDate.hours & theDate.minutes & theDate.seconds
    End Function
    Public Function HasFilenameDateFormat(ByRef name As String) As Boolean
        'Just look, if the file name has the
        'YYYYMMDD_hhmmss_ScreenName format.

        'YYYYMMDD_HHMMSS.dpx - 20030308_153913.dpx
        'YYYYMMDD_jjjjj_HHMMSS - 20030308_26503-173913

        Dim ctI As Integer

        HasFilenameDateFormat = False
        ' Positions 1 to 8 and 10 to 15 must be digits; position 9 and anything past 15 are not
        ' checked, so any separator or suffix is accepted.
        If Len(name) < 15 Then Exit Function

        For ctI = 1 To 8 'must be the year
            If Mid(name, ctI, 1) < "0" Or
               Mid(name, ctI, 1) > "9" Then Exit Function
        Next

        For ctI = 10 To 15 'the time
            If Mid(name, ctI, 1) < "0" Or
               Mid(name, ctI, 1) > "9" Then Exit Function
        Next

        HasFilenameDateFormat = True

        ' *RenderFrameTime* -> "YYYYMMDD_HHMMSS.DPX"
    End Function

    Public Function ExifLib_AdjustOrientation(ByVal lpExifFileName As String,
                                              ByVal newOrientation As Integer) As Integer
        ' Returns the library status unchanged.
        ExifLib_AdjustOrientation = ExifLib_AdjustOrientationInternal(lpExifFileName, newOrientation)
    End Function
End Module
