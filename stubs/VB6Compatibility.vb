' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which Mono
' does not have: only the members the program calls, written on Windows Forms.
Imports System.IO

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        Private Function DpiX() As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return g.DpiX
            End Using
        End Function

        Private Function DpiY() As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return g.DpiY
            End Using
        End Function

        ' 1440 twips make one inch.
        Public Function TwipsToPixelsX(ByVal x As Double) As Double
            Return x * DpiX() / 1440
        End Function

        Public Function TwipsToPixelsY(ByVal y As Double) As Double
            Return y * DpiY() / 1440
        End Function

        Public Function PixelsToTwipsX(ByVal x As Double) As Double
            Return x * 1440 / DpiX()
        End Function

        Public Function PixelsToTwipsY(ByVal y As Double) As Double
            Return y * 1440 / DpiY()
        End Function

        ' Modal 1 shows the form as a dialog of its owner; 0 shows it modeless.
        Public Sub ShowForm(ByVal form As Form, Optional ByVal modal As Integer = 0, Optional ByVal owner As Form = Nothing)
            If modal = 1 Then
                form.ShowDialog(owner)
            Else
                form.Show(owner)
            End If
        End Sub
    End Module

    Public Class FixedLengthString
        Private m_value As String

        Public Sub New(ByVal length As Integer)
            m_value = New String(Chr(0), length)
        End Sub

        Public Property Value() As String
            Get
                Return m_value
            End Get
            Set(ByVal v As String)
                m_value = Left(v & New String(" "c, m_value.Length), m_value.Length)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The folder list: the folders from the root down to Path (DirList -n .. -1, -1 being Path),
    ''' then Path's subfolders (DirList 0 ..). A double click opens the folder; setting Path raises
    ''' Change and throws for a folder that does not exist. Paths are given with "\" as the program
    ''' expects them (Mono's MONO_IOMAP resolves them).
    ''' </summary>
    Public Class DirListBox
        Inherits ListBox

        Public Event Change As EventHandler

        Private m_path As String = Directory.GetCurrentDirectory()
        Private m_parents As New List(Of String)
        Private m_subdirs As New List(Of String)

        Private Shared Function ProgramPath(ByVal p As String) As String
            Return p.Replace(System.IO.Path.DirectorySeparatorChar, "\"c)
        End Function

        Public Property Path() As String
            Get
                Return ProgramPath(m_path)
            End Get
            Set(ByVal value As String)
                Dim full As String = System.IO.Path.GetFullPath(value.Replace("\"c, System.IO.Path.DirectorySeparatorChar))
                If Not Directory.Exists(full) Then
                    Throw New DirectoryNotFoundException("Path not found: " & value)
                End If
                full = full.TrimEnd(System.IO.Path.DirectorySeparatorChar)
                If full = "" OrElse full.EndsWith(":") Then full &= System.IO.Path.DirectorySeparatorChar
                m_path = full
                Fill()
                RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub Fill()
            m_parents.Clear()
            Dim d As DirectoryInfo = New DirectoryInfo(m_path)
            While d IsNot Nothing
                m_parents.Insert(0, d.FullName)
                d = d.Parent
            End While
            m_subdirs.Clear()
            Try
                ' A folder whose subfolders cannot be listed shows only its parents.
                m_subdirs.AddRange(Directory.GetDirectories(m_path))
            Catch ex As UnauthorizedAccessException
            End Try
            m_subdirs.Sort(StringComparer.OrdinalIgnoreCase)
            BeginUpdate()
            Items.Clear()
            For i As Integer = 0 To m_parents.Count - 1
                Items.Add(New String(" "c, 2 * i) & IIf(i = 0, m_parents(i), System.IO.Path.GetFileName(m_parents(i))))
            Next
            For Each s As String In m_subdirs
                Items.Add(New String(" "c, 2 * m_parents.Count) & System.IO.Path.GetFileName(s))
            Next
            EndUpdate()
            SelectedIndex = m_parents.Count - 1
        End Sub

        Public ReadOnly Property DirList(ByVal index As Integer) As String
            Get
                If index < 0 Then Return ProgramPath(m_parents(m_parents.Count + index))
                Return ProgramPath(m_subdirs(index))
            End Get
        End Property

        Public Property DirListIndex() As Integer
            Get
                If SelectedIndex < 0 Then Return -1
                Return SelectedIndex - m_parents.Count
            End Get
            Set(ByVal value As Integer)
                SelectedIndex = value + m_parents.Count
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If Items.Count = 0 Then Fill()
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If SelectedIndex >= 0 Then Path = DirList(DirListIndex)
        End Sub
    End Class

    ''' <summary>
    ''' The drive list: the root of the current folder (a Linux machine has one). Drive selects the root a path starts with.
    ''' </summary>
    Public Class DriveListBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            ' The list holds just the root of the current folder, whereas the VB6 control lists
            ' every logical drive of the machine.
            Items.Add(System.IO.Path.GetPathRoot(Directory.GetCurrentDirectory()))
            SelectedIndex = 0
        End Sub

        Public Property Drive() As String
            Get
                Return CStr(SelectedItem)
            End Get
            Set(ByVal value As String)
                For i As Integer = 0 To Items.Count - 1
                    ' Only the first letters are compared (after "/" is turned into "\"). If no
                    ' item matches, the selection stays as it is.
                    If LCase(Microsoft.VisualBasic.Left(CStr(Items(i)), 1)).Replace("/", "\") = LCase(Microsoft.VisualBasic.Left(value, 1)).Replace("/", "\") Then
                        SelectedIndex = i
                        Exit Property
                    End If
                Next
            End Set
        End Property
    End Class

End Namespace
