Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text

''' <summary>
''' Pictures for the tests: a JPEG or PNG of a given size, and a JPEG with an EXIF block (little
''' endian TIFF: IFD0 with Make, Model, Orientation, DateTime; the EXIF IFD with the exposure data and
''' dates; a GPS IFD).
''' </summary>
Public Module TestPictures
    ''' <summary>
    ''' Format Nothing falls back to JPEG; the orange ellipse fills the top-left quarter, so the
    ''' picture is not one flat colour.
    ''' </summary>
    Public Sub WritePicture(ByVal file As String, ByVal width As Integer, ByVal height As Integer, Optional ByVal format As ImageFormat = Nothing)
        ' Creates the parent folder first, so callers can pass a path in a folder that does not
        ' yet exist.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using bmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
                g.FillEllipse(Brushes.Orange, 0, 0, width \ 2, height \ 2)
            End Using
            bmp.Save(file, If(format, ImageFormat.Jpeg))
        End Using
    End Sub

    ''' <summary>
    ''' Writes a plain JPEG, then rewrites it with an APP1 segment holding the EXIF block inserted
    ''' straight after the two-byte start-of-image marker.
    ''' </summary>
    Public Sub WriteExifJpeg(ByVal file As String, ByVal width As Integer, ByVal height As Integer, ByVal dateTime As String, Optional ByVal orientation As Integer = 1)
        WritePicture(file, width, height)
        Dim jpeg As Byte() = IO.File.ReadAllBytes(file)
        Dim app1 As Byte() = ExifBlock(dateTime, orientation)
        Using fs As New FileStream(file, FileMode.Create)
            fs.Write(jpeg, 0, 2)
            ' The big-endian segment length counts its own two bytes but not the marker: a
            ' 300-byte block gives 302, written as 1 and 46; a block of 65534 bytes or more makes
            ' CByte overflow.
            fs.Write(New Byte() {&HFF, &HE1, CByte((app1.Length + 2) >> 8), CByte((app1.Length + 2) And 255)}, 0, 4)
            fs.Write(app1, 0, app1.Length)
            ' The rest of the original JPEG follows unchanged, skipping the start marker already
            ' written.
            fs.Write(jpeg, 2, jpeg.Length - 2)
        End Using
    End Sub

    ''' <summary>
    ''' One IFD entry: Value holds the raw little-endian bytes, whose length decides in Ifd whether
    ''' they sit inline or in the data area.
    ''' </summary>
    Private Class Entry
        Public Tag, Type, Count As Integer
        Public Value As Byte()
        Sub New(ByVal tag As Integer, ByVal type As Integer, ByVal count As Integer, ByVal value As Byte())
            Me.Tag = tag : Me.Type = type : Me.Count = count : Me.Value = value
        End Sub
    End Class

    Private Function Ascii(ByVal tag As Integer, ByVal s As String) As Entry
        ' Count includes the terminating zero byte, so "N" has count 2.
        Return New Entry(tag, 2, s.Length + 1, Encoding.ASCII.GetBytes(s & Chr(0)))
    End Function

    Private Function Rationals(ByVal tag As Integer, ByVal ParamArray v As Integer()) As Entry
        Dim b As New List(Of Byte)
        For Each x As Integer In v
            b.AddRange(BitConverter.GetBytes(x))
        Next
        ' Values come in numerator/denominator pairs, so Count is the number of pairs:
        ' (47,1,30,1,3552,100) gives three rationals in 24 bytes.
        Return New Entry(tag, 5, v.Length \ 2, b.ToArray())
    End Function

    Private Function Number(ByVal tag As Integer, ByVal type As Integer, ByVal v As Integer) As Entry
        ' Type 3 is written as two bytes, any other type as four.
        Return New Entry(tag, type, 1, If(type = 3, BitConverter.GetBytes(CShort(v)), BitConverter.GetBytes(v)))
    End Function

    ' One IFD at offset start (from the TIFF header), its large values behind it.
    Private Function Ifd(ByVal entries As List(Of Entry), ByVal start As Integer) As Byte()
        Dim body As New List(Of Byte)(BitConverter.GetBytes(CShort(entries.Count)))
        Dim data As New List(Of Byte)
        ' Data for large values starts after the 2-byte count, 12 bytes per entry and the 4-byte
        ' next-IFD offset; for IFD0's six entries at 8 this is 86.
        Dim dataStart As Integer = start + 2 + 12 * entries.Count + 4
        For Each e As Entry In entries
            body.AddRange(BitConverter.GetBytes(CUShort(e.Tag)))
            body.AddRange(BitConverter.GetBytes(CShort(e.Type)))
            body.AddRange(BitConverter.GetBytes(e.Count))
            ' Values of up to four bytes go inline, zero-padded to four; longer ones get an offset
            ' into the data area.
            If e.Value.Length <= 4 Then
                Dim v(3) As Byte
                Array.Copy(e.Value, v, e.Value.Length)
                body.AddRange(v)
            Else
                body.AddRange(BitConverter.GetBytes(dataStart + data.Count))
                data.AddRange(e.Value)
                ' Keeps each data value at an even offset: the 11-byte "Testkamera" at 86 pushes
                ' the next value to 98.
                If data.Count Mod 2 = 1 Then data.Add(0)
            End If
        Next
        ' A zero next-IFD offset ends the chain after this IFD.
        body.AddRange(BitConverter.GetBytes(0))
        body.AddRange(data)
        Return body.ToArray()
    End Function

    Private Function ExifBlock(ByVal dateTime As String, ByVal orientation As Integer) As Byte()
        Dim exifEntries As New List(Of Entry) From {Rationals(&H829A, 1, 250), Rationals(&H829D, 28, 10), Number(&H8827, 3, 200),
            Ascii(&H9003, dateTime), Ascii(&H9004, dateTime), Number(&H9209, 3, 1), Rationals(&H920A, 50, 1)}
        Dim gpsEntries As New List(Of Entry) From {Ascii(1, "N"), Rationals(2, 47, 1, 30, 1, 3552, 100), Ascii(3, "E"), Rationals(4, 11, 1, 5, 1, 0, 1)}
        Dim ifd0 As New List(Of Entry) From {Ascii(&H10F, "Testkamera"), Ascii(&H110, "Modell X"), Number(&H112, 3, orientation),
            Ascii(&H132, dateTime), Number(&H8769, 4, 0), Number(&H8825, 4, 0)}
        ' IFD0 is sized while its two pointers are still zero; both are inline four-byte values,
        ' so setting them later leaves the size unchanged.
        Dim size0 As Integer = Ifd(ifd0, 8).Length
        Dim exifIfd As Byte() = Ifd(exifEntries, 8 + size0)
        ' The GPS IFD can only be placed once the EXIF IFD's length is known, so the order of
        ' these calls matters.
        Dim gpsIfd As Byte() = Ifd(gpsEntries, 8 + size0 + exifIfd.Length)
        ' Indices 4 and 5 are the EXIF and GPS pointer entries and depend on the order of the list
        ' above.
        ifd0(4).Value = BitConverter.GetBytes(8 + size0)
        ifd0(5).Value = BitConverter.GetBytes(8 + size0 + exifIfd.Length)
        ' Offsets in the IFDs count from the "II" header, not from "Exif"; "II" declares little
        ' endian, matching BitConverter here.
        Dim block As New List(Of Byte)(Encoding.ASCII.GetBytes("Exif" & Chr(0) & Chr(0) & "II*" & Chr(0)))
        block.AddRange(BitConverter.GetBytes(8))
        block.AddRange(Ifd(ifd0, 8))
        block.AddRange(exifIfd)
        block.AddRange(gpsIfd)
        Return block.ToArray()
    End Function

    Public Function PictureSize(ByVal file As String) As Size
        ' Disposing the image releases the file so tests can delete or overwrite it.
        Using img As Image = Image.FromFile(file)
            Return img.Size
        End Using
    End Function

    ''' <summary>
    ''' An album file as the program writes it; folders are written with "\" as the dialogs store them.
    ''' </summary>
    Public Function WriteAlbum(ByVal dir As String, ByVal src As String, ByVal dst As String, Optional ByVal config As String = "Standard") As String
        Dim file As String = Path.Combine(dir, "test.digialbum")
        ' Folders get a trailing backslash and lines end in a bare line feed.
        IO.File.WriteAllText(file, "[Albumname]" & vbLf & "Testalbum" & vbLf & "[GenHTMLSourcePath]" & vbLf & src.Replace("/", "\") & "\" & vbLf &
                             "[GenHTMLDestPath]" & vbLf & dst.Replace("/", "\") & "\" & vbLf & "[GenHTMLConfigName]" & vbLf & config & vbLf)
        Return file
    End Function

    Public Function NewTempDir() As String
        ' The GUID makes each folder name unique; the full path is returned.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "da_test_" & Guid.NewGuid().ToString("N"))).FullName
    End Function
End Module
