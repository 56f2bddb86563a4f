' Stand-in for imgdll.dll (Windows only): the image functions the program calls, done with
' System.Drawing on a table of bitmaps behind integer handles (0 is no bitmap). Results are
' IMGLIB_OK or a negative IMGLIB_ERROR_* code, as ImgLib.vb defines them. Files are read and
' written through streams, since libgdiplus does not take "\" paths.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Partial Module ImgLib
    Private m_bitmaps As New Dictionary(Of Integer, Bitmap)
    Private m_nextHandle As Integer = 1

    Private Function AddBitmap(ByVal bmp As Bitmap) As Integer
        SyncLock m_bitmaps
            Dim h As Integer = m_nextHandle
            m_nextHandle += 1
            m_bitmaps(h) = bmp
            Return h
        End SyncLock
    End Function

    Private Function GetBitmap(ByVal img As Integer) As Bitmap
        SyncLock m_bitmaps
            Dim bmp As Bitmap = Nothing
            m_bitmaps.TryGetValue(img, bmp)
            Return bmp
        End SyncLock
    End Function

    ' The type follows the file name's extension; -1 for a file that is no picture.
    Function ImgLib_GetFileImageType(ByVal filename As String) As Integer
        Select Case LCase(Path.GetExtension(filename.Replace("\"c, "/"c)))
            Case ".jpg", ".jpeg", ".jpe"
                Return IMGLIB_TYPE_JPG
            Case ".gif"
                Return IMGLIB_TYPE_GIF
            Case ".bmp"
                Return IMGLIB_TYPE_BMP
            Case ".tif", ".tiff"
                Return IMGLIB_TYPE_TIF
            Case ".png"
                Return IMGLIB_TYPE_PNG
            Case ".tga"
                Return IMGLIB_TYPE_TARGA
        End Select
        Return IMGLIB_TYPE_UNKNOWN
    End Function

    Private Function ReadImage(ByVal source_file As String, ByRef errorcode As Integer) As Bitmap
        If Not File.Exists(source_file) Then
            errorcode = IMGLIB_ERROR_FILE_NOT_FOUND
            Return Nothing
        End If
        Try
            Using stream As New FileStream(source_file, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using img As Image = Image.FromStream(stream)
                    Dim bmp As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.DrawImage(img, 0, 0, img.Width, img.Height)
                    End Using
                    errorcode = IMGLIB_OK
                    Return bmp
                End Using
            End Using
        Catch ex As OutOfMemoryException
            errorcode = IMGLIB_ERROR_OUT_OF_MEMORY
        Catch ex As ArgumentException
            errorcode = IMGLIB_ERROR_UNKNOWN_FILETYPE
        Catch ex As IOException
            errorcode = IMGLIB_ERROR_FILE_NOT_FOUND
        End Try
        Return Nothing
    End Function

    Function ImgLib_LoadImage(ByVal source_img_type As Integer, ByVal source_file As String, ByRef errorcode As Integer) As Integer
        Dim bmp As Bitmap = ReadImage(source_file, errorcode)
        If bmp Is Nothing Then Return 0
        Return AddBitmap(bmp)
    End Function

    ' Reads only the picture's header for its size.
    Function ImgLib_GetFileImageSize(ByVal source_img_type As Integer, ByVal source_file As String, ByRef width As Integer, ByRef height As Integer) As Integer
        If Not File.Exists(source_file) Then Return IMGLIB_ERROR_FILE_NOT_FOUND
        Try
            Using stream As New FileStream(source_file, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using img As Image = Image.FromStream(stream, False, False)
                    width = img.Width
                    height = img.Height
                End Using
            End Using
            Return IMGLIB_OK
        Catch ex As ArgumentException
            Return IMGLIB_ERROR_UNKNOWN_FILETYPE
        Catch ex As IOException
            Return IMGLIB_ERROR_FILE_NOT_FOUND
        End Try
    End Function

    Sub ImgLib_GetImageSize(ByVal img As Integer, ByRef width As Integer, ByRef height As Integer)
        Dim bmp As Bitmap = GetBitmap(img)
        If bmp Is Nothing Then
            width = 0
            height = 0
        Else
            width = bmp.Width
            height = bmp.Height
        End If
    End Sub

    Function ImgLib_CreateBitmap(ByVal width As Integer, ByVal height As Integer) As Integer
        If width < 1 Or height < 1 Then Return 0
        Try
            Return AddBitmap(New Bitmap(width, height, PixelFormat.Format24bppRgb))
        Catch ex As ArgumentException
            Return 0
        End Try
    End Function

    Sub ImgLib_FillBitmap(ByVal img As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Dim bmp As Bitmap = GetBitmap(img)
        If bmp Is Nothing Then Exit Sub
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.FromArgb(r And 255, g And 255, b And 255))
        End Using
    End Sub

    ' A point outside the bitmap is ignored.
    Function ImgLib_SetPixel(ByVal img As Integer, ByVal x As Integer, ByVal y As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        Dim bmp As Bitmap = GetBitmap(img)
        If bmp Is Nothing Then Return IMGLIB_ERROR_BAD_ARGUMENT
        If x < 0 Or y < 0 Or x >= bmp.Width Or y >= bmp.Height Then Return IMGLIB_ERROR_BAD_ARGUMENT
        bmp.SetPixel(x, y, Color.FromArgb(r And 255, g And 255, b And 255))
        Return IMGLIB_OK
    End Function

    Function ImgLib_GetPixel(ByVal img As Integer, ByVal x As Integer, ByVal y As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer) As Integer
        Dim bmp As Bitmap = GetBitmap(img)
        If bmp Is Nothing Then Return IMGLIB_ERROR_BAD_ARGUMENT
        If x < 0 Or y < 0 Or x >= bmp.Width Or y >= bmp.Height Then Return IMGLIB_ERROR_BAD_ARGUMENT
        Dim c As Color = bmp.GetPixel(x, y)
        r = c.R
        g = c.G
        b = c.B
        Return IMGLIB_OK
    End Function

    Private Function DrawScaled(ByVal src_img As Integer, ByVal dst_img As Integer, ByVal rect As Rectangle, ByVal mode As InterpolationMode) As Integer
        Dim src As Bitmap = GetBitmap(src_img)
        Dim dst As Bitmap = GetBitmap(dst_img)
        If src Is Nothing Or dst Is Nothing Or rect.Width < 1 Or rect.Height < 1 Then Return IMGLIB_ERROR_BAD_ARGUMENT
        Using g As Graphics = Graphics.FromImage(dst)
            g.InterpolationMode = mode
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            Using attr As New ImageAttributes
                attr.SetWrapMode(WrapMode.TileFlipXY)
                g.DrawImage(src, rect, 0, 0, src.Width, src.Height, GraphicsUnit.Pixel, attr)
            End Using
        End Using
        Return IMGLIB_OK
    End Function

    ' Scales the source into the given rectangle of the destination.
    Function ImgLib_LinearDownScaleCopy(ByVal src_img As Integer, ByVal dst_img As Integer, ByVal dst_xoffset As Integer, ByVal dst_yoffset As Integer, ByVal dst_width As Integer, ByVal dst_height As Integer) As Integer
        Return DrawScaled(src_img, dst_img, New Rectangle(dst_xoffset, dst_yoffset, dst_width, dst_height), InterpolationMode.HighQualityBilinear)
    End Function

    ' Scales the source over the whole destination.
    Function ImgLib_ScaleCopy(ByVal src_img As Integer, ByVal dst_img As Integer, ByVal filter_Renamed As Integer) As Integer
        Dim dst As Bitmap = GetBitmap(dst_img)
        If dst Is Nothing Then Return IMGLIB_ERROR_BAD_ARGUMENT
        Return DrawScaled(src_img, dst_img, New Rectangle(0, 0, dst.Width, dst.Height), InterpolationMode.HighQualityBicubic)
    End Function

    ' A new bitmap turned clockwise by 90, 180 or 270 (-90) degrees.
    Function ImgLib_RotateCopy(ByVal src_img As Integer, ByRef dst_img As Integer, ByVal degree As Integer) As Short
        Dim src As Bitmap = GetBitmap(src_img)
        If src Is Nothing Then Return IMGLIB_ERROR_BAD_ARGUMENT
        Dim dst As Bitmap = CType(src.Clone(), Bitmap)
        Select Case ((degree Mod 360) + 360) Mod 360
            Case 0
            Case 90
                dst.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Case 180
                dst.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Case 270
                dst.RotateFlip(RotateFlipType.Rotate270FlipNone)
            Case Else
                dst.Dispose()
                Return IMGLIB_ERROR_BAD_ARGUMENT
        End Select
        dst_img = AddBitmap(dst)
        Return IMGLIB_OK
    End Function

    Function ImgLib_SaveImageAsJpeg(ByVal img As Integer, ByVal dest_file As String, ByVal quality As Integer) As Integer
        Dim bmp As Bitmap = GetBitmap(img)
        If bmp Is Nothing Then Return IMGLIB_ERROR_BAD_ARGUMENT
        Dim codec As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders(), Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
        Try
            Using params As New EncoderParameters(1)
                params.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(Math.Max(1, Math.Min(100, quality))))
                Using stream As New FileStream(dest_file, FileMode.Create, FileAccess.Write)
                    bmp.Save(stream, codec, params)
                End Using
            End Using
            Return IMGLIB_OK
        Catch ex As IOException
            Return IMGLIB_ERROR_WRITE_FILE
        Catch ex As UnauthorizedAccessException
            Return IMGLIB_ERROR_WRITE_FILE
        End Try
    End Function

    Sub ImgLib_DeleteBitmap(ByVal img As Integer)
        SyncLock m_bitmaps
            Dim bmp As Bitmap = Nothing
            If m_bitmaps.TryGetValue(img, bmp) Then
                bmp.Dispose()
                m_bitmaps.Remove(img)
            End If
        End SyncLock
    End Sub

    ' 0 when both files hold the same bytes.
    Function ImgLib_CompareFiles(ByVal file1 As String, ByVal file2 As String) As Integer
        If Not File.Exists(file1) Or Not File.Exists(file2) Then Return IMGLIB_ERROR_FILE_NOT_FOUND
        Dim a As Byte() = File.ReadAllBytes(file1)
        Dim b As Byte() = File.ReadAllBytes(file2)
        If a.Length <> b.Length Then Return 1
        For i As Integer = 0 To a.Length - 1
            If a(i) <> b(i) Then Return 1
        Next
        Return 0
    End Function
End Module
