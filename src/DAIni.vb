' Supplies the application-wide settings, such as output folder names, the HTML extension, the
' language, the htmldoc location and arguments, and filename break lengths, from an INI file
' handled by T_IniFile. Every property is read-only: its getter passes a private cache field, the
' key and a default to GetCachedKey. Read loads the file only when a path is set and then sets all
' cache fields back to "$$$". Save writes only when the INI object asks for it and a path exists.
' Album uses GenDefaultAlbumName from this class as its album-name default.
Option Explicit On
Option Strict Off

Public Class DAIni
  Private inifile As T_IniFile


  Sub New()
    inifile = New T_IniFile(100) 'Config-File erstellen
    ' The cache fields must hold the marker before the first property read.
    ResetCache()
  End Sub
  Public Sub setFilePath(ByVal path As String)
    inifile.setFilePath(path)
  End Sub

  Public Function getFilePath() As String
    getFilePath = inifile.getFilePath()
  End Function
  Public Function [Read]() As Integer
    Read = 0
    If (inifile.getFilePath <> "") Then
      Read = inifile.Read
    End If
    ResetCache()
  End Function
  Dim GenDebugVal As String
  Public ReadOnly Property GenDebug() As Integer
    Get
      ' The default is an empty string, and Val("") is 0. So debugging is off unless the key holds
      ' a number.
      GenDebug = Val(inifile.GetCachedKey(GenDebugVal, "GenDebug", ""))
    End Get
  End Property
  Dim GenOwnIndexPageSubNodesThresholdVal As String
  Public ReadOnly Property GenOwnIndexPageSubNodesThreshold() As Integer
    Get
      ' Integer threshold read through Val. It defaults to 2.
      GenOwnIndexPageSubNodesThreshold = Val(inifile.GetCachedKey(GenOwnIndexPageSubNodesThresholdVal, "GenOwnIndexPageSubNodesThreshold", "2"))
    End Get
  End Property
  Dim DirDscNameVal As String
  Public ReadOnly Property DirDscName() As String
    Get
      ' The default names the per-directory description file "_digialbum_.dsc".
      DirDscName = inifile.GetCachedKey(DirDscNameVal, "DirDscName", "_digialbum_.dsc")
    End Get
  End Property
  Dim GenRootVal As String
  Public ReadOnly Property GenRoot() As String
    Get
      GenRoot = inifile.GetCachedKey(GenRootVal, "GenRoot", "_digialbum_")
    End Get
  End Property
  Dim GenPDFRootVal As String
  Public ReadOnly Property GenPDFRoot() As String
    Get
      GenPDFRoot = inifile.GetCachedKey(GenPDFRootVal, "GenPDFRoot", "_digialbum_pdftemp_")
    End Get
  End Property
  Dim GenIndexPrintRootVal As String
  Public ReadOnly Property GenIndexPrintRoot() As String
    Get
      GenIndexPrintRoot = inifile.GetCachedKey(GenIndexPrintRootVal, "GenIndexPrintRoot", "_index_")
    End Get
  End Property
  Dim GenDefaultAlbumNameVal As String
  Public ReadOnly Property GenDefaultAlbumName() As String
    Get
      GenDefaultAlbumName = inifile.GetCachedKey(GenDefaultAlbumNameVal, "GenDefaultAlbumName", "Digi-Album")
    End Get
  End Property
  Dim GenHTMLExtVal As String
  Public ReadOnly Property GenHTMLExt() As String
    Get
      GenHTMLExt = inifile.GetCachedKey(GenHTMLExtVal, "GenHTMLExt", ".htm")
    End Get
  End Property
  Dim ExtViewerVal As String
  Public ReadOnly Property ExtViewer() As String
    Get
      ExtViewer = inifile.GetCachedKey(ExtViewerVal, "ExtViewer", "")
    End Get
  End Property
  Dim LanguageVal As String
  Public ReadOnly Property Language() As String
    Get
      Language = inifile.GetCachedKey(LanguageVal, "Language", "de")
    End Get
  End Property
  Dim HtmlDocExeArgsVal As String
  Public ReadOnly Property HtmlDocExeArgs() As String
    Get
      ' ExtendedTrim is applied to the value returned on every read, so surrounding whitespace in
      ' the INI entry never reaches the caller.
      HtmlDocExeArgs = Misc.ExtendedTrim(inifile.GetCachedKey(HtmlDocExeArgsVal, "HtmlDocExeArgs", "--verbose"))
    End Get
  End Property
  Dim HtmlDocExePathVal As String
  Public ReadOnly Property HtmlDocExePath() As String
    Get
      ' The default is made by plain concatenation with "..\htmldoc\htmldoc.exe", with no
      ' separator inserted. DigiAlbumHomeDir therefore has to end with a backslash for the path to
      ' resolve.
      HtmlDocExePath = Misc.ExtendedTrim(inifile.GetCachedKey(HtmlDocExePathVal, "HtmlDocExePath", DigiAlbumHomeDir & "..\htmldoc\htmldoc.exe"))
    End Get
  End Property
  Dim HtmlDocPathVal As String
  Public ReadOnly Property HtmlDocPath() As String
    Get
      HtmlDocPath = Misc.ExtendedTrim(inifile.GetCachedKey(HtmlDocPathVal, "HtmlDocPath", DigiAlbumHomeDir & "..\htmldoc"))
    End Get
  End Property
  Dim PDFPixelWidthFactorVal As String
  Public ReadOnly Property PDFPixelWidthFactor() As String
    Get
      ' Returned as text ("1.15" by default), not a number. Callers must convert it themselves.
      PDFPixelWidthFactor = Misc.ExtendedTrim(inifile.GetCachedKey(PDFPixelWidthFactorVal, "PDFPixelWidthFactor", "1.15"))
    End Get
  End Property
  Dim PIC_FILENAME_WITHOUT_DATE_BreakLenVal As String
  Public ReadOnly Property PIC_FILENAME_WITHOUT_DATE_BreakLen() As Integer
    Get
      ' Break lengths are read through Val. The defaults are 20 for names without a date and 35
      ' otherwise.
      PIC_FILENAME_WITHOUT_DATE_BreakLen = Val(inifile.GetCachedKey(PIC_FILENAME_WITHOUT_DATE_BreakLenVal, "PIC_FILENAME_WITHOUT_DATE_BreakLen", "20"))
    End Get
  End Property
  Dim PIC_FILENAME_BreakLenVal As String
  Public ReadOnly Property PIC_FILENAME_BreakLen() As Integer
    Get
      PIC_FILENAME_BreakLen = Val(inifile.GetCachedKey(PIC_FILENAME_BreakLenVal, "PIC_FILENAME_BreakLen", "35"))
    End Get
  End Property
  ''' <summary>
  ''' Lists one field per property above. A new property needs its field reset here too, or a value
  ''' fetched before Read would survive the reload.
  ''' </summary>
  Private Sub ResetCache()
    DirDscNameVal = "$$$"
    ExtViewerVal = "$$$"
    GenDebugVal = "$$$"
    GenDefaultAlbumNameVal = "$$$"
    GenHTMLExtVal = "$$$"
    GenOwnIndexPageSubNodesThresholdVal = "$$$"
    GenRootVal = "$$$"
    GenPDFRootVal = "$$$"
    GenIndexPrintRootVal = "$$$"
    LanguageVal = "$$$"
    HtmlDocExePathVal = "$$$"
    HtmlDocExeArgsVal = "$$$"
    HtmlDocPathVal = "$$$"
    PDFPixelWidthFactorVal = "$$$"
    PIC_FILENAME_BreakLenVal = "$$$"
    PIC_FILENAME_WITHOUT_DATE_BreakLenVal = "$$$"
  End Sub
  ''' <summary>
  ''' Returns 0 and writes nothing unless the INI object reports ShouldSave and a file path is set.
  ''' Otherwise it returns the result of T_IniFile.Save.
  ''' </summary>
  Public Function Save() As Integer
    Save = 0
    If inifile.ShouldSave AndAlso inifile.getFilePath <> "" Then
      Save = inifile.Save()
    End If
  End Function
End Class
