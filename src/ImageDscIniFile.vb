' Wraps a T_IniFile that describes one image and exposes text keys (Title, Description, Keys,
' AddLink) and numeric keys (Quality, Originality, Rotation, TakeDateFromFilename). Every key is
' stored as a string with its own cache field, which is passed to GetCachedKey or SetCachedKey.
' The integer properties convert to and from text on the way in and out. Read loads the file only
' when a path is set, then resets all cache fields to "$$$". Save writes only when ShouldSave is
' true and a path is set.
Option Strict Off
Option Explicit On
Imports System

Public Class ImageDscIniFile

    Private inifile As T_IniFile

    Sub New()
        inifile = New T_IniFile(100)
        ResetCache()
    End Sub

    Dim TitleValue As String
    Public Property Title() As String
        Get
            Dim AString As String
            AString = inifile.GetCachedKey(TitleValue, "Title", "")
            ' As with Description, unless the stored text starts with "%%%", every "<br>" is
            ' turned into vbCrLf on reading. Setting a value stores it unchanged.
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

    Dim KeysValue As String
    Public Property Keys() As String
        Get
            Keys = inifile.GetCachedKey(KeysValue, "Keys", "")
        End Get
        Set(ByVal NewConfigValue As String)
            inifile.SetCachedKey(KeysValue, "Keys", NewConfigValue)
        End Set
    End Property

    Dim QualityValue As String
    Public Property Quality() As Integer
        Get
            ' Val reads the leading number of the stored text, so a missing key (default "") gives
            ' 0 and "4 stars" gives 4. CInt then rounds any fraction, so "2.6" gives 3.
            ' Originality, Rotation and TakeDateFromFilename use the same conversion.
            Quality = CInt(Val(inifile.GetCachedKey(QualityValue, "Quality", "")))
        End Get
        Set(ByVal NewConfigValue As Integer)
            ' Integers are written back as text through T_IniFile.StrInt, so they go into the same
            ' string cache field that the getter reads.
            inifile.SetCachedKey(QualityValue, "Quality", T_IniFile.StrInt(NewConfigValue))
        End Set
    End Property

    Dim OriginalityValue As String
    Public Property Originality() As Integer
        Get
            Originality = CInt(Val(inifile.GetCachedKey(OriginalityValue, "Originality", "")))
        End Get
        Set(ByVal NewConfigValue As Integer)
            inifile.SetCachedKey(OriginalityValue, "Originality", T_IniFile.StrInt(NewConfigValue))
        End Set
    End Property

    Dim RotationValue As String
    Public Property Rotation() As Integer
        Get
            Rotation = CInt(Val(inifile.GetCachedKey(RotationValue, "Rotation", "")))
        End Get
        Set(ByVal NewConfigValue As Integer)
            inifile.SetCachedKey(RotationValue, "Rotation", T_IniFile.StrInt(NewConfigValue))
        End Set
    End Property

    Dim TakeDateFromFilenameValue As String
    Public Property TakeDateFromFilename() As Integer
        Get
            TakeDateFromFilename = CInt(Val(inifile.GetCachedKey(TakeDateFromFilenameValue, "TakeDateFromFilename", "")))
        End Get
        Set(ByVal NewConfigValue As Integer)
            inifile.SetCachedKey(TakeDateFromFilenameValue, "TakeDateFromFilename", T_IniFile.StrInt(NewConfigValue))
        End Set
    End Property

    Dim AddLinkValue As String
    Public Property AddLink() As String
        Get
            AddLink = inifile.GetCachedKey(AddLinkValue, "AddLink", "")
        End Get
        Set(ByVal NewConfigValue As String)
            inifile.SetCachedKey(AddLinkValue, "AddLink", NewConfigValue)
        End Set
    End Property

    ''' <summary>
    ''' Called from the constructor and after each Read, so that every key is fetched afresh through
    ''' its cache field.
    ''' </summary>
    Private Sub ResetCache()
        KeysValue = "$$$"
        TitleValue = "$$$"
        DescriptionValue = "$$$"
        KeysValue = "$$$"
        QualityValue = "$$$"
        OriginalityValue = "$$$"
        RotationValue = "$$$"
        TakeDateFromFilenameValue = "$$$"
        AddLinkValue = "$$$"
    End Sub

    Sub setFilePath(ByVal path As String)
        inifile.setFilePath(path)
    End Sub

    Function getFilePath() As String
        getFilePath = inifile.getFilePath()
    End Function

    ''' <summary>
    ''' Returns 0 when there is nothing to save or no path is set, otherwise the result of the ini
    ''' file's own Save.
    ''' </summary>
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
