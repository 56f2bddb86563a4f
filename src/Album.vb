' Keeps the per-album settings of one album project in an INI file, through a T_IniFile instance.
' Each setting is a property backed by a private string field: the getter passes that field, the
' INI key and a default to GetCachedKey, and the setter passes the field, the key and the new text
' to SetCachedKey. Integer settings go through Val on the way out and T_IniFile.StrInt on the way
' in. Read loads the file and then puts every field back to "$$$" so that values held from before
' the read are dropped. Save writes only when the INI object reports changes and a path is set.
' setFilePath also retitles the main window.
Option Explicit On
Option Strict Off

Public Class Album
  Private MyPictureFolder As String

  Sub New()
    ' The My Pictures folder is the fallback for the source, destination and EXIF date adjustment
    ' paths when the INI file has no entry for them.
    MyPictureFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
    inifile = New T_IniFile(100) 'Config-File erstellen
    ' Puts every cache field on the "$$$" marker before any getter can run.
    ResetCache()
  End Sub
  Private inifile As T_IniFile
  Private Sub reset()
    ResetCache()
  End Sub
  ''' <summary>
  ''' Any new INI-backed property needs its field added here too. Otherwise a value fetched before
  ''' Read would outlive a reload of the file.
  ''' </summary>
  Private Sub ResetCache()
    AddDescImageIndexValue = "$$$"
    AddDescImagePathValue = "$$$"
    AlbumnameValue = "$$$"
    CopyrightVal = "$$$"
    AuthorVal = "$$$"
    GenHTMLConfigNameValue = "$$$"
    GenHTMLMinOrigValue = "$$$"
    GenHTMLMinQualValue = "$$$"
    GenHTMLSourcePathValue = "$$$"
    GenHTMLDestPathValue = "$$$"
    ExifAdjustDateTimePathValue = "$$$"
    ImportMediaFilesSourcePathVal = "$$$"
    ImportMediaFilesLogFileVal = "$$$"
    ImportMediaFilesAddOrigFilenameVal = "$$$"
    ImportMediaFilesEXIFJPEGOnlyVal = "$$$"
    ImportMoveOriginalFilesVal = "$$$"
    ImportOriginalFilesBackupDirVal = "$$$"
    ImportAutoRotateVal = "$$$"
    RotateLoslessAtOriginalLocationValue = "$$$"
    ' ExifDateTimeOffset is a plain field and is never stored through the INI file. Each reset, at
    ' construction and after every Read, puts it back to one hour with sign 1, and any offset set
    ' earlier is lost.
    ExifDateTimeOffset.year_ = 0
    ExifDateTimeOffset.week = 0
    ExifDateTimeOffset.day_ = 0
    ExifDateTimeOffset.hour_ = 1
    ExifDateTimeOffset.min = 0
    ExifDateTimeOffset.sec = 0
    ExifDateTimeOffset.sign = 1
    indexprint_background_color_rgb_Val = "$$$"
    indexprint_font_color_rgb_Val = "$$$"
    indexprint_rel_dst_to_src_Val = "$$$"
    indexprint_dst_width_Val = "$$$"
    indexprint_dst_height_Val = "$$$"
    indexprint_image_border_Val = "$$$"
    indexprint_fontsize_pagination_Val = "$$$"
    indexprint_fontsize_chaptertitle_Val = "$$$"
    indexprint_fontsize_chapterdesc_Val = "$$$"
    indexprint_fontsize_imagedesc_Val = "$$$"
  End Sub
  ''' <summary>
  ''' The title is built from what the INI object reports back after the change, not from the raw
  ''' argument. For example, if it reports DigiAlbumDefaultProjPathFileName, the title reads
  ''' "DigiAlbum - Neues Album". theDAMainWindow must already exist when this is called.
  ''' </summary>
  Public Sub setFilePath(ByVal path As String)
    inifile.setFilePath(path)
    Dim t As String = getFilePath()
    If getFilePath() = DigiAlbumDefaultProjPathFileName Then
      t = "Neues Album"
    End If
    theDAMainWindow.Text = "DigiAlbum - " & t
  End Sub
  Public Function getFilePath() As String
    getFilePath = inifile.getFilePath
  End Function
  ''' <summary>
  ''' With no file path, the INI object is not asked to read and 0 is returned. ResetCache runs in
  ''' both cases, after the read, so the next getter fetches values from the freshly loaded data
  ''' rather than the old cache.
  ''' </summary>
  Public Function [Read]() As Integer
    Read = 0
    If (inifile.getFilePath <> "") Then
      Read = inifile.Read
    End If
    ResetCache()
  End Function
  ''' <summary>
  ''' Not INI-backed: neither Read, ResetCache nor Save touches it.
  ''' </summary>
  Public indexMode As Boolean = False
  Dim AlbumnameValue As String
  Public Property Albumname() As String
    Get
      ' The default comes from the application-wide settings object curDAIni, so an album with no
      ' Albumname key takes its name from there.
      Albumname = inifile.GetCachedKey(AlbumnameValue, "Albumname", curDAIni.GenDefaultAlbumName)
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(AlbumnameValue, "Albumname", value)
    End Set
  End Property
  Dim GenHTMLMinQualValue As String
  Public Property GenAlbumMinQual() As Integer
    Get
      ' The stored text goes through Val, so a leading number is taken from it and non-numeric
      ' text gives 0. Under Option Strict Off the Double result is converted to Integer
      ' implicitly.
      GenAlbumMinQual = Val(inifile.GetCachedKey(GenHTMLMinQualValue, "GenHTMLMinQual", "6"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(GenHTMLMinQualValue, "GenHTMLMinQual", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim GenHTMLMinOrigValue As String
  Public Property GenAlbumMinOrig() As Integer
    Get
      GenAlbumMinOrig = Val(inifile.GetCachedKey(GenHTMLMinOrigValue, "GenHTMLMinOrig", "6"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(GenHTMLMinOrigValue, "GenHTMLMinOrig", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim AddDescImagePathValue As String
  Public Property AddDescImagePath() As String
    Get
      ' This default chains through GenAlbumSourcePath, which itself falls back to the My Pictures
      ' folder. So with neither key present, this returns the My Pictures path.
      AddDescImagePath = inifile.GetCachedKey(AddDescImagePathValue, "AddDescImagePath", GenAlbumSourcePath)
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(AddDescImagePathValue, "AddDescImagePath", value)
    End Set
  End Property
  Dim AddDescImageIndexValue As String
  Public Property AddDescImageIndex() As Integer
    Get
      AddDescImageIndex = Val(inifile.GetCachedKey(AddDescImageIndexValue, "AddDescImageIndex", "0"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(AddDescImageIndexValue, "AddDescImageIndex", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim GenHTMLSourcePathValue As String
  Public Property GenAlbumSourcePath() As String
    Get
      ' ImportMediaFilesDestPath reads and writes this same key. Changing the import destination
      ' therefore changes the album source path and the AddDescImagePath default too.
      GenAlbumSourcePath = inifile.GetCachedKey(GenHTMLSourcePathValue, "GenHTMLSourcePath", MyPictureFolder)
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(GenHTMLSourcePathValue, "GenHTMLSourcePath", value)
    End Set
  End Property
  Dim GenHTMLDestPathValue As String
  Public Property GenAlbumDestPath() As String
    Get
      GenAlbumDestPath = inifile.GetCachedKey(GenHTMLDestPathValue, "GenHTMLDestPath", MyPictureFolder)
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(GenHTMLDestPathValue, "GenHTMLDestPath", value)
    End Set
  End Property
  Dim GenHTMLConfigNameValue As String
  Public Property GenHTMLConfigName() As String
    Get
      ' An empty default means no config name is chosen until one is stored.
      GenHTMLConfigName = inifile.GetCachedKey(GenHTMLConfigNameValue, "GenHTMLConfigName", "")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(GenHTMLConfigNameValue, "GenHTMLConfigName", value)
    End Set
  End Property
  Dim ExifAdjustDateTimePathValue As String
  Public Property ExifAdjustDateTimePath() As String
    Get
      ExifAdjustDateTimePath = inifile.GetCachedKey(ExifAdjustDateTimePathValue, "ExifAdjustDateTimePath", MyPictureFolder)
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(ExifAdjustDateTimePathValue, "ExifAdjustDateTimePath", value)
    End Set
  End Property
  ''' <summary>
  ''' This is a plain field rather than a property, so callers change its members directly.
  ''' ResetCache overwrites those changes.
  ''' </summary>
  Public ExifDateTimeOffset As datetimeoffset
  Dim RotateLoslessAtOriginalLocationValue As String
  Public Property RotateLoslessAtOriginalLocation() As Integer
    Get
      ' The default "1" makes lossless rotation at the original location the stored behaviour
      ' until a 0 is written.
      RotateLoslessAtOriginalLocation = Val(inifile.GetCachedKey(RotateLoslessAtOriginalLocationValue, "RotateLoslessAtOriginalLocation", "1"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(RotateLoslessAtOriginalLocationValue, "RotateLoslessAtOriginalLocation", T_IniFile.StrInt(value))
    End Set
  End Property
  Public CopyrightVal As String
  Public Property Copyright() As String
    Get
      Copyright = inifile.GetCachedKey(CopyrightVal, "Copyright", "©")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(CopyrightVal, "Copyright", value)
    End Set
  End Property
  Public AuthorVal As String
  Public Property Author() As String
    Get
      Author = inifile.GetCachedKey(AuthorVal, "Author", "")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(AuthorVal, "Author", value)
    End Set
  End Property
  Dim ImportMediaFilesSourcePathVal As String
  Public Property ImportMediaFilesSourcePath() As String
    Get
      ' Falls back to the root of drive C when no import source has been stored.
      ImportMediaFilesSourcePath = inifile.GetCachedKey(ImportMediaFilesSourcePathVal, "ImportMediaFilesSourcePath", "C:\")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(ImportMediaFilesSourcePathVal, "ImportMediaFilesSourcePath", value)
    End Set
  End Property
  ''' <summary>
  ''' Has no INI key of its own. It is an alias for GenAlbumSourcePath in both directions, so
  ''' imported files land where album generation reads its source images.
  ''' </summary>
  Public Property ImportMediaFilesDestPath() As String
    Get
      ImportMediaFilesDestPath = GenAlbumSourcePath
    End Get
    Set(ByVal value As String)
      GenAlbumSourcePath = value
    End Set
  End Property
  Dim ImportMediaFilesLogFileVal As String
  ''' <summary>
  ''' An integer flag read with Val. It defaults to 1 when the key is absent.
  ''' </summary>
  Public Property ImportMediaFilesLogFile() As Integer
    Get
      ImportMediaFilesLogFile = Val(inifile.GetCachedKey(ImportMediaFilesLogFileVal, "ImportMediaFilesLogFile", "1"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(ImportMediaFilesLogFileVal, "ImportMediaFilesLogFile", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim ImportMediaFilesAddOrigFilenameVal As String
  Public Property ImportMediaFilesAddOrigFilename() As Integer
    Get
      ImportMediaFilesAddOrigFilename = Val(inifile.GetCachedKey(ImportMediaFilesAddOrigFilenameVal, "ImportMediaFilesAddOrigFilename", "1"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(ImportMediaFilesAddOrigFilenameVal, "ImportMediaFilesAddOrigFilename", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim ImportMediaFilesEXIFJPEGOnlyVal As String
  Public Property ImportMediaFilesEXIFJPEGOnly() As Integer
    Get
      ' Defaults to 0, while the other import flags here default to 1.
      ImportMediaFilesEXIFJPEGOnly = Val(inifile.GetCachedKey(ImportMediaFilesEXIFJPEGOnlyVal, "ImportMediaFilesEXIFJPEGOnly", "0"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(ImportMediaFilesEXIFJPEGOnlyVal, "ImportMediaFilesEXIFJPEGOnly", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim ImportMoveOriginalFilesVal As String
  Public Property ImportMoveOriginalFiles() As Integer
    Get
      ImportMoveOriginalFiles = Val(inifile.GetCachedKey(ImportMoveOriginalFilesVal, "ImportMoveOriginalFiles", "1"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(ImportMoveOriginalFilesVal, "ImportMoveOriginalFiles", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim ImportOriginalFilesBackupDirVal As String
  Public Property ImportOriginalFilesBackupDir() As String
    Get
      ' Falls back to "c:\temp" when no backup directory has been stored.
      ImportOriginalFilesBackupDir = inifile.GetCachedKey(ImportOriginalFilesBackupDirVal, "ImportOriginalFilesBackupDir", "c:\temp")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(ImportOriginalFilesBackupDirVal, "ImportOriginalFilesBackupDir", value)
    End Set
  End Property
  Dim ImportAutoRotateVal As String
  Public Property ImportAutoRotate() As Integer
    Get
      ImportAutoRotate = Val(inifile.GetCachedKey(ImportAutoRotateVal, "ImportAutoRotate", "1"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(ImportAutoRotateVal, "ImportAutoRotate", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_background_color_rgb_Val As String
  Public Property indexprint_background_color_rgb() As String
    Get
      ' Held and returned as comma-separated "R,G,B" text, with no parsing here. The default
      ' "255,255,255" is white, and the font colour default "0,0,0" is black.
      indexprint_background_color_rgb = inifile.GetCachedKey(indexprint_background_color_rgb_Val, "indexprint.background_color.rgb", "255,255,255")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(indexprint_background_color_rgb_Val, "indexprint.background_color.rgb", value)
    End Set
  End Property
  Dim indexprint_font_color_rgb_Val As String
  Public Property indexprint_font_color_rgb() As String
    Get
      indexprint_font_color_rgb = inifile.GetCachedKey(indexprint_font_color_rgb_Val, "indexprint.font_color.rgb", "0,0,0")
    End Get
    Set(ByVal value As String)
      inifile.SetCachedKey(indexprint_font_color_rgb_Val, "indexprint.font_color.rgb", value)
    End Set
  End Property
  Dim indexprint_rel_dst_to_src_Val As String
  Public Property indexprint_rel_dst_to_src() As Integer
    Get
      ' Integer read through Val. The default is 20 when the key is absent.
      indexprint_rel_dst_to_src = Val(inifile.GetCachedKey(indexprint_rel_dst_to_src_Val, "indexprint.rel_dst_to_src", "20"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_rel_dst_to_src_Val, "indexprint.rel_dst_to_src", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_dst_width_Val As String
  Public Property indexprint_dst_width() As Integer
    Get
      indexprint_dst_width = Val(inifile.GetCachedKey(indexprint_dst_width_Val, "indexprint.dst_width", "1000"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_dst_width_Val, "indexprint.dst_width", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_dst_height_Val As String
  Public Property indexprint_dst_height() As Integer
    Get
      indexprint_dst_height = Val(inifile.GetCachedKey(indexprint_dst_height_Val, "indexprint.dst_height", "1347"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_dst_height_Val, "indexprint.dst_height", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_image_border_Val As Object
  Public Property indexprint_image_border() As Integer
    Get
      ' Unlike its neighbours, this cache field is declared As Object. The getter and setter still
      ' pass it to GetCachedKey and SetCachedKey the same way, and ResetCache still assigns "$$$"
      ' to it.
      indexprint_image_border = Val(inifile.GetCachedKey(indexprint_image_border_Val, "indexprint.image_border", "1"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_image_border_Val, "indexprint.image_border", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_fontsize_pagination_Val As String
  Public Property indexprint_fontsize_pagination() As Integer
    Get
      indexprint_fontsize_pagination = Val(inifile.GetCachedKey(indexprint_fontsize_pagination_Val, "indexprint.fontsize_pagination", "15"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_fontsize_pagination_Val, "indexprint.fontsize_pagination", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_fontsize_chaptertitle_Val As String
  Public Property indexprint_fontsize_chaptertitle() As Integer
    Get
      indexprint_fontsize_chaptertitle = Val(inifile.GetCachedKey(indexprint_fontsize_chaptertitle_Val, "indexprint.fontsize_chaptertitle", "30"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_fontsize_chaptertitle_Val, "indexprint.fontsize_chaptertitle", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_fontsize_chapterdesc_Val As String
  Public Property indexprint_fontsize_chapterdesc() As Integer
    Get
      indexprint_fontsize_chapterdesc = Val(inifile.GetCachedKey(indexprint_fontsize_chapterdesc_Val, "indexprint.fontsize_chapterdesc", "20"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_fontsize_chapterdesc_Val, "indexprint.fontsize_chapterdesc", T_IniFile.StrInt(value))
    End Set
  End Property
  Dim indexprint_fontsize_imagedesc_Val As String
  Public Property indexprint_fontsize_imagedesc() As Integer
    Get
      indexprint_fontsize_imagedesc = Val(inifile.GetCachedKey(indexprint_fontsize_imagedesc_Val, "indexprint.fontsize_imagedesc", "15"))
    End Get
    Set(ByVal value As Integer)
      inifile.SetCachedKey(indexprint_fontsize_imagedesc_Val, "indexprint.fontsize_imagedesc", T_IniFile.StrInt(value))
    End Set
  End Property
  ''' <summary>
  ''' Returns 0 without writing when nothing has changed or no path is set. AndAlso skips the path
  ''' check when ShouldSave is false. The cache is left as it is after saving.
  ''' </summary>
  Public Function Save() As Integer
    Save = 0
    If inifile.ShouldSave AndAlso inifile.getFilePath <> "" Then
      Save = inifile.Save()
    End If
  End Function
End Class
