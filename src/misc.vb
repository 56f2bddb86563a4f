' General helpers: text replacement and trimming, a stack-trace message box, zero-padded integer
' formatting, user32 declarations, and HourGlass, which shows the wait cursor from construction
' until Dispose.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Module Misc
    ''' <summary>
    ''' Replaces every occurrence from left to right, so ReplaceString("aXbX", "X", "YY") gives
    ''' "aYYbYY". An empty MatchString returns the line unchanged.
    ''' </summary>
    Public Function ReplaceString(ByVal line As String, _
                                  ByRef MatchString As String, _
                                  ByRef ReplString As String) As String
        Dim Ktemp As String
        Dim i As Integer

        Ktemp = line
        i = 1
        Do
            i = InStr(i, Ktemp, MatchString)
            If (i < 1) Or (MatchString = "") Then Exit Do
            Ktemp = Mid(Ktemp, 1, i - 1) + ReplString + Mid(Ktemp, i + Len(MatchString))
            ' The search goes on after the inserted text, which may hold the match text itself.
            i = i + Len(ReplString)
        Loop

        Return Ktemp
    End Function



    ''' <summary>
    ''' Strips every character with code 32 or below, so spaces, tabs and line breaks, from both
    ''' ends. The function name doubles as the result variable. Example: tab + "ab" + CRLF gives
    ''' "ab".
    ''' </summary>
    Function ExtendedTrim(ByVal trimstring As String) As String
        Dim c As String

        ExtendedTrim = trimstring
        While (Len(ExtendedTrim) > 0)
            c = Right(ExtendedTrim, 1)

            'Replace tabulator and spaces
            If (Asc(c) <= 32) Then
                ExtendedTrim = Left(ExtendedTrim, Len(ExtendedTrim) - 1)
            Else
                Exit While
            End If
        End While
        While (Len(ExtendedTrim) > 0)
            c = Left(ExtendedTrim, 1)

            If (Asc(c) <= 32) Then
                ExtendedTrim = Mid(ExtendedTrim, 2)
            Else
                Exit While
            End If
        End While
    End Function

    Public Sub PrintStackTrace(ByVal msg As String)
        Dim lines() As String
        Dim count As Integer
        Dim row As String
        Dim myTxt As String
        ' Keeps only stack lines that contain the fixed marker text and moves them to the front of
        ' the same array. It then cuts the array to that count; with no match, ReDim to -1 leaves
        ' an empty array.
        lines = Split(Environment.StackTrace, Environment.NewLine)
        count = -1
        For Each row In lines
            If InStr(row, "DigiAlbum") > 0 Then
                count = count + 1
                lines(count) = row
            End If
        Next
        ReDim Preserve lines(count)
        myTxt = msg + vbCrLf + Join(lines, vbCrLf)
        MsgBox(myTxt, , "DigiAlbum - Stacktrace")
    End Sub


    Declare Sub SetWindowPos Lib "user32" Alias "SetWindowPos" _
   (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, _
   ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, _
   ByVal cy As Integer, ByVal wFlags As Integer)

    ''' <summary>
    ''' HourGlass uses this to send a cursor message to the active form.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
   (ByVal hWnd As Integer, ByVal msg As UInteger, ByVal wp As Integer, _
   ByVal lp As Integer) As Integer

    Public Function StrInt(ByVal num As Integer, Optional ByRef width As Integer = 0) As String

        Dim result As String
        result = Str(num)
        ' Removes the space Str puts before non-negative numbers. A width of 0 means no padding,
        ' and a number longer than width is never cut, so StrInt(1234, 2) gives "1234".
        If Left(result, 1) = " " Then
            result = Mid(result, 2)
        End If
        ' Pads with leading zeros up to width, so StrInt(7, 3) gives "007" and StrInt(-7, 3) "-07".
        If num < 0 And width <> 0 Then Return "-" + StrInt(-num, width - 1)
        If width <> 0 Then
            Do While Len(result) < width
                result = "0" + result
            Loop
        End If
        Return (result)

    End Function

    ''' <summary>
    ''' Used in a Using block: construction turns the wait cursor on and Dispose turns it off.
    ''' Application.UseWaitCursor is one application-wide flag, so disposing any instance clears it
    ''' for all.
    ''' </summary>
    Public Class HourGlass
        Implements IDisposable

        ' To detect redundant calls
        Private disposedValue As Boolean = False


        Public Sub New()
            Enabled = True
        End Sub

        Public Property Enabled() As Boolean
            Get
                Dim value As Boolean = Application.UseWaitCursor
                Return (value)
            End Get
            Set(ByVal value As Boolean)
                If value = Application.UseWaitCursor Then Exit Property
                Application.UseWaitCursor = value

                ' Sends WM_SETCURSOR (32) to the active form so it re-applies its cursor right
                ' away.
                Const WM_SETCURSOR As UInteger = 32
                Dim frm As Form = Form.ActiveForm
                If frm IsNot Nothing Then
                    If frm.Handle <> New IntPtr(1) Then
                        SendMessage(frm.Handle, WM_SETCURSOR, frm.Handle, 1)
                    End If
                End If
            End Set
        End Property

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' disposedValue lets only the first Dispose reset the cursor.
            If Not Me.disposedValue Then
                Me.Enabled = False ' reset the cursor
            End If
            Me.disposedValue = True
        End Sub


#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

End Module

''' <summary>
''' Signed offset split into years, weeks, days, hours, minutes and seconds, with sign giving its
''' direction.
''' </summary>
Public Structure datetimeoffset
    Dim year_ As Short
    Dim week As Short
    Dim day_ As Short
    Dim hour_ As Short
    Dim min As Short
    Dim sec As Short
    Dim sign As Short ' +/- 1
End Structure
