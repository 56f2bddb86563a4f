' Wraps a T_IniFile that describes one directory and exposes its Image, Title, Description and
' XLinks keys as string properties. Each property has a private cache field that is handed to
' GetCachedKey or SetCachedKey together with the key name. Read loads the file only when a path
' has been set, then puts every cache field back to "$$$" so later gets no longer see values from
' before the read. Save writes only when the ini file reports ShouldSave and a path is set.
Option Strict Off
Option Explicit On

Imports System

Public Class DirDscIniFile

    Private inifile As T_IniFile

    Sub New()
        inifile = New T_IniFile(100)
        ResetCache()
    End Sub

    Dim ImageValue As String
    Public Property Image() As String
        Get
            Image = inifile.GetCachedKey(ImageValue, "Image", "")
        End Get
        Set(ByVal NewConfigValue As String)
            inifile.SetCachedKey(ImageValue, "Image", NewConfigValue)
        End Set
    End Property

    Dim TitleValue As String
    Public Property Title() As String
        Get
            Dim AString As String
            AString = inifile.GetCachedKey(TitleValue, "Title", "")
            ' A value that starts with "%%%" is returned exactly as stored. Otherwise each "<br>"
            ' becomes a line break, so "A<br>B" reads as two lines while "%%%A<br>B" stays
            ' unchanged. The setter does not convert line breaks back to "<br>".
            If Left(AString, Len("%%%")) <> "%%%" Then
                AString = Replace(AString, "<br>", vbCrLf)
            End If
            Title = AString
        End Get
        Set(ByVal NewConfigValue As String)
            inifile.SetCachedKey(TitleValue, "Title", NewConfigValue)
        End Set
    End Property

    Dim DescriptionValue As String
    Public Property Description() As String
        Get
            Dim AString As String
            AString = inifile.GetCachedKey(DescriptionValue, "Description", "")
            If Left(AString, Len("%%%")) <> "%%%" Then
                AString = Replace(AString, "<br>", vbCrLf)
            End If
            Description = AString
        End Get
        Set(ByVal NewConfigValue As String)
            inifile.SetCachedKey(DescriptionValue, "Description", NewConfigValue)
        End Set
    End Property

    Dim XLinksValue As String
    Public Property XLinks() As String
        Get
            XLinks = inifile.GetCachedKey(XLinksValue, "XLinks", "")
        End Get
        Set(ByVal NewConfigValue As String)
            inifile.SetCachedKey(XLinksValue, "XLinks", NewConfigValue)
        End Set
    End Property

    ''' <summary>
    ''' "$$$" is the marker every cache field holds after construction and after each Read.
    ''' </summary>
    Private Sub ResetCache()
        ImageValue = "$$$"
        TitleValue = "$$$"
        DescriptionValue = "$$$"
        XLinksValue = "$$$"
    End Sub

    Sub setFilePath(ByVal path As String)
        inifile.setFilePath(path)
    End Sub

    Function getFilePath() As String
        getFilePath = inifile.getFilePath()
    End Function

    Function Save() As Integer
        Save = 0
        If inifile.ShouldSave() Then
            If inifile.getFilePath() <> "" Then
                Save = inifile.Save()
            End If
        End If
    End Function

    Function Read() As Integer
        Read = 0
        If inifile.getFilePath() <> "" Then
            Read = inifile.Read()
        End If
        ResetCache()
        inifile.Print("Reading DirDsc Ini-File")
    End Function

End Class
