''' <summary>
''' Builds a numbered series of PNG frames from one image loaded from a fixed path. The image is
''' scaled to sizes shrinking from 50 pixels larger toward its own size, and each scaled copy is
''' centred and averaged into one accumulating canvas, which is saved after every pass. A last pass
''' pastes the unscaled image in the centre, saves once more and deletes both bitmaps.
''' </summary>
Module enlarge

    Public Sub do_enlarge()

        Dim x, y, x2, y2, big_width, big_height As Integer
        Dim fname As String
        Dim b_file As String = "c:\temp\b.png"
        Dim small_width, small_height As Integer
        Dim b As Integer
        Dim tmpbmp, tmp1 As Integer
        b = ImgLib.ImgLib_LoadImage(-2, b_file, tmp1)

        ImgLib.ImgLib_GetImageSize(b, small_width, small_height)

        ' The margin is even, so every centring offset below divides exactly.
        big_width = small_width + 50
        big_height = small_height + 50

        Dim r, g, bl As Integer
        Dim newb As Integer
        newb = ImgLib.ImgLib_CreateBitmap(big_width, big_height)

        Dim ex1, ey1 As Integer
        ex1 = big_width
        ey1 = big_height
        Dim x_pos1, y_pos1 As Integer
        y2 = 0
        ' Both sides shrink by 2 per pass and reach the original size together. A 100x80 image
        ' gives a 150x130 canvas and 25 passes, from 150x130 down to 102x82.
        While ex1 > small_width Or ey1 > small_height
            tmpbmp = ImgLib.ImgLib_CreateBitmap(ex1, ey1)
            tmp1 = ImgLib.ImgLib_ScaleCopy(b, tmpbmp, 9736)
            System.Console.WriteLine("transferring to " + Str(ex1) + ", " + Str(ey1))
            ' Half the size difference centres the frame. At ex1 = 120 on a 150-wide canvas, the
            ' offset is 15.
            x_pos1 = (big_width - ex1) / 2
            y_pos1 = (big_height - ey1) / 2
            Dim R1, G1, B1 As Integer
            Dim R2, G2, B2 As Integer
            For y = 0 To ey1 - 1
                For x = 0 To ex1 - 1
                    ImgLib.ImgLib_GetPixel(tmpbmp, x, y, R1, G1, B1)
                    ImgLib.ImgLib_GetPixel(newb, x + x_pos1, y + y_pos1, R2, G2, B2)
                    ' Each pixel becomes the mean of the new frame and what earlier passes left,
                    ' so older frames fade by half per overlapping pass.
                    ImgLib.ImgLib_SetPixel(newb, x + x_pos1, y + y_pos1, ((R1 + R2) / 2), ((G1 + G2) / 2), ((B1 + B2) / 2))
                Next
            Next
            ImgLib.ImgLib_DeleteBitmap(tmpbmp)

            ' Str adds a leading space to non-negative numbers, so the files are named "b_scaled
            ' 0.png" onward.
            fname = "c:\temp\b_scaled" + Str(y2) + ".png"
            y2 = y2 + 1
            System.Console.WriteLine("saving " + fname)
            ImgLib.ImgLib_SaveImageWithStandardOptions(newb, 7, fname)

            ex1 = ex1 - 2
            ey1 = ey1 - 2
        End While
        x_pos1 = (big_width - small_width) / 2
        y_pos1 = (big_height - small_height) / 2

        ' Copies the original pixels without blending, so the last frame shows the source exactly
        ' in its centre.
        For y = 0 To small_height - 1
            For x = 0 To small_width - 1
                ImgLib.ImgLib_GetPixel(b, x, y, r, g, bl)
                ImgLib.ImgLib_SetPixel(newb, x + x_pos1, y + y_pos1, r, g, bl)
            Next
        Next
        fname = "c:\temp\b_scaled" + Str(y2) + ".png"
        y2 = y2 + 1
        System.Console.WriteLine("saving " + fname)
        ImgLib.ImgLib_SaveImageWithStandardOptions(newb, 7, fname)
        ImgLib.ImgLib_DeleteBitmap(b)
        ImgLib.ImgLib_DeleteBitmap(newb)

    End Sub

End Module
