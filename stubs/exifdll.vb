' Stand-in for exifdll.dll (Windows only): reads the EXIF block of a JPEG itself and dumps the
' tags the program parses as lines "Name = 'value'" (rationals as "num/den=decimal", GPS tags
' with the prefix "GPS."), and changes the date and orientation tags in place.
Imports System.Globalization
Imports System.IO
Imports System.Text

Partial Module exif
    Private Class ExifTag
        Public Id As Integer
        Public Type As Integer
        Public Count As Integer
        Public ValuePos As Integer   ' position of the value in the file
        Public IsGps As Boolean
    End Class

    Private Class ExifBlock
        Public Data As Byte()
        Public TiffStart As Integer
        Public BigEndian As Boolean
        Public Tags As New List(Of ExifTag)

        Public Function U16(ByVal pos As Integer) As Integer
            If BigEndian Then Return (CInt(Data(pos)) << 8) Or Data(pos + 1)
            Return (CInt(Data(pos + 1)) << 8) Or Data(pos)
        End Function

        Public Function U32(ByVal pos As Integer) As Long
            If BigEndian Then Return (CLng(U16(pos)) << 16) Or U16(pos + 2)
            Return (CLng(U16(pos + 2)) << 16) Or U16(pos)
        End Function

        Public Sub SetU16(ByVal pos As Integer, ByVal value As Integer)
            If BigEndian Then
                Data(pos) = CByte((value >> 8) And 255) : Data(pos + 1) = CByte(value And 255)
            Else
                Data(pos + 1) = CByte((value >> 8) And 255) : Data(pos) = CByte(value And 255)
            End If
        End Sub

        Public Function Find(ByVal id As Integer) As ExifTag
            Return Tags.Find(Function(t) t.Id = id And Not t.IsGps)
        End Function
    End Class

    Private ReadOnly TypeSizes As Integer() = {0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8}

    ' Reads the TIFF structure of the first "Exif" APP1 segment; Nothing for a file without one.
    Private Function ReadExifBlock(ByVal filename As String) As ExifBlock
        Dim block As New ExifBlock
        block.Data = File.ReadAllBytes(filename)
        Dim d As Byte() = block.Data
        If d.Length < 4 OrElse d(0) <> &HFF OrElse d(1) <> &HD8 Then Return Nothing
        Dim pos As Integer = 2
        While pos + 4 <= d.Length AndAlso d(pos) = &HFF
            Dim marker As Integer = d(pos + 1)
            If marker = &HDA Or marker = &HD9 Then Exit While
            Dim length As Integer = (CInt(d(pos + 2)) << 8) Or d(pos + 3)
            If marker = &HE1 AndAlso pos + 10 < d.Length AndAlso Encoding.ASCII.GetString(d, pos + 4, 6) = "Exif" & Chr(0) & Chr(0) Then
                block.TiffStart = pos + 10
                block.BigEndian = (d(block.TiffStart) = Asc("M"))
                ReadIfd(block, block.TiffStart + CInt(block.U32(block.TiffStart + 4)), False, 0)
                Return block
            End If
            pos += 2 + length
        End While
        Return Nothing
    End Function

    Private Sub ReadIfd(ByVal block As ExifBlock, ByVal ifdPos As Integer, ByVal isGps As Boolean, ByVal depth As Integer)
        If depth > 2 Or ifdPos < block.TiffStart Or ifdPos + 2 > block.Data.Length Then Exit Sub
        Dim count As Integer = block.U16(ifdPos)
        For i As Integer = 0 To count - 1
            Dim e As Integer = ifdPos + 2 + 12 * i
            If e + 12 > block.Data.Length Then Exit For
            Dim tag As New ExifTag
            tag.Id = block.U16(e)
            tag.Type = block.U16(e + 2)
            tag.Count = CInt(block.U32(e + 4))
            tag.IsGps = isGps
            If tag.Type < 1 Or tag.Type > 12 Then Continue For
            If TypeSizes(tag.Type) * tag.Count <= 4 Then
                tag.ValuePos = e + 8
            Else
                tag.ValuePos = block.TiffStart + CInt(block.U32(e + 8))
            End If
            If tag.ValuePos + TypeSizes(tag.Type) * tag.Count > block.Data.Length Then Continue For
            If Not isGps And tag.Id = &H8769 Then
                ReadIfd(block, block.TiffStart + CInt(block.U32(tag.ValuePos)), False, depth + 1)
            ElseIf Not isGps And tag.Id = &H8825 Then
                ReadIfd(block, block.TiffStart + CInt(block.U32(tag.ValuePos)), True, depth + 1)
            Else
                block.Tags.Add(tag)
            End If
        Next
    End Sub

    Private Function TagName(ByVal tag As ExifTag) As String
        If tag.IsGps Then
            Select Case tag.Id
                Case 1 : Return "GPS.GPSLatitudeRef"
                Case 2 : Return "GPS.GPSLatitude"
                Case 3 : Return "GPS.GPSLongitudeRef"
                Case 4 : Return "GPS.GPSLongitude"
                Case 6 : Return "GPS.GPSAltitude"
            End Select
            Return ""
        End If
        Select Case tag.Id
            Case &H10F : Return "Make"
            Case &H110 : Return "Model"
            Case &H112 : Return "Orientation"
            Case &H132 : Return "DateTime"
            Case &H829A : Return "ExposureTime"
            Case &H829D : Return "FNumber"
            Case &H8827 : Return "ISOSpeedRatings"
            Case &H9003 : Return "DateTimeOriginal"
            Case &H9004 : Return "DateTimeDigitized"
            Case &H9201 : Return "ShutterSpeedValue"
            Case &H9209 : Return "Flash"
            Case &H920A : Return "FocalLength"
            Case &HA002 : Return "ExifImageWidth"
            Case &HA003 : Return "ExifImageLength"
        End Select
        Return ""
    End Function

    Private Function TagValue(ByVal block As ExifBlock, ByVal tag As ExifTag) As String
        Dim parts As New List(Of String)
        Select Case tag.Type
            Case 2
                Return Encoding.ASCII.GetString(block.Data, tag.ValuePos, tag.Count).TrimEnd(Chr(0), " "c)
            Case 5, 10
                For i As Integer = 0 To tag.Count - 1
                    Dim num As Long = block.U32(tag.ValuePos + 8 * i)
                    Dim den As Long = block.U32(tag.ValuePos + 8 * i + 4)
                    If tag.Type = 10 Then
                        num = CInt(num << 32 >> 32)
                        den = CInt(den << 32 >> 32)
                    End If
                    Dim value As Double = If(den = 0, 0, num / den)
                    parts.Add(num & "/" & den & "=" & value.ToString("0.######", CultureInfo.InvariantCulture))
                Next
            Case 3
                For i As Integer = 0 To tag.Count - 1
                    parts.Add(block.U16(tag.ValuePos + 2 * i).ToString())
                Next
            Case 4, 9
                For i As Integer = 0 To tag.Count - 1
                    parts.Add(block.U32(tag.ValuePos + 4 * i).ToString())
                Next
            Case Else
                For i As Integer = 0 To tag.Count - 1
                    parts.Add(block.Data(tag.ValuePos + i).ToString())
                Next
        End Select
        Return String.Join(" ", parts)
    End Function

    ' The dump of the known tags, "" for a JPEG without EXIF data; Nothing when the file can't be read.
    ' The file form puts the tag's group before each line: "[EXIF] Make = 'Canon'".
    Private Function DumpExif(ByVal filename As String, ByVal withGroup As Boolean) As String
        Dim block As ExifBlock
        Try
            block = ReadExifBlock(filename)
        Catch ex As IOException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        End Try
        If block Is Nothing Then Return ""
        Dim sb As New StringBuilder
        For Each tag As ExifTag In block.Tags
            Dim name As String = TagName(tag)
            If name = "" Then Continue For
            If withGroup Then sb.Append(If(tag.IsGps, "[GPS] ", "[EXIF] "))
            sb.Append(name & " = '" & TagValue(block, tag) & "'" & vbLf)
        Next
        Return sb.ToString()
    End Function

    Public Function ExifLib_DumpInfoToAdr(ByVal lpExifFileName As String, ByRef lpOutputAdr As String, ByVal lOutputLen As Integer) As Integer
        Dim text As String = DumpExif(lpExifFileName, False)
        If text Is Nothing Then Return 1
        If text.Length > lOutputLen - 1 Then text = text.Substring(0, lOutputLen - 1)
        lpOutputAdr = text & Chr(0)
        Return 0
    End Function

    Public Function ExifLib_DumpInfoToFile(ByVal lpExifFileName As String, ByVal lpOutputname As String) As Integer
        Dim text As String = DumpExif(lpExifFileName, True)
        If text Is Nothing Then Return 1
        File.WriteAllText(lpOutputname, text)
        Return 0
    End Function

    ' Shifts DateTime, DateTimeOriginal and DateTimeDigitized by the offset, in place and with the
    ' same length; 0 on success, with the new DateTimeOriginal in the buffer.
    Public Function ExifLib_AdjustDateTimeInternal(ByVal lpExifFileName As String, ByVal lOffsetInSec As Integer, ByRef lpNewDateTimeString As String) As Integer
        Dim block As ExifBlock = ReadExifBlock(lpExifFileName)
        If block Is Nothing OrElse block.Find(&H9003) Is Nothing Then Return 1
        Dim newdate As String = ""
        For Each id As Integer In New Integer() {&H132, &H9003, &H9004}
            Dim tag As ExifTag = block.Find(id)
            If tag Is Nothing OrElse tag.Type <> 2 OrElse tag.Count < 19 Then Continue For
            Dim t As DateTime
            If Not DateTime.TryParseExact(Encoding.ASCII.GetString(block.Data, tag.ValuePos, 19), "yyyy:MM:dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, t) Then Return 2
            Dim s As String = t.AddSeconds(lOffsetInSec).ToString("yyyy:MM:dd HH:mm:ss", CultureInfo.InvariantCulture)
            Encoding.ASCII.GetBytes(s, 0, 19, block.Data, tag.ValuePos)
            If id = &H9003 Then newdate = s
        Next
        File.WriteAllBytes(lpExifFileName, block.Data)
        lpNewDateTimeString = newdate & Chr(0)
        Return 0
    End Function

    Public Function ExifLib_AdjustOrientationInternal(ByVal lpExifFileName As String, ByVal lNewOrientation As Integer) As Integer
        Dim block As ExifBlock = ReadExifBlock(lpExifFileName)
        If block Is Nothing Then Return 1
        Dim tag As ExifTag = block.Find(&H112)
        If tag Is Nothing OrElse tag.Type <> 3 Then Return 1
        block.SetU16(tag.ValuePos, lNewOrientation)
        File.WriteAllBytes(lpExifFileName, block.Data)
        Return 0
    End Function
End Module
