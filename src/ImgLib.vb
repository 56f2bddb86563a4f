' Wraps an image DLL for converting and saving files, and builds JPEG thumbnails on top of it.
' ImgLib_SaveJPGTile reads the source size and fits the image into a tile while keeping its aspect
' ratio. It then creates a bitmap of the tile size plus margins, fills it with a background colour
' and copies the scaled image into it. Finally it saves the bitmap as JPEG, and once the bitmap
' exists it is deleted on every exit path. Image handles are plain Integers, and zero means no
' image.
Imports System.Runtime.InteropServices
Imports System.math

Module ImgLib
    Public Const IMGLIB_TYPE_UNKNOWN As Short = -1
    Public Const IMGLIB_TYPE_AUTO_DETECT As Short = -2
    Public Const IMGLIB_TYPE_TARGA As Short = 0
    Public Const IMGLIB_TYPE_GIF As Short = 1
    Public Const IMGLIB_TYPE_BMP As Short = 2
    Public Const IMGLIB_TYPE_CEL As Short = 3
    Public Const IMGLIB_TYPE_FLI As Short = 4
    Public Const IMGLIB_TYPE_JPG As Short = 5
    Public Const IMGLIB_TYPE_TIF As Short = 6
    Public Const IMGLIB_TYPE_PNG As Short = 7

    ''' <summary>
    ''' All error codes are negative, while success is IMGLIB_OK, which is 1, so a zero result
    ''' counts as neither.
    ''' </summary>
    Public Const IMGLIB_ERROR_FILE_NOT_FOUND As Short = -1
    Public Const IMGLIB_ERROR_WRITE_FILE As Short = -2
    Public Const IMGLIB_ERROR_OUT_OF_MEMORY As Short = -3
    Public Const IMGLIB_ERROR_UNKNOWN_FILETYPE As Short = -4
    Public Const IMGLIB_ERROR_ACTION_ABORTED As Short = -5
    Public Const IMGLIB_ERROR_BAD_ARGUMENT As Short = -6
    Public Const IMGLIB_ERROR_UNKNOWN As Short = -7

    Public Const IMGLIB_OK As Short = 1

    Public Const ILU_FILTER As Short = &H2600s
    Public Const ILU_NEAREST As Short = &H2601s
    Public Const ILU_LINEAR As Short = &H2602s
    Public Const ILU_BILINEAR As Short = &H2603s
    Public Const ILU_SCALE_BOX As Short = &H2604s
    Public Const ILU_SCALE_TRIANGLE As Short = &H2605s
    Public Const ILU_SCALE_BELL As Short = &H2606s
    Public Const ILU_SCALE_BSPLINE As Short = &H2607s
    Public Const ILU_SCALE_LANCZOS3 As Short = &H2608s
    Public Const ILU_SCALE_MITCHELL As Short = &H2609s

    ''' <summary>
    ''' The DLL writes NUL-terminated version text into the caller's buffer; ImgLib_GetVersion
    ''' supplies and trims that buffer.
    ''' </summary>
    Declare Sub ImgLib_GetVersionInternal Lib "imgdll.dll" Alias "_ImgLib_GetVersion@4" (ByVal lpVersionAdr As String)

    Declare Function ImgLib_ConvertImage Lib "imgdll.dll" _
            Alias "_ImgLib_ConvertImage@16" ( _
                    ByVal source_img_type As Integer, _
                    ByVal source_file As String, _
                    ByVal dest_img_type As Integer, _
                    ByVal dest_file As String) As Integer


    Declare Function ImgLib_SaveImageWithStandardOptions Lib "imgdll.dll" _
         Alias "_ImgLib_SaveImageWithStandardOptions@12" ( _
                 ByVal img As Integer, _
                 ByVal dest_img_type As Integer, _
                 ByVal dest_file As String) As Integer

    ''' <summary>
    ''' Background colour for ImgLib_SaveJPGTile; its channels go to ImgLib_FillBitmap.
    ''' </summary>
    Public Structure T_RGB
        Dim r As Short
        Dim g As Short
        Dim b As Short
    End Structure


    'int ImgLib_SetPixel(int img, int x, int y, int r, int g, int b);


    ' int ImgLib_LinearDownScaleCopy(int src_img, int dst_img, int dst_xoffset, int dst_yoffset, int dst_width, int dst_height);





    'short ImgLib_RotateCopy(int src_img, int *dst_img, int degree);
    ''' <summary>
    ''' Same NUL-terminated buffer pattern as JT_GetVersion.
    ''' </summary>
    Public Function ImgLib_GetVersion() As String
        Dim ver As String

        ver = New String(Chr(0), 100)

        ImgLib_GetVersionInternal(ver)

        ver = Left(ver, InStr(ver, Chr(0)) - 1)

        Return (ver)

    End Function

    Public Structure T_ImgSize
        Dim width As Integer
        Dim height As Integer
    End Structure

    ''' <summary>
    ''' Returns IMGLIB_OK or the first error code met. A zero tile width or height stands for the
    ''' source's own size on that side. scaledSize is written whenever the argument checks pass,
    ''' even if later steps fail.
    ''' </summary>
    Public Function ImgLib_SaveJPGTile(ByRef src_img As Integer, _
                                ByVal dst_name As String, _
                                ByVal tile_width As Integer, _
                                ByVal tile_height As Integer, _
                                ByRef minimize_tile As Boolean, _
                                ByRef margin_width As Integer, _
                                ByRef margin_height As Integer, _
                                ByRef rgb_ As T_RGB, _
                                ByVal quality As Integer, _
                                ByRef scaledSize As T_ImgSize) As Integer

        Dim i_new_thumbnail As Integer
        Dim tile_width_wm As Integer
        Dim tile_height_wm As Integer
        Dim tile_xoffset As Integer
        Dim tile_yoffset As Integer
        Dim result_code As Integer
        Dim rst As Integer
        Dim f_aspect_img As Double
        Dim f_aspect_img_width As Double
        Dim f_aspect_img_height As Double
        Dim img_width As Integer
        Dim img_height As Integer

        result_code = IMGLIB_OK
        If (src_img = 0) Then
            result_code = IMGLIB_ERROR_BAD_ARGUMENT
            Return (result_code)
        End If

        ' If the source size comes back zero and no tile size was given, the check below rejects
        ' the call.
        Call ImgLib_GetImageSize(src_img, img_width, img_height)

        If (tile_width = 0) Then tile_width = img_width
        If (tile_height = 0) Then tile_height = img_height

        If (tile_width = 0 Or tile_height = 0) Then
            result_code = IMGLIB_ERROR_BAD_ARGUMENT
            Return (result_code)
        End If

        ' The larger ratio wins, so the whole image fits inside the tile. Example: 800x600 into a
        ' 200x200 tile gives ratios 4 and 3, so both sides are divided by 4 to get 200x150.
        f_aspect_img_width = img_width / tile_width
        f_aspect_img_height = img_height / tile_height
        If (f_aspect_img_width >= f_aspect_img_height) Then
            ' Bild ist breit -> fuellt tile horizontal
            f_aspect_img = f_aspect_img_width
            ' Assigning to an Integer rounds the quotient. Both branches compute sizes and offsets
            ' the same way and differ only in the divisor, so a change must be made in both.
            tile_width_wm = img_width / f_aspect_img
            If (tile_width_wm < 1) Then tile_width_wm = 1
            tile_xoffset = 0
            ' A gap under 4 pixels is closed by stretching to the full tile side instead of
            ' centering. In the example the width leaves a gap of 0, so it stays 200 with offset
            ' 0.
            If (tile_width - tile_width_wm < 4) Then
                tile_width_wm = tile_width
            Else
                ' Centered thumbnail
                tile_xoffset = (tile_width - tile_width_wm) / 2
            End If
            tile_height_wm = img_height / f_aspect_img
            If (tile_height_wm < 1) Then tile_height_wm = 1
            tile_yoffset = 0
            ' In the example the height of 150 leaves a gap of 50, so the image is centred with a
            ' y offset of 25.
            If (tile_height - tile_height_wm < 4) Then
                tile_height_wm = tile_height
            Else
                ' Centered thumbnail
                tile_yoffset = (tile_height - tile_height_wm) / 2
            End If
        Else
            ' Bild ist hoch -> fuellt tile vertikal
            f_aspect_img = f_aspect_img_height
            tile_width_wm = img_width / f_aspect_img
            If (tile_width_wm < 1) Then tile_width_wm = 1
            tile_xoffset = 0
            If (tile_width - tile_width_wm < 4) Then
                tile_width_wm = tile_width
            Else
                ' Centered thumbnail
                tile_xoffset = (tile_width - tile_width_wm) / 2
            End If
            tile_height_wm = img_height / f_aspect_img
            If (tile_height_wm < 1) Then tile_height_wm = 1
            tile_yoffset = 0
            If (tile_height - tile_height_wm < 4) Then
                tile_height_wm = tile_height
            Else
                ' Centered thumbnail
                tile_yoffset = (tile_height - tile_height_wm) / 2
            End If
        End If
        ' Shrinks the tile to the scaled image so no background band remains. In the example the
        ' tile becomes 200x150 with both offsets 0.
        If (minimize_tile = True) Then
            tile_width = tile_width_wm
            tile_height = tile_height_wm
            tile_xoffset = 0
            tile_yoffset = 0
        End If

        ' Margins are added on both sides, so a 200x150 tile with margins of 5 makes a 210x160
        ' bitmap.
        scaledSize.width = tile_width + 2 * margin_width
        scaledSize.height = tile_height + 2 * margin_height

        If (scaledSize.width < 1) Then scaledSize.width = 1
        If (scaledSize.height < 1) Then scaledSize.height = 1

        i_new_thumbnail = ImgLib_CreateBitmap(scaledSize.width, scaledSize.height)

        If (i_new_thumbnail = 0) Then
            result_code = IMGLIB_ERROR_OUT_OF_MEMORY
            Return (result_code)
        End If

        Call ImgLib_FillBitmap(i_new_thumbnail, rgb_.r, rgb_.g, rgb_.b)

        ' Takes the offset linear copy when either output side is no larger than the source. Only
        ' an output bigger on both sides goes to ImgLib_ScaleCopy, which gets just the Lanczos3
        ' filter constant and no offsets or size.
        If (scaledSize.width <= img_width Or scaledSize.height <= img_height) Then
            rst = ImgLib_LinearDownScaleCopy(src_img, i_new_thumbnail, _
                                          tile_xoffset + margin_width, tile_yoffset + margin_height, _
                                          tile_width_wm, tile_height_wm)
        Else
            rst = ImgLib_ScaleCopy(src_img, i_new_thumbnail, ILU_SCALE_LANCZOS3)
        End If
        If (rst <> IMGLIB_OK) Then
            result_code = rst
            Call ImgLib_DeleteBitmap(i_new_thumbnail)
            Return (result_code)
        End If

        ' A failed save still reaches the delete below, and its code replaces IMGLIB_OK.
        rst = ImgLib_SaveImageAsJpeg(i_new_thumbnail, dst_name, quality)
        If (rst <> IMGLIB_OK) Then result_code = rst
        Call ImgLib_DeleteBitmap(i_new_thumbnail)

        Return (result_code)
    End Function

End Module
