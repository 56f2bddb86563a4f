''' <summary>
''' Renders a photo book index as a series of fixed-size JPEG pages. init opens the first page
''' bitmap, print_directory_index writes a chapter heading and then places each image with its
''' caption through print_imagefile, and finish saves the last page and opens the first saved one
''' with ShellOpen. Placement works like a text cursor (cur_dst_x, cur_dst_y, cur_dst_lineheight)
''' over the open page handle dst_img: reserve_print_rect wraps to a new row or a new page before
''' anything is drawn, and skip_print_rect advances past it afterwards. Rows are drawn left-aligned
''' first: print_newline later centres each finished row horizontally, and close_current_indexpage
''' centres the block of rows vertically before saving. Text is laid out by draw_text, which callers
''' run once without drawing to get sizes and once more to paint.
''' </summary>
Module fotobuch_main
    Public Class IndexPrinter
        ''' <summary>
        ''' Page number of the open page, starting at 1 in init; it names the saved file and is
        ''' printed as pagination, and is raised only after a page is saved.
        ''' </summary>
        Private curIndexPageCount As Integer
        Private curImageCountOnCurPage As Integer
        ''' <summary>
        ''' ImgLib handle of the page bitmap being filled; open_next_indexpage replaces it,
        ''' close_current_indexpage deletes it, and it is 0 if creation failed.
        ''' </summary>
        Private dst_img As Integer
        Private dst_width As Integer
        Private dst_height As Integer
        ''' <summary>
        ''' Bottom limit for content: the page height less the pagination footer and a 1% gap, set
        ''' per page by open_next_indexpage; it equals dst_height when pagination is off.
        ''' </summary>
        Private dst_height_wo_header_footer As Integer
        ''' <summary>
        ''' Ratio of page area to image area: each image is scaled to about 1/rel_dst_to_src of the
        ''' page, and the value also appears in the output folder name.
        ''' </summary>
        Private rel_dst_to_src As Double
        ''' <summary>
        ''' Layout cursor: the top-left of the next rectangle on the current row. cur_dst_y is the
        ''' top of that row and cur_dst_lineheight the height of its tallest item so far, which
        ''' print_newline adds to cur_dst_y.
        ''' </summary>
        Private cur_dst_x As Integer
        Private cur_dst_y As Integer
        Private cur_dst_lineheight As Integer
        Private cur_dst_max_x As Integer
        Private dst_dir As String
        Private background_color As T_RGB
        Private font_color As T_RGB
        ''' <summary>
        ''' Brush in font_color used by every DrawString in draw_text; it is built in init and
        ''' disposed in finish, so draw_text must not run after finish.
        ''' </summary>
        Private fontBrush As System.Drawing.SolidBrush
        ''' <summary>
        ''' Font sizes in pixels. Zero suppresses that text, because draw_text returns an empty size
        ''' for it; chapter title and description are also skipped when negative.
        ''' </summary>
        Private fontsize_pagination As Integer
        Private fontsize_chaptertitle As Integer
        Private fontsize_chapterdesc As Integer
        Private fontsize_imagedesc As Integer
        ''' <summary>
        ''' Path of the first saved page, kept so finish can open it; empty until a page is saved.
        ''' </summary>
        Private first_dstfilename As String
        ''' <summary>
        ''' When True, every saved page is opened at once and layout rectangles are outlined on
        ''' pages and text bitmaps.
        ''' </summary>
        Private debug_flag As Boolean = False ' $$$ HARD-CODED

        Public Sub init(ByVal dstdir As String, ByVal width As Integer, ByVal height As Integer, ByVal background_color_val As T_RGB, ByVal font_color_val As T_RGB, _
                        ByVal rel_dst_to_src_val As Double, ByVal fontsize_pagination_val As Integer, ByVal fontsize_chaptertitle_val As Integer, ByVal fontsize_chapterdesc_val As Integer, ByVal fontsize_imagedesc_val As Integer)
            dst_width = width
            dst_height = height
            ' The folder name combines the given prefix with width, height and the ratio, so runs
            ' with different page settings write to separate folders; the trailing backslash lets
            ' file names be appended directly.
            dst_dir = dstdir & "_" & StrInt(width) & "x" & StrInt(height) & "_" & rel_dst_to_src_val & "\"
            curIndexPageCount = 1
            curImageCountOnCurPage = 0
            rel_dst_to_src = rel_dst_to_src_val
            background_color = background_color_val
            font_color = font_color_val
            Dim fontolor As System.Drawing.Color
            ' Only the RGB of the font colour is used, so the brush is fully opaque.
            fontolor = System.Drawing.Color.FromArgb(font_color.r, font_color.g, font_color.b)
            fontBrush = New System.Drawing.SolidBrush(fontolor)
            fontsize_pagination = fontsize_pagination_val
            fontsize_chaptertitle = fontsize_chaptertitle_val
            fontsize_chapterdesc = fontsize_chapterdesc_val
            fontsize_imagedesc = fontsize_imagedesc_val
            ' The first page bitmap exists from init on. The page counter must be set before this
            ' call, because the page number is printed into the new page.
            open_next_indexpage()
            first_dstfilename = ""
        End Sub

        Public Sub finish()
            ' A non-zero cursor means something was placed on the open page; an untouched page is
            ' not saved, so no blank trailing page is written.
            If cur_dst_y > 0 Or cur_dst_x > 0 Then
                close_current_indexpage()
            End If
            fontBrush.Dispose()
            ' Opens the first page in the shell only if at least one page was saved.
            If first_dstfilename <> "" Then
                ShellOpen.Start(first_dstfilename)
            End If
        End Sub

        Public Sub close_current_indexpage()
            Dim dst_filename As String
            Dim logo_space As Integer
            Dim x As Integer
            Dim y As Integer
            Dim red As Integer
            Dim green As Integer
            Dim blue As Integer


            ' force print rectangle in current line
            print_newline()

            ' right-center lower-left corner logo
            If cur_dst_y <> 0 Then
                ' Vertical centring: half of the unused height goes above the content. Example:
                ' with 1385 usable rows and content ending at 985, logo_space is 200, rows 0..985
                ' move down to 200..1185 and rows 0..199 are refilled with background. Gaps of 3
                ' pixels or less are left alone.
                logo_space = (dst_height_wo_header_footer - cur_dst_y) / 2
                If logo_space > 3 Then
                    For x = 0 To dst_width
                        ' Rows are copied from the bottom up so that each source row is read
                        ' before the downward shift overwrites it.
                        For y = cur_dst_y To 0 Step -1
                            ImgLib_GetPixel(dst_img, x, y, red, green, blue)
                            ImgLib_SetPixel(dst_img, x, y + logo_space, red, green, blue)
                        Next
                    Next
                    ' The band uncovered at the top still holds old content and is cleared to
                    ' background.
                    For x = 0 To dst_width
                        For y = 0 To logo_space - 1
                            ImgLib_SetPixel(dst_img, x, y, background_color.r, background_color.g, background_color.b)
                        Next
                    Next
                End If
            End If

            ' save current bitmap as jpeg file
            dst_filename = dst_dir & "Seite" & StrInt(curIndexPageCount, 3) & ".jpg"
            ' The folder is created before saving. The file name is Seite followed by the page
            ' counter run through StrInt with 3.
            CreateDir(dst_dir)
            System.Console.WriteLine("Speichere " & dst_filename)
            Log.Write("Speichere " & dst_filename)
            ImgLib_SaveImageAsJpeg(dst_img, dst_filename, 90)
            ' After this, dst_img is not usable until open_next_indexpage runs, which
            ' reserve_print_rect does right after closing a page.
            ImgLib_DeleteBitmap(dst_img)
            System.Console.WriteLine("fertig")
            If debug_flag Then ShellOpen.Start(dst_filename)      ' open viewer

            ' set first_dstfilename for later viewing
            If first_dstfilename = "" Then first_dstfilename = dst_filename

            System.Console.WriteLine("")
            ' Counters advance only after the save, so the file name of a page and the number
            ' printed on it agree.
            curImageCountOnCurPage = 0
            curIndexPageCount = curIndexPageCount + 1
        End Sub

        Public Sub open_next_indexpage()
            Dim x As Integer
            Dim y As Integer

            ' create big bitmap
            dst_img = ImgLib_CreateBitmap(dst_width, dst_height)
            ' On allocation failure only a message is written, and the method returns before the
            ' cursor is reset.
            If dst_img = 0 Then
                System.Console.Write("IMGLIB_ERROR_OUT_OF_MEMORY")
                Exit Sub
            End If
            ImgLib_FillBitmap(dst_img, background_color.r, background_color.g, background_color.b)

            cur_dst_x = 0
            cur_dst_y = 0
            cur_dst_lineheight = 0
            cur_dst_max_x = 0
            ' Without pagination the whole height is usable for content.
            dst_height_wo_header_footer = dst_height

            ' print pagination
            If fontsize_pagination <> 0 Then
                Dim textsize As System.Drawing.Size
                Dim cur_dst_y_wo_header As Integer

                Dim pagination_str As String
                pagination_str = StrInt(curIndexPageCount)
                ' This first pass only measures the page number (img 0, draw_flag False) so that
                ' it can be centred.
                textsize = draw_text(0, 0, 0, pagination_str, dst_width, fontsize_pagination, False)
                ' The footer takes the text height plus 1% of the page height as a gap. Example:
                ' height 1414 and text height 15 give 1414 - 15 - 14.14 = 1384.86, stored as 1385.
                dst_height_wo_header_footer = dst_height - textsize.Height - dst_height / 100
                ' The number is drawn centred with its top at the new content limit, so all
                ' content stays above it.
                draw_text(dst_img, cur_dst_x + (dst_width - textsize.Width) / 2, dst_height_wo_header_footer, pagination_str, dst_width, fontsize_pagination, True)
            End If
        End Sub


        ' when abortion is required then 1 is returned
        ' otherwise 0 is returned
        Public Function print_imagefile(ByVal imagefilename As String, ByVal desc As String) As Integer
            Dim retcode As Integer
            Dim src_img As Integer
            Dim src_img_width As Integer
            Dim src_img_height As Integer
            Dim c As Double
            Dim f As Double
            Dim dst_img_tmp2 As Integer
            Dim x As Integer
            Dim y As Integer
            Dim r_new As Integer
            Dim g_new As Integer
            Dim b_new As Integer
            Dim scaled_width As Integer
            Dim scaled_height As Integer


            ' Returns 0 also when loading or scaling fails; that image is skipped and the caller
            ' continues with the next one.
            print_imagefile = 0

            ' load image file
            Console.WriteLine("Loading " & imagefilename)
            ' The progress counter is shared program-wide and counts each image attempted,
            ' including ones that fail to load.
            GlobProgressCounter = GlobProgressCounter + 1
            If theDAProgressDialog.UpdateAndCheckForAbort(GlobProgressCounter, imagefilename) Then
                ' abort
                print_imagefile = 1
                Exit Function
            End If
            ' ImgLib reports success as retcode 1.
            src_img = ImgLib_LoadImage(-2, imagefilename, retcode)
            If retcode <> 1 Then
                Console.WriteLine("Error " & StrInt(retcode) & " while loading " & imagefilename)
                Exit Function
            End If

            ' scale src image into multiple dst tiles, adjacent to each other
            ' if we need a bigger dst_image than width, then insert column break
            ' if we need a bigger dst_image than height, then insert an ImgLib_FillBitmap command
            Console.WriteLine("scaling " & imagefilename)
            ImgLib_GetImageSize(src_img, src_img_width, src_img_height)

            ' The target size keeps the aspect ratio and gives the image about 1/rel_dst_to_src of
            ' the page area. Example: page 1000x1414, source 4000x3000 and ratio 40 give c =
            ' 1414000/12000000/40 ≈ 0.002946, f ≈ 0.05428 and 217x163 pixels. That is about 35370
            ' pixels, against 1414000/40 = 35350.
            c = dst_width * dst_height / (src_img_width * src_img_height)
            c = c / rel_dst_to_src          ' make image smaller so that it nicely integrates with the surrounding text, which has roughly the area of the image
            f = Math.Sqrt(c)
            scaled_width = src_img_width * f
            scaled_height = src_img_height * f

            ' make sure image width or height is not more than 95% of dst_width or dst_height
            ' image should leave room for text
            If scaled_width > 0.95 * dst_width Then scaled_width = 0.95 * dst_width
            ' Each side is capped separately. scale_image then fits the image into the capped box
            ' with one factor, so the aspect ratio is kept even when only one side was capped.
            If scaled_height > 0.95 * dst_height_wo_header_footer Then scaled_height = 0.95 * dst_height_wo_header_footer

            ' scale to smaller image (use only 1 tile per image)
            dst_img_tmp2 = scale_image(src_img, scaled_width, scaled_height, retcode)
            ' The source is freed before the result is checked; on failure, a scaled bitmap that
            ' was created is freed as well.
            ImgLib_DeleteBitmap(src_img)
            If retcode <> 1 Then
                Console.WriteLine("Error " & StrInt(retcode) & " while scaling " & imagefilename)
                If dst_img_tmp2 <> 0 Then ImgLib_DeleteBitmap(dst_img_tmp2)
                Exit Function
            End If
            ' From here on, src_img_width and src_img_height hold the size of the scaled image,
            ' which may differ from the requested size.
            ImgLib_GetImageSize(dst_img_tmp2, src_img_width, src_img_height)

            ' print description
            Dim description_size As System.Drawing.Size
            ' The caption is measured at the image width so that it wraps beneath the image; its
            ' height is added to the reserved rectangle.
            description_size = draw_text(0, 0, 0, desc, src_img_width, fontsize_imagedesc, False)


            ' reserve place in destination and print image
            reserve_print_rect(src_img_width, src_img_height + description_size.Height)
            ' reserve_print_rect may have moved the cursor to a new row or page, so every
            ' coordinate below is read after it.
            If debug_flag Then draw_rectangle(dst_img, cur_dst_x, cur_dst_y + src_img_height, description_size.Width, description_size.Height)
            Console.WriteLine("transferring " & imagefilename)
            ' Pixel-by-pixel copy of the scaled image to the cursor position.
            For y = 0 To src_img_height - 1
                For x = 0 To src_img_width - 1
                    ImgLib_GetPixel(dst_img_tmp2, x, y, r_new, g_new, b_new)
                    ImgLib_SetPixel(dst_img, cur_dst_x + x, cur_dst_y + y, r_new, g_new, b_new)
                Next
            Next
            ImgLib_DeleteBitmap(dst_img_tmp2)
            curImageCountOnCurPage = curImageCountOnCurPage + 1

            ' print description
            description_size = draw_text(dst_img, cur_dst_x, cur_dst_y + src_img_height, desc, src_img_width, fontsize_imagedesc, True)
            ' The cursor advances by the image width and by the image height plus the caption
            ' height as actually drawn.
            skip_print_rect(src_img_width, src_img_height + description_size.Height)
        End Function

        ' check if width and height fits into the current line of current index page
        ' if not, check if height fits in current page bottom
        ' if not, close and open indexpage
        Public Sub reserve_print_rect(ByVal width As Integer, ByVal height As Integer)
            ' A row overflow wraps first, so the height test then uses the new row's y. A
            ' rectangle wider than the page is not rejected: on an empty row print_newline does
            ' nothing and it stays there.
            If cur_dst_x + width > dst_width Then
                print_newline()
            End If
            ' After a page break the cursor is at 0,0 on the fresh page. No check is repeated, so
            ' a rectangle taller than the usable height is placed anyway.
            If cur_dst_y + height > dst_height_wo_header_footer Then
                close_current_indexpage()
                open_next_indexpage()
            End If
        End Sub

        ' fix cur_dst_x, cur_dst_y, cur_dst_lineheight, cur_dst_max_x after printing a img or text rect
        Public Sub skip_print_rect(ByVal width As Integer, ByVal height As Integer)
            ' Only moves the cursor right and grows the row height; the row's y stays until
            ' print_newline.
            cur_dst_x = cur_dst_x + width
            If cur_dst_x > cur_dst_max_x Then
                cur_dst_max_x = cur_dst_x
            End If
            If height > cur_dst_lineheight Then
                cur_dst_lineheight = height
            End If
        End Sub

        Public Sub print_newline()
            Dim x As Integer
            Dim y As Integer
            Dim logo_space As Integer
            Dim red As Integer
            Dim green As Integer
            Dim blue As Integer
            Dim r_new As Integer
            Dim g_new As Integer
            Dim b_new As Integer

            ' An empty row does nothing, so repeated calls have no extra effect and a row of width
            ' 0 never moves the cursor down.
            If cur_dst_x <> 0 Then
                If cur_dst_lineheight <> 0 Then
                    ' Horizontal centring of the finished row: half of the free width is added on
                    ' the left. Example: page width 1000 and a row ending at 600 give logo_space
                    ' 200, columns 0..600 move to 200..800 and columns 0..199 are refilled. Shifts
                    ' of 3 pixels or less are skipped.
                    logo_space = (dst_width - cur_dst_x) / 2
                    If logo_space > 3 Then
                        ' Columns are copied right to left so each column is read before the
                        ' rightward shift overwrites it; only the rows of this line are touched.
                        For x = cur_dst_x To 0 Step -1
                            For y = cur_dst_y To cur_dst_y + cur_dst_lineheight
                                ImgLib_GetPixel(dst_img, x, y, red, green, blue)
                                ImgLib_SetPixel(dst_img, x + logo_space, y, red, green, blue)
                            Next
                        Next
                        For x = 0 To logo_space - 1
                            For y = cur_dst_y To cur_dst_y + cur_dst_lineheight
                                ImgLib_SetPixel(dst_img, x, y, background_color.r, background_color.g, background_color.b)
                            Next
                        Next
                    End If
                End If
                cur_dst_x = 0
                ' The next row starts below the tallest item of this one.
                cur_dst_y = cur_dst_y + cur_dst_lineheight
                cur_dst_lineheight = 0
            End If
        End Sub

        ' - src_img can also be a tiled image (via ImgLib_CreateTiledScaledCopy() )
        ' - ImgLib_ScaleCopy() resp. ImgLib_LinearDownScaleCopy() automatically detects non-tiled and tiled source images from src_img argument
        Public Function scale_image(ByVal src_img As Integer, ByVal tile_width As Integer, ByVal tile_height As Integer, ByRef errorcode As Integer) As Integer
            Dim new_tile_width As Integer
            Dim new_tile_height As Integer
            Dim dst_img As Integer
            Dim f As Double
            Dim dx As Double
            Dim dy As Double
            Dim dsttilewidth As Integer
            Dim dsttileheight As Integer
            Dim srctilewidth As Integer
            Dim srctileheight As Integer

            ' errorcode 1 means success. -6 marks a missing source or a zero size, and -3 a failed
            ' bitmap allocation; in those cases 0 is returned as the handle.
            errorcode = 1
            If src_img = 0 Then
                errorcode = -6
                Exit Function
            End If

            ImgLib_GetImageSize(src_img, srctilewidth, srctileheight)

            ' A target side of 0 means the source size on that side.
            If tile_width = 0 Then tile_width = srctilewidth
            If tile_height = 0 Then tile_height = srctileheight
            If tile_width = 0 Or tile_height = 0 Then
                errorcode = -6
                Exit Function
            End If

            ' dx and dy are the shrink factors per side; the larger one fits the image inside the
            ' target box with its aspect ratio. Example: 4000x3000 into 217x163 gives dx ≈ 18.43
            ' and dy ≈ 18.40, so f = dx, width 217 and height 3000/18.43 ≈ 162.8, stored as 163.
            dx = srctilewidth / tile_width
            dy = srctileheight / tile_height

            If dx >= dy Then
                f = dx
                new_tile_width = srctilewidth / f
                ' No side drops below 1 pixel. A result within 4 pixels under the target, or any
                ' amount over it, is set to the target exactly, so rounding does not leave a
                ' slightly smaller bitmap.
                If new_tile_width < 1 Then new_tile_width = 1

                ' adapt new_tile_width to next exact multiple of tile_width
                If tile_width - new_tile_width < 4 Then new_tile_width = tile_width

                new_tile_height = srctileheight / f
                If new_tile_height < 1 Then new_tile_height = 1

                ' adapt new_tile_height to next exact multiple of tile_height
                If tile_height - new_tile_height < 4 Then new_tile_height = tile_height
            Else
                ' Same clamping and snapping as above, with the height ratio as the factor; the
                ' two branches differ only in which factor is used.
                f = dy
                new_tile_width = srctilewidth / f
                If new_tile_width < 1 Then new_tile_width = 1

                ' adapt new_tile_width to next exact multiple of tile_width
                If tile_width - new_tile_width < 4 Then new_tile_width = tile_width

                new_tile_height = srctileheight / f
                If new_tile_height < 1 Then new_tile_height = 1

                ' adapt new_tile_height to next exact multiple of tile_height
                If tile_height - new_tile_height < 4 Then new_tile_height = tile_height
            End If
            Dim new_dstimgsize As T_ImgSize
            new_dstimgsize.width = new_tile_width
            new_dstimgsize.height = new_tile_height

            ' Keeps the bitmap at least 1x1.
            If new_dstimgsize.width < 1 Then new_dstimgsize.width = 1
            If new_dstimgsize.height < 1 Then new_dstimgsize.height = 1

            dst_img = ImgLib_CreateBitmap(new_dstimgsize.width, new_dstimgsize.height)
            If dst_img = 0 Then
                errorcode = -3
                Exit Function
            End If
            ' The black fill leaves any pixel the copy does not write visibly black.
            ImgLib_FillBitmap(dst_img, 0, 0, 0)          ' clear dst (only needed to recognize bugs - garbish out coming from memory)

            ' scale down horizontally and vertically by integral power of 2 (= linear downscaling)
            If new_dstimgsize.width <= srctilewidth Or new_dstimgsize.height <= srctileheight Then
                ' The downscaling path is taken when either side shrinks or stays the same;
                ' ImgLib_ScaleCopy is used only when both sides grow.
                errorcode = ImgLib_LinearDownScaleCopy(src_img, dst_img, 0, 0, new_tile_width, new_tile_height)
            Else
                ' scale up horizontally and vertically
                errorcode = ImgLib_ScaleCopy(src_img, dst_img, 9736)
            End If
            ' The bitmap is returned even when the copy failed; the caller checks errorcode and
            ' frees it.
            Return dst_img
        End Function

        Public Function print_directory_index(ByVal srcdir As String, ByVal title As String, ByVal desc As String, ByRef chapterimageinfo As T_ChapterImageInfo) As Integer
            Dim i As Integer
            Dim filename As String
            Dim imgdesc As String
            Dim title_size As System.Drawing.Size
            Dim desc_size As System.Drawing.Size
            Dim retcode As Integer


            ' Returns 1 if the user aborted during any image, else 0.
            retcode = 0

            ' reserve place to print title and desc
            ' print title
            ' print desc
            print_newline()
            ' Title and description are measured at 90% of the page width before anything is
            ' drawn.
            title_size = draw_text(0, 0, 0, title, dst_width * 0.9, fontsize_chaptertitle, False)
            desc_size = draw_text(0, 0, 0, desc, dst_width * 0.9, fontsize_chapterdesc, False)
            ' The reserved height adds dst_height / sqrt(rel_dst_to_src) to the heading, e.g.
            ' 1414/sqrt(40) ≈ 224 pixels. A page break therefore happens unless that much room is
            ' left below the heading.
            reserve_print_rect(title_size.Width, title_size.Height + desc_size.Height + dst_height / Math.Sqrt(rel_dst_to_src))
            ' Each heading part sits on its own row, closed with print_newline, so the images
            ' start on a fresh row.
            If fontsize_chaptertitle > 0 Then
                draw_text(dst_img, cur_dst_x, cur_dst_y, title, dst_width * 0.9, fontsize_chaptertitle, True)
                skip_print_rect(title_size.Width, title_size.Height)
                print_newline()
            End If
            If fontsize_chapterdesc > 0 Then
                draw_text(dst_img, cur_dst_x, cur_dst_y, desc, dst_width * 0.9, fontsize_chapterdesc, True)
                skip_print_rect(desc_size.Width, desc_size.Height)
                print_newline()
            End If

            ' srcdir is prefixed as it is, so it must end with a path separator. The caption joins
            ' title and description with one space, or uses whichever is non-empty.
            For i = 0 To chapterimageinfo.image_count - 1
                filename = srcdir & chapterimageinfo.imageinfos(i).filename
                imgdesc = chapterimageinfo.imageinfos(i).title
                If chapterimageinfo.imageinfos(i).desc <> "" Then
                    If imgdesc <> "" Then
                        imgdesc = imgdesc & " "
                    End If
                    imgdesc = imgdesc & chapterimageinfo.imageinfos(i).desc
                End If
                ' An abort stops the chapter at once; images placed so far stay on the open page.
                If print_imagefile(filename, imgdesc) <> 0 Then
                    retcode = 1                 ' abort thread
                    Exit For
                End If
            Next

            print_directory_index = retcode
        End Function

        ''' <summary>
        ''' Word-wraps text into lines no wider than maxwidth and returns the size of the block.
        ''' With draw_flag False it only measures and ignores img, dst_x and dst_y, which is why
        ''' callers pass zeros there.
        ''' </summary>
        Public Function draw_text(ByVal img As Integer, ByVal dst_x As Integer, ByVal dst_y As Integer, ByVal text As String, ByVal maxwidth As Integer, ByVal fontsize As Integer, ByVal draw_flag As Boolean) As System.Drawing.Size
            Dim x_cur_line As Integer
            Dim x_next_line As Integer
            Dim maxwidth_cur_line As Integer
            Dim y_cur_line As Integer
            Dim y_next_line As Integer
            Dim bitmap_height As Integer
            Dim x As Integer
            Dim y As Integer
            Dim word_idx As Integer
            Dim c As Color
            Dim rectF As System.Drawing.RectangleF

            ' Empty text or font size 0 yields an empty size, which callers use to skip the text.
            If Len(text) = 0 Or fontsize = 0 Then Return New System.Drawing.Size(0, 0)

            ' Text is painted into a 1000-pixel-high scratch bitmap filled with the page
            ' background, and later copied pixel by pixel into the ImgLib image.
            bitmap_height = 1000    ' we hope, text is not heigher than this rect
            Dim bitmap As System.Drawing.Bitmap = Nothing
            Dim gr As System.Drawing.Graphics = Nothing
            If draw_flag Then
                bitmap = New System.Drawing.Bitmap(maxwidth, bitmap_height)
                gr = System.Drawing.Graphics.FromImage(bitmap)
                For y = 0 To bitmap_height - 1
                    For x = 0 To maxwidth - 1
                        Dim background_col As System.Drawing.Color
                        background_col = System.Drawing.Color.FromArgb(background_color.r, background_color.g, background_color.b)
                        bitmap.SetPixel(x, y, background_col)
                    Next
                Next
            End If

            ' Line breaks become spaces, so the text is always laid out as one paragraph.
            ' Consecutive spaces produce empty words, which are skipped below.
            text = Replace(text, vbCrLf, " ")
            text = Replace(text, vbCr, " ")
            text = Replace(text, vbLf, " ")
            Dim w() As String = Split(text, " ")
            ' string_size keeps the last measured word, whose height sets the height of the last
            ' line in the result; with no words it stays 0 high.
            Dim string_size As System.Drawing.Size = New System.Drawing.Size(maxwidth, 0)
            ' The size is in pixels, so the font sizes given to init are pixel heights.
            Dim fontObj As Font = New Font("Tahoma", fontsize, FontStyle.Regular, GraphicsUnit.Pixel)

            For word_idx = 0 To w.Length - 1
                Dim concatword As String
                concatword = w(word_idx)
                If concatword = "" Then Continue For
                ' Each word is measured alone, and the next word starts right where the measured
                ' width ends.
                string_size = System.Windows.Forms.TextRenderer.MeasureText(concatword, fontObj)
                If string_size.Width > maxwidth Then
                    ' print concatword at next line
                    If x_cur_line <> 0 Then
                        y_cur_line = y_cur_line + string_size.Height    ' we only need this if we have one word longer than the line
                        x_cur_line = 0                                  ' do not print a blank if len(concatword) > maxwidth
                    End If
                    ' draw concatword at next line
                    rectF = New System.Drawing.RectangleF(x_cur_line, y_cur_line, string_size.Width, string_size.Height)

                    ' maintain maxwidth_cur_line but not h_cur_line. h_cur_line has already been set by last call
                    If string_size.Width > maxwidth_cur_line Then
                        maxwidth_cur_line = string_size.Width
                    End If
                    ' maintain y_cur_line
                    y_next_line = y_cur_line
                    ' maintain xCoord
                    x_next_line = x_cur_line + string_size.Width
                ElseIf x_cur_line + string_size.Width < maxwidth Then
                    ' draw concatword at same line
                    rectF = New System.Drawing.RectangleF(x_cur_line, y_cur_line, string_size.Width, string_size.Height)
                    x_next_line = x_cur_line + string_size.Width
                    ' maintain maxwidth_cur_line but not h_cur_line. h_cur_line has already been set by last call
                    If x_next_line > maxwidth_cur_line Then
                        maxwidth_cur_line = x_next_line
                    End If
                    ' maintain y_cur_line
                    y_next_line = y_cur_line
                Else
                    ' draw concatword at next line
                    y_cur_line = y_cur_line + string_size.Height
                    ' The line advance uses the height of the word being wrapped.
                    x_cur_line = 0
                    rectF = New System.Drawing.RectangleF(x_cur_line, y_cur_line, string_size.Width, string_size.Height)

                    x_next_line = string_size.Width
                    If x_next_line > maxwidth_cur_line Then maxwidth_cur_line = x_next_line
                    ' maintain y_cur_line
                    y_next_line = y_cur_line
                End If
                If draw_flag Then
                    ' The rectangle is widened by 10% so that DrawString, which lays text out
                    ' inside the rectangle, keeps the word whole even when its own measurement
                    ' exceeds the TextRenderer width.
                    rectF.Width = rectF.Width * 1.1
                    gr.DrawString(concatword, fontObj, fontBrush, rectF)

                End If
                If draw_flag AndAlso debug_flag Then
                    draw_rectangle(gr, rectF)
                End If
                ' The cursor moves on; y changes only when a case above opened a new line.
                x_cur_line = x_next_line
                y_cur_line = y_next_line
            Next

            fontObj.Dispose()

            ' Width is the farthest line end seen; height is the top of the last line plus the
            ' last word's height.
            Dim used_rect As System.Drawing.Size = New System.Drawing.Size(maxwidth_cur_line, y_next_line + string_size.Height)
            If draw_flag Then
                For y = 0 To used_rect.Height - 1
                    For x = 0 To used_rect.Width - 1
                        ' The guard drops columns beyond the scratch bitmap, which an over-wide
                        ' word can add to used_rect.
                        If x < maxwidth Then
                            c = bitmap.GetPixel(x, y)
                            ImgLib_SetPixel(img, dst_x + x, dst_y + y, c.R, c.G, c.B)
                        End If
                    Next
                Next
                gr.Dispose()
                bitmap.Dispose()
            End If
            draw_text = used_rect
        End Function

        Public Sub draw_rectangle(ByVal gr As System.Drawing.Graphics, ByVal rectF As RectangleF)
            ' Debug outline, 1 pixel wide, drawn around a word in the scratch bitmap.
            Dim pen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Brushes.DeepSkyBlue)

            ' Set the pen width
            pen.Width = 1.0
            'Set the LineJoin property.
            pen.LineJoin = System.Drawing.Drawing2D.LineJoin.Bevel

            ' Draw rectangle to screen.
            gr.DrawRectangle(pen, rectF.X, rectF.Y, rectF.Width, rectF.Height)
            pen.Dispose()
        End Sub

        Public Sub draw_rectangle(ByVal img As Integer, ByVal xr As Integer, ByVal yr As Integer, ByVal wr As Integer, ByVal hr As Integer)
            Dim x As Integer
            Dim y As Integer

            ' draw rectangle
            y = yr
            ' Green outline with inclusive bounds, covering wr + 1 by hr + 1 pixels;
            ' print_imagefile draws it around the caption area only in debug mode.
            For x = xr To xr + wr
                ImgLib_SetPixel(img, x, y, 0, 255, 0)
                ImgLib_SetPixel(img, x, y + hr, 0, 255, 0)
            Next
            x = xr
            For y = yr To yr + hr
                ImgLib_SetPixel(img, x, y, 0, 255, 0)
                ImgLib_SetPixel(img, x + wr, y, 0, 255, 0)
            Next
        End Sub

    End Class

    Public Sub indexprint_test()
        Dim background_color As T_RGB
        Dim font_color As T_RGB
        Dim width As Integer
        Dim height As Integer
        Dim IndexPrinter As IndexPrinter
        Dim dst_dir As String
        Dim rel_dst_to_src As Double
        Dim fontsize_pagination As Integer
        Dim fontsize_chaptertitle As Integer
        Dim fontsize_chapterdesc As Integer
        Dim fontsize_imagedesc As Integer
        Dim i As Integer

        Console.WriteLine("Fotobuch V0.0")

        IndexPrinter = New IndexPrinter

        ' White background, black text and each image at about 1/40 of the page area.
        background_color.r = 255
        background_color.g = 255
        background_color.b = 255
        font_color.r = 0
        font_color.g = 0
        font_color.b = 0
        rel_dst_to_src = 40

        width = 1000
        ' The height is the width times sqrt(2): 1000 gives 1414.2, stored as 1414.
        height = width * Math.Sqrt(2)
        ' Font sizes scale with the page width. Each division yields a Double that is rounded to
        ' even on assignment, so 1000/80 = 12.5 becomes 12, 1000/30 gives 33, 1000/60 gives 17 and
        ' 1000/100 gives 10.
        fontsize_pagination = width / 80
        fontsize_chaptertitle = width / 30
        fontsize_chapterdesc = width / 60
        fontsize_imagedesc = width / 100
        ' init opens page 1 at once; finish saves it only if something was placed on it.
        IndexPrinter.init("c:\temp\fotobuch_test\_index_\", width, height, background_color, font_color, rel_dst_to_src, fontsize_pagination, fontsize_chaptertitle, fontsize_chapterdesc, fontsize_imagedesc)

        dst_dir = "C:\temp\fotobuch_test\_140x140_\"
        For i = 1 To 1
        Next
        IndexPrinter.finish()
    End Sub

End Module
