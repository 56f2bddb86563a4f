''' <summary>
''' List of the most recently used album files. The entries show in the given menu after its last
''' separator, newest first; clicking one raises OpenFile. The list is kept in the user's settings
''' under the application name.
''' </summary>
Public Class MruList
    Public Event OpenFile(ByVal file_name As String)

    Private m_AppName As String
    Private m_Menu As ToolStripMenuItem
    Private m_MaxEntries As Integer
    Private m_Files As New List(Of String)
    Private m_MenuItems As New List(Of ToolStripItem)

    Public Sub New(ByVal app_name As String, ByVal menu As ToolStripMenuItem, ByVal max_entries As Integer)
        m_AppName = app_name
        m_Menu = menu
        m_MaxEntries = max_entries
        Dim i As Integer
        Dim file_name As String
        For i = 1 To m_MaxEntries
            file_name = GetSetting(m_AppName, "MruList", "File" & i, "")
            If file_name <> "" Then m_Files.Add(file_name)
        Next i
        ShowFiles()
    End Sub

    ''' <summary>
    ''' Entries count from 1, the newest first; "" when there is no such entry.
    ''' </summary>
    Public Function GetEntry(ByVal index As Integer) As String
        If index < 1 Or index > m_Files.Count Then Return ""
        Return m_Files(index - 1)
    End Function

    ''' <summary>
    ''' Puts the file at the top; an older entry of the same file goes, and the oldest beyond the
    ''' limit drops out.
    ''' </summary>
    Public Sub Add(ByVal file_name As String)
        RemoveEntry(file_name)
        m_Files.Insert(0, file_name)
        If m_Files.Count > m_MaxEntries Then m_Files.RemoveAt(m_MaxEntries)
        SaveFiles()
    End Sub

    Public Sub Remove(ByVal file_name As String)
        RemoveEntry(file_name)
        SaveFiles()
    End Sub

    Private Sub RemoveEntry(ByVal file_name As String)
        Dim i As Integer
        For i = m_Files.Count - 1 To 0 Step -1
            If String.Compare(m_Files(i), file_name, True) = 0 Then m_Files.RemoveAt(i)
        Next i
    End Sub

    Private Sub SaveFiles()
        Dim i As Integer
        For i = 1 To m_MaxEntries
            SaveSetting(m_AppName, "MruList", "File" & i, GetEntry(i))
        Next i
        ShowFiles()
    End Sub

    Private Sub ShowFiles()
        Dim item As ToolStripItem
        For Each item In m_MenuItems
            m_Menu.DropDownItems.Remove(item)
        Next
        m_MenuItems.Clear()
        Dim i As Integer
        For i = 0 To m_Files.Count - 1
            item = New ToolStripMenuItem("&" & (i + 1) & " " & m_Files(i))
            item.Tag = m_Files(i)
            AddHandler item.Click, AddressOf MruItem_Click
            m_MenuItems.Add(item)
            m_Menu.DropDownItems.Add(item)
        Next i
    End Sub

    Private Sub MruItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OpenFile(CStr(CType(sender, ToolStripItem).Tag))
    End Sub
End Class
