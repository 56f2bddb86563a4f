Imports System.Runtime.InteropServices

Module FileLib

#Region "Win32 API Declarations"

    Public Const MAX_PATH As Short = 260

#Region "Public Structures"

    Public Structure FILETIME
        ''' <summary>
        ''' FILETIME counts 100-nanosecond intervals since 1601 in two 32-bit halves. The halves are
        ''' unsigned in Win32 but held as Integer here, so compare times with CompareFileTime rather
        ''' than field by field.
        ''' </summary>
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Field order and fixed array sizes follow the Win32 layout that FindFirstFile fills. Do not
    ''' reorder or resize them.
    ''' </summary>
    Public Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved_ As Integer
        Dim dwReserved1 As Integer
        <VBFixedString(MAX_PATH)>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=MAX_PATH)>
        Dim cFileName() As Char
        <VBFixedString(14)>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)>
        Dim cAlternate() As Char
    End Structure

#End Region

#Region "File Attributes Constants"
    '
    ' File Attribute Constants
    '
    Public Const FILE_ATTRIBUTE_ARCHIVE As Integer = &H20
    Public Const FILE_ATTRIBUTE_COMPRESSED As Integer = &H800
    Public Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10
    Public Const FILE_ATTRIBUTE_HIDDEN As Integer = &H2
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Public Const FILE_ATTRIBUTE_READONLY As Integer = &H1
    Public Const FILE_ATTRIBUTE_SYSTEM As Integer = &H4

#End Region

#Region "SetFileAttributes"
    '  BOOL SetFileAttributes(          // attribute setting
    '          LPCTSTR lpFileName,      // name of file
    '          DWORD dwFileAttributes   // attributes
    '  );
    Public Declare Function SetFileAttributes Lib "kernel32.dll" Alias "SetFileAttributesA" (ByVal lpFileName As String, ByVal dwFileAttributes As Integer) As Integer

#End Region

#Region "GetFileAttributes"
    '   DWORD GetFileAttributes(     // attribute value
    '           LPCTSTR lpFileName   // name of file or directory
    '   );
    Public Declare Function GetFileAttributes Lib "kernel32.dll" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer

#End Region

#Region "CompareFileTime"
    ' Bestimmt, was von zwei Datei-Zeiten später ist:
    ' Rückgabe 1, wenn dateTime1 später als dateTime2
    ' Rückgabe -1, wenn dateTime1 VOR dateTime2
    ' Rückgabe 0, wenn beide Zeiten gleich sind

#End Region

#Region "FindFirstFile"
    '   HANDLE FindFirstFile( // file search handle
    '   LPCTSTR lpFileName, // file name
    '   LPWIN32_FIND_DATA lpFindFileData // data buffer
    '   );

#End Region

#Region "FindClose"
    '   BOOL FindClose(  // close handle
    '   HANDLE hFindFile // file search handle
    '   );

#End Region

#Region "SYSTEMTIME structure"

    ''' <summary>
    ''' Field order follows the Win32 SYSTEMTIME layout that FileTimeToSystemTime fills.
    ''' </summary>
    Public Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure
#End Region

#Region "FileTimeToSystemTime"

    '   BOOL FileTimeToSystemTime(
    '   const FILETIME *lpFileTime, // pointer to file time to convert 
    '   LPSYSTEMTIME lpSystemTime   // pointer to structure to receive
    '                               // system time
    '   );

#End Region

#End Region

#Region "Public Functions"

#Region "GetTempFileName"

    '   UINT GetTempFileName(
    '   LPCTSTR lpszPath, // pointer to directory name for temporary file
    '   LPCTSTR lpPrefixString, // pointer to filename prefix
    '   UINT uUnique,     // number used to create temporary filename
    '   LPTSTR lpTempFileName // pointer to buffer that receives the
    '                         // new filename
    '   );

#End Region

#Region "GetTempPath"

    '   DWORD GetTempPath(
    '   DWORD nBufferLength, // size of buffer
    '   LPTSTR lpBuffer      // pointer to buffer for temperary path
    '   );

#End Region

#Region "GetModuleFileName"

    '  DWORD GetModuleFileName(
    '  HMODULE hModule,     // handle to module
    '  LPTSTR lpFileName,   // path buffer
    '  DWORD nSize          // size of buffer
    '  );

#End Region

    ''' Datei zum lesen oeffnen - Comfort-Funktion
    ''' <param name="filename">Dateiname</param>
    ''' <returns>Filenummer oder -1 bei Fehler</returns>
    Public Function OpenTextInputFile(ByRef filename As String) As Integer
        Return OpenTextFile(filename, 0)
    End Function

    ''' Datei zum anhaengen oeffnen - Comfort-Funktion
    ''' <param name="filename">Dateiname</param>
    ''' <returns>Filenummer oder -1 bei Fehler</returns>
    Public Function OpenTextAppendFile(ByRef filename As String) As Integer
        OpenTextAppendFile = OpenTextFile(filename, 2)
    End Function

    ''' Datei zum schreiben oeffnen - Comfort-Funktion
    ''' <param name="filename">Dateiname</param>
    ''' <returns>Filenummer oder -1 bei Fehler</returns>
    Public Function OpenTextOutputFile(ByRef filename As String) As Integer
        Return OpenTextFile(filename, 1)
    End Function

    ''' File oeffnen
    ''' <param name="filename">Dateiname</param>
    ''' <param name="mode">0=Eingabe, 1=Ausgabe, 2=Anhaengen</param>
    ''' <returns>Filenummer oder -1 bei Fehler</returns>
    Public Function OpenTextFile(ByRef filename As String, ByRef mode As Integer) As Integer
        On Error GoTo CatchException
        Dim fn As Integer
        checkFilename(filename)
        fn = FreeFile()
        ' Mode 0 reads, 1 overwrites, and any other value appends. The returned number stays open
        ' until the caller closes it with FileClose.
        If mode = 0 Then
            FileOpen(fn, filename, OpenMode.Input)
        ElseIf mode = 1 Then
            FileOpen(fn, filename, OpenMode.Output)
        Else
            FileOpen(fn, filename, OpenMode.Append)
        End If
        ' Returning here keeps execution out of the error handler below.
        Return fn

CatchException:
        log.write("Kann Datei """ & filename & """ nicht öffnen! - Error No. " & StrInt(Err.Number) & " (" & ErrorToString() & ")")
        Return -1
    End Function

    ''' <summary>
    ''' Datei existiert auch
    ''' </summary>
    ''' <param name="filename">Dateiname</param>
    ''' <returns>true Datei existiert, ansonsten false</returns>
    ''' <remarks></remarks>
    Public Function FileExists(ByRef filename As String) As Boolean
        checkFilename(filename)
        FileExists = System.IO.File.Exists(filename)
    End Function

    ''' <summary>
    ''' Aus einem Pfad werden alle Punkte und Schraegstricke entfernt
    ''' (z.B. "\test\..\abc\def" wird in "\abc\def" umgewandelt)
    ''' </summary>
    ''' <param name="path">zu komprimierender Pfad (direkt verändert!)</param>
    ''' <remarks></remarks>
    Public Sub compressPath(ByRef path As String)
        Dim ii As Integer
        Dim l As Integer
        Dim p As Integer
        Dim px As Integer
        Dim pc As Integer
        Dim newpath As String = path
        Dim pathlist(100) As String
        p = 1
        pc = 1
        Do
            l = InStr(p, newpath, "\")
            px = InStr(p, newpath, "/")
            ' The nearer of the two separators ends the segment, so "\" and "/" may be mixed.
            ' InStr gives 0 when a separator is absent, so a missing "\" falls back to the "/"
            ' position.
            If l < 1 Or (px > 0 And px < l) Then
                l = px
            End If
            If (l > 0) Then
                pathlist(pc) = Mid(newpath, p, l - p)
                p = l + 1
            Else
                pathlist(pc) = Mid(newpath, p)
            End If

            If pc > 1 Then
                ' A ".." cancels the segment before it: pc steps back two, so the next increment
                ' lets the following segment overwrite that slot. A leading ".." or one after
                ' another ".." is kept. Only ".." is folded; "." segments stay as they are.
                If pathlist(pc) = ".." And pathlist(pc - 1) <> ".." Then
                    pc = pc - 2
                End If
            End If

            pc = pc + 1
            ' Once 99 segments are held, the path is returned unchanged, since pathlist ends at
            ' index 100.
            If pc = 100 Then
                path = newpath
                Exit Sub
            End If

        Loop While l > 0

        ' Example: "\test\..\abc\def" splits into "", "test", "..", "abc", "def". The ".." removes
        ' "test", leaving slots 1 to 3 as "", "abc", "def", which join to "\abc\def". The output
        ' always uses "\", and a trailing separator survives as an empty last segment.
        path = ""
        For ii = 1 To pc - 1
            path = path & pathlist(ii)
            If ii < pc - 1 Then
                path = path & "\"
            End If
        Next ii

    End Sub

    ''' <summary>
    ''' Verzeichnis anlegen
    ''' </summary>
    ''' <param name="dirname">Verzeichnis</param>
    ''' <returns>0 wenn OK</returns>
    ''' <remarks></remarks>
    Public Function CreateDir(ByRef dirname As String) As Integer
        Dim ex As Exception
        CreateDir = 0
        Try
            ' Returns 0 on success. On failure Err carries the number of the caught exception.
            My.Computer.FileSystem.CreateDirectory(dirname)
        Catch ex
            CreateDir = Err.Number
        End Try
    End Function

    ''' <summary>
    ''' File loeschen
    ''' </summary>
    ''' <param name="filename">Dateiname</param>
    ''' <returns>0 wenn OK, Fehlercode ansonsten</returns>
    ''' <remarks></remarks>
    Public Function DeleteFile(ByRef filename As String) As Integer
        DeleteFile = 0
        On Error GoTo CatchException
        ' Kill treats * and ? as wildcards, so such a name can remove several files. The result is
        ' 0, or the VB error number on failure.
        Kill(filename)
        Exit Function

CatchException:
        DeleteFile = Err.Number
    End Function

    ''' <summary>
    ''' Datei-Attribute setzen
    ''' </summary>
    ''' <param name="FullFilePath">voller Dateiname</param>
    ''' <param name="FileAttributes">Attribute siehe FILE_ATTRIBUTE_*-Konstanten</param>
    ''' <returns>0=OK, -1=Error</returns>
    ''' <remarks>zum umschalten von ReadOnly-Attribut kann SetAttribute eingesetzt werden:
    ''' To reset the ReadOnly bit, Dim attr As vbFileAttribute
    ''' attr = GetAttr(vFileName) Xor vbReadOnly
    ''' SetAttr vFileName, attr</remarks>
    Public Function SetAttributes(ByVal FullFilePath As String, Optional ByVal FileAttributes As Integer = FILE_ATTRIBUTE_ARCHIVE) As Integer
        Dim returnValue As Integer
        ' Names longer than 255 characters are cut to their first 255 before the call.
        FullFilePath = Microsoft.VisualBasic.Left(FullFilePath, 255)
        ' SetFileAttributes replaces the whole attribute set, so the default ARCHIVE clears
        ' read-only, hidden and system. The API returns nonzero on success and zero on failure,
        ' and that value is passed through unchanged.
        returnValue = SetFileAttributes(FullFilePath, FileAttributes)
        Return returnValue
    End Function

    ''' <summary>
    ''' Datei-Attribute holen
    ''' </summary>
    ''' <param name="FullFilePath">voller Dateiname</param>
    ''' <returns>Attribute siehe FILE_ATTRIBUTE_*-Konstanten</returns>
    ''' <remarks>maximaler Lese-Attribute-Wert</remarks>
    Public Function GetAttributes(ByVal FullFilePath As String) As Integer
        ' GetFileAttributes returns -1 when the attributes cannot be read, so -1 here means
        ' failure, not a set of flags.
        Return GetFileAttributes(FullFilePath)
    End Function

    ''' <summary>
    ''' File-Status holen
    ''' </summary>
    ''' <param name="strFileName">Dateiname</param>
    ''' <param name="findFileData">gefundene Datei-Daten</param>
    ''' <returns>true, wenn gefunden, false wenn nicht gefunden oder keine Berechtigung</returns>
    ''' <remarks></remarks>
    Public Function FileStat(ByRef strFileName As String, ByRef findFileData As WIN32_FIND_DATA) As Boolean
        Dim lngHnd As Integer
        lngHnd = FindFirstFile(strFileName, findFileData)
        ' FindFirstFile returns -1 on failure, so only a positive handle counts as found. The
        ' handle is closed at once because only the data is needed. With wildcards in the name,
        ' the data is for the first match.
        If lngHnd > 0 Then
            Call FindClose(lngHnd)
            FileStat = True
        Else
            FileStat = False
        End If
    End Function

    ''' <summary>
    ''' Prüfen ob File oder Verzeichnis
    ''' </summary>
    ''' <param name="filename">Dateiname</param>
    ''' <returns>True wenn Verzeichnis, False wenn File (oder Error oder nicht gefunden)</returns>
    ''' <remarks></remarks>
    Public Function IsFileDir(ByRef filename As String) As Boolean
        ' A missing path, a file and an access error all leave the default False.
        If System.IO.Directory.Exists(filename) Then
            IsFileDir = True
        End If
    End Function

#Region "Type T_FileNodeList"

    ''' <summary>
    ''' Struktur für eine Liste von Dateinamen 
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure T_FileNodeList
        Public curFileNodeCount As Integer
        Public maxFileNodeCount As Integer
        Public FileNodes() As String

        ''' <summary>
        ''' Initialisieren
        ''' </summary>
        ''' <param name="maxfiles">maximale Anzahl Dateinamen</param>
        ''' <remarks></remarks>
        Public Sub Initialize(ByVal maxfiles As Integer)
            ' ReDim gives indexes 0 to maxfiles, one slot more than GetFreeNodesCount allows, and
            ' discards any earlier entries.
            ReDim FileNodes(maxfiles)
            maxFileNodeCount = maxfiles
            curFileNodeCount = 0
        End Sub

        ''' <summary>
        ''' Debug-Ausgabe
        ''' </summary>
        ''' <param name="logx">Logger</param>
        ''' <param name="ic">Einrückung</param>
        ''' <param name="text">zusätzliche text-Ausgabe</param>
        ''' <remarks>Listeneinträge können listfiles ausgegeben werden</remarks>
        Public Sub DebugPrint(ByVal logx As System.IO.TextWriter, ByVal ic As Integer, ByVal [text] As String)
            Dim ii As Integer
            ' With logx Nothing, nothing is written, though the loop still runs.
            If logx IsNot Nothing Then
                logx.WriteLine("{0}{1} {2}, Anzahl {3}", Space(ic), ic, [text], curFileNodeCount)
            End If
            For ii = 0 To curFileNodeCount - 1
                If logx IsNot Nothing Then
                    logx.WriteLine("{0} ..i{1} ""{2}""", Space(ic), ii, FileNodes(ii))
                End If
            Next ii
        End Sub

        ''' <summary>
        ''' wieviele Dateinamen koennen noch hinzugefuegt werden ?
        ''' </summary>
        ''' <returns>Anzahl freie Plaetze</returns>
        ''' <remarks></remarks>
        Public Function GetFreeNodesCount() As Integer
            GetFreeNodesCount = maxFileNodeCount - curFileNodeCount
        End Function


        ''' <summary>
        ''' Dateiname zufuegen
        ''' </summary>
        ''' <param name="node">Dateiname</param>
        ''' <remarks></remarks>
        Public Sub Add(ByVal node As String)
            ' Add does no bounds check, so callers test GetFreeNodesCount first. Beyond index
            ' maxfiles it throws IndexOutOfRangeException, and before Initialize FileNodes is
            ' Nothing.
            FileNodes(curFileNodeCount) = node
            curFileNodeCount = curFileNodeCount + 1
        End Sub
    End Structure

#End Region

    ''' <summary>
    ''' Verzeichnis einlesen
    ''' </summary>
    ''' <param name="pathname">Pfad des Verzeichnisses</param>
    ''' <param name="pattern">Suchmuster</param>
    ''' <param name="attrib">gewuenschte Dateiattribute</param>
    ''' <param name="dirnodes">Datei-Namen-Liste</param>
    ''' <returns>0 wenn OK, Fehlercode ansonsten</returns>
    ''' <remarks></remarks>
    Public Function ReadDir(ByRef pathname As String, ByRef pattern As String, ByRef attrib As Integer, ByRef dirnodes As T_FileNodeList) As Integer
        ' Entries are appended to dirnodes, which is not cleared here, so repeated calls
        ' accumulate and the final sort covers them all. The list must have been initialized.
        On Error GoTo Catchcode
        Dim thenode As String
        ReadDir = 0
        If pathname = "" Then
            log.write("ReadDir: Leerer Pfad!")
            ReadDir = -1
        End If
        ' The pattern is appended to pathname directly, so pathname must end in "\". This check
        ' and the empty check above only log and set -1. The read still goes on if the folder
        ' exists.
        If Right(pathname, 1) <> "\" Then
            log.write("ReadDir: Pfadfehler Pfad '" & pathname & "'!")
            ReadDir = -1
        End If
        If Not IsFileDir(pathname) Then
            log.write("Pfad """ & pathname & """ nicht gefunden!")
            Return -1
        End If
        ' Dir keeps its search state between calls, and Dir() with no arguments continues the last
        ' search, so no other Dir call may run inside this loop. When attrib asks for directories,
        ' "." and ".." come back too, hence the filter below.
        thenode = Dir(pathname & pattern, attrib)
        Do While thenode <> ""
            ' Feststellen, ob noch Platz in FileNodes ist. Wenn nicht,
            ' vorerst aufhoeren, nach Dateien zu suchen.
            If dirnodes.GetFreeNodesCount() <= 0 Then
                ' When the list is full, the rest of the folder is skipped and the result stays 0.
                ' Only the log shows it.
                log.write("Warnung: Verzeichnis '" & pathname & "' zu groß - nur die ersten " & StrInt(dirnodes.maxFileNodeCount) & " Dateien werden gelesen!")
                Exit Do
            End If
            If thenode <> "." And thenode <> ".." Then
                dirnodes.Add(thenode)
            End If
            thenode = Dir()
        Loop
        ' Only the filled part is sorted. The slots after curFileNodeCount are Nothing and would
        ' otherwise sort in front of the names.
        Array.Sort(dirnodes.FileNodes, 0, dirnodes.curFileNodeCount)
        Exit Function
Catchcode:
        log.write("ReadDir: " & Err.Description)
        Return -1
    End Function

    ''' <summary>
    ''' Verzeichnis einlesen - Funktion ist voellig ueberladen und sollte
    ''' nicht mehr verwendet werden
    ''' </summary>
    ''' <param name="pathname">Pfad des Verzeichnisses</param>
    ''' <param name="pattern">Suchmuster</param>
    ''' <param name="dirnodes">Datei-Namen-Liste</param>
    ''' <returns>0 wenn OK, Fehlercode ansonsten</returns>
    ''' <remarks></remarks>
    Public Function ReadDirNodes(ByRef pathname As String, ByRef pattern As String, ByRef dirnodes As T_FileNodeList,
                                 ByVal attribute As IO.FileAttributes) As Integer
        Dim nodes() As String
        Dim thenode As String
        ReadDirNodes = 0
        Try
            If pattern <> "" Then
                ' IO.FileAttributes.Normal selects files; any other value lists subfolders.
                If attribute = IO.FileAttributes.Normal Then
                    nodes = System.IO.Directory.GetFiles(pathname, pattern)
                Else
                    nodes = System.IO.Directory.GetDirectories(pathname, pattern)
                End If
            Else
                If attribute = IO.FileAttributes.Normal Then
                    nodes = System.IO.Directory.GetFiles(pathname)
                Else
                    nodes = System.IO.Directory.GetDirectories(pathname)
                End If
            End If
        Catch ex As Exception
            ' On failure the list is left as it was and the function returns -1.
            log.write("ReadDirNodes: " & ex.Message)
            ReadDirNodes = -1
            Exit Function
        End Try
        For Each thenode In nodes
            ' Feststellen, ob noch Platz in Array ist. Wenn nicht,
            ' vorerst aufhoeren, nach Dateien zu suchen.
            If dirnodes.GetFreeNodesCount() <= 0 Then
                log.write("Warnung: Verzeichnis '" & pathname & "' zu groß - nur die ersten " & StrInt(dirnodes.maxFileNodeCount) & " Dateien werden gelesen!")
                Exit For
            End If
            ' GetFiles and GetDirectories return full names, so the pathname prefix is cut off.
            ' With pathname "C:\a\", "C:\a\x.jpg" gives "x.jpg"; with pathname "C:\a", it leaves
            ' "\x.jpg".
            If Left(thenode, Len(pathname)) = pathname Then
                thenode = Mid(thenode, Len(pathname) + 1).TrimStart("/"c)
            End If
            If thenode <> "." And thenode <> ".." Then
                dirnodes.Add(thenode)
            End If
        Next
        Array.Sort(dirnodes.FileNodes, 0, dirnodes.curFileNodeCount)
    End Function

    ''' <summary>
    ''' Temp-Pfad im EVA-Temp-Verzeichnis ermitteln, in dem alle Temp-Dateien erstellt werden.
    ''' </summary>
    ''' <returns>Pfadname der Temp-Dateien</returns>
    ''' <remarks></remarks>
    Public Function EvalTempPath() As String
        Dim pathname As String
        pathname = New String(CChar(Chr(0)), 260)
        ' GetTempPath writes a NUL-terminated path into the 260-character buffer, and the text
        ' before the first NUL is kept. The path ends in "\".
        GetTempPath(260, pathname)
        pathname = Left(pathname, InStr(pathname, Chr(0)) - 1)
        EvalTempPath = pathname
    End Function

    ''' <summary>
    ''' Temp-Datei-Namen ermitteln im EVA-Temp-Pfad
    ''' </summary>
    ''' <returns>Temp-Datei-Namen</returns>
    ''' <remarks></remarks>
    Public Function EvalTempPathFileName() As String
        Dim filename As String
        filename = New String(CChar(Chr(0)), 260)
        ' With uUnique 0, GetTempFileName creates an empty file under the name it returns, and the
        ' caller owns deleting that file. Only the first three characters of the prefix are used.
        GetTempFileName(EvalTempPath(), "BB", 0, filename)
        filename = Left(filename, InStr(filename, Chr(0)) - 1)
        EvalTempPathFileName = filename
    End Function

    ''' <summary>
    ''' Bestimmen des Verzeichnisses in dem das aktuelle Programm laeuft.
    ''' </summary>
    ''' <returns>Pfadname des Programm-Verzeichnisses</returns>
    ''' <remarks></remarks>
    Public Function GetExecPathName() As String
        Dim pathname As String
        Dim filename As String
        pathname = ""
        filename = ""
        filename = New String(CChar(Chr(0)), 260)
        ' hModule 0 asks for the path of the program's own executable.
        GetModuleFileName(0, filename, 260)
        filename = Left(filename, InStr(filename, Chr(0)) - 1)
        ' SplitPath takes its first argument ByVal, so passing filename as both input and output
        ' works. The result has no trailing "\": "C:\Prog\app.exe" gives "C:\Prog".
        Call SplitPath(filename, pathname, filename)
        GetExecPathName = pathname
    End Function

    ''' <summary>
    ''' Einen String in einen File schreiben
    ''' </summary>
    ''' <param name="dumpstring">Zu schreibender String</param>
    ''' <remarks></remarks>
    Public Sub FileLogString(ByRef dumpstring As String)
        On Error GoTo CatchException
        ' File number 99 is fixed. If another open file already uses it, the error is swallowed
        ' and nothing is written, as with every error here.
        FileOpen(99, "c:\temp\xx.txt", OpenMode.Append)
        PrintLine(99, dumpstring)
        FileClose(99)
        Exit Sub

CatchException:
    End Sub

    ''' <summary>
    ''' Datei kopieren
    ''' </summary>
    ''' <param name="sourcefile">Quell-Datei</param>
    ''' <param name="destfile">Ziel-Datei</param>
    ''' <returns>True, wenn Fehler aufgetreten sind, False sonst</returns>
    ''' <remarks></remarks>
    Public Function CopyFile(ByRef sourcefile As String, ByRef destfile As String) As Boolean
        Dim errflag As Boolean = False
        Dim errtext As String = ""
        Try
            ' An existing destination is overwritten. The result is True on failure and False on
            ' success.
            My.Computer.FileSystem.CopyFile(sourcefile, destfile, True)
        Catch ex As ArgumentException
            errflag = True
            errtext = ex.Message
        Catch ex As System.IO.FileNotFoundException
            errflag = True
            errtext = ex.Message
        Catch ex As IO.IOException
            errflag = True
            errtext = ex.Message
        Catch ex As Exception
            errflag = True
            errtext = ex.Message
        End Try
        If errflag Then
            log.write("Fehler beim Kopieren von '" & sourcefile & "' nach '" & destfile & "': " & errtext)
        End If
        CopyFile = errflag
    End Function

    ''' <summary>
    ''' Datei verschieben
    ''' </summary>
    ''' <param name="sourcefile">Quell-Datei</param>
    ''' <param name="destfile">Ziel-Datei</param>
    ''' <returns>True, wenn Fehler aufgetreten sind, False sonst</returns>
    ''' <remarks></remarks>
    Public Function MoveFile(ByRef sourcefile As String, ByRef destfile As String) As Boolean
        Dim errflag As Boolean = False
        Dim errtext As String = ""
        Try
            ' No overwrite is requested, so an existing destination makes the move fail and the
            ' function return True.
            My.Computer.FileSystem.MoveFile(sourcefile, destfile)
        Catch ex As ArgumentException
            errflag = True
            errtext = ex.Message
        Catch ex As System.IO.FileNotFoundException
            errflag = True
            errtext = ex.Message
        Catch ex As IO.IOException
            errflag = True
            errtext = ex.Message
        Catch ex As Exception
            errflag = True
            errtext = ex.Message
        End Try
        If errflag Then
            log.write("Fehler beim Verschieben von '" & sourcefile & "' nach '" & destfile & "': " & errtext)
        End If
        MoveFile = errflag
    End Function

    ''' <summary>
    ''' zwei Verzeichnis zusammensetzen (sinngemäß path1/path2).
    ''' Wenn path2 absoluten Parameter enthält dann path2 zurück.
    ''' </summary>
    ''' <param name="path1">erster Verzeichnis-Teil</param>
    ''' <param name="path2">zweiter Verzeichnis-Teil</param>
    ''' <returns>zusammengesetzer Verzeichnis</returns>
    ''' <remarks></remarks>
    Public Function ExtConcatPathname(ByRef path1 As String, ByRef path2 As String) As String
        If Len(path2) >= 2 Then
            ' A path2 starting with "\\", or with a colon as its second character, is returned as
            ' is, without compressPath. A single leading "\" is not treated as absolute and is
            ' joined to path1.
            If Left(path2, 2) = "\\" Or Mid(path2, 2, 1) = ":" Then
                ExtConcatPathname = path2
                Exit Function
            End If
        End If
        ' Example: "C:\album\pics" and "..\thumbs" join to "C:\album\pics\..\thumbs", which
        ' compressPath turns into "C:\album\thumbs".
        ExtConcatPathname = ConcatPathname(path1, path2)
        compressPath(ExtConcatPathname)
    End Function

    ''' <summary>
    ''' zwei Verzeichnis zusammensetzen (sinngemäß path1/path2) - für Postprocessing
    ''' </summary>
    ''' <param name="path1">erster Verzeichnis-Teil</param>
    ''' <param name="path2">zweiter Verzeichnis-Teil</param>
    ''' <returns>zusammengesetzer Verzeichnis</returns>
    ''' <remarks></remarks>
    Public Function ConcatPathname(ByRef path1 As String, ByRef path2 As String) As String
        ' An empty path2 gives path1, and an empty path1 gives path2. A separator is added only
        ' when path1 does not already end in "\" or "/": "C:\a" and "b" give "C:\a\b".
        ConcatPathname = path1
        If path2 = "" Then
            Exit Function
        End If
        If Len(path1) > 0 Then
            If Right(path1, 1) = "\" Or Right(path1, 1) = "/" Then
                ConcatPathname &= path2
                Exit Function
            End If
        Else
            ConcatPathname = path2
            Exit Function
        End If
        ConcatPathname &= "\" & path2
    End Function

    ''' <summary>
    ''' falls vorhanden, schliessenden Pfad-Separator entfernen
    ''' </summary>
    ''' <param name="path">Verzeichnis (ggf. mit schliessenden separator)</param>
    ''' <returns>Verzeichnis (ohne schliessenden separator)</returns>
    ''' <remarks></remarks>
    Public Function RemoveTailPathSeparator(ByRef path As String) As String
        RemoveTailPathSeparator = path
        ' Only one trailing "\" is removed, and a trailing "/" is kept. "C:\" becomes "C:".
        If Right(path, 1) = "\" Then
            RemoveTailPathSeparator = Left(path, Len(path) - 1)
        End If
    End Function

    ''' <summary>
    ''' Split in Pfad und Dateinamen
    ''' </summary>
    ''' <param name="pathfilename">kompletter Pfad (mit Dateiname)</param>
    ''' <param name="pathname">nur der Pfad</param>
    ''' <param name="filename">nur der Dateiname</param>
    ''' <remarks></remarks>
    Public Sub SplitPath(ByVal pathfilename As String, ByRef pathname As String, ByRef filename As String)
        Dim lastsep As Integer = 0
        Dim sep As Integer
        Do
            ' Only "\" counts as a separator. The split is at the last one, which belongs to
            ' neither part: "C:\a\b.jpg" gives "C:\a" and "b.jpg". A name without "\" gives an
            ' empty pathname.
            sep = InStr(lastsep + 1, pathfilename, "\")
            If sep < 1 Then Exit Do
            lastsep = sep
        Loop
        If lastsep = 0 Then
            pathname = ""
            filename = pathfilename
        Else
            pathname = Left(pathfilename, lastsep - 1)
            filename = Mid(pathfilename, lastsep + 1)
        End If
    End Sub

    ''' <summary>
    ''' nur den Dateinamen-Anteil vom Extension-Anteil trennen (ohne Pfad)
    ''' </summary>
    ''' <param name="pathfilename">Dateiname des Files</param>
    ''' <param name="extension">Extension des Files</param>
    ''' <returns>reiner Original-Dateiname</returns>
    ''' <remarks></remarks>
    Public Function SplitExtension(ByVal pathfilename As String, ByRef extension As String) As String
        Dim i As Integer
        SplitExtension = pathfilename
        extension = ""
        If Len(pathfilename) < 2 Then
            Exit Function
        End If
        ' The scan starts at the second-to-last character, so a trailing "." is never taken as the
        ' extension dot. It stops at "\" or ":", so dots in folder names are ignored. The
        ' extension keeps its dot: "C:\p\img.tar.jpg" gives "C:\p\img.tar" and ".jpg".
        i = Len(pathfilename) - 1
        Do
            If Mid(pathfilename, i, 1) = "." Then
                SplitExtension = Left(pathfilename, i - 1)
                extension = Mid(pathfilename, i)
                Exit Do
            ElseIf Mid(pathfilename, i, 1) = "\" Then
                Exit Do
            ElseIf Mid(pathfilename, i, 1) = ":" Then
                Exit Do
            End If
            i = i - 1
        Loop While i > 1
    End Function

    ''' <summary>
    ''' Dateinamen simpel checken
    ''' </summary>
    ''' <param name="filename">Dateiname</param>
    ''' <remarks></remarks>
    Public Sub checkFilename(ByRef filename As String)
        ' Only a warning is logged; the name is neither changed nor rejected. A UNC name starting
        ' with "\\" also triggers it.
        If InStr(filename, "\\") > 0 Then
            log.write("Warnung: Ungültiger Dateiname '" & filename & "'")
        End If
    End Sub

    ''' <summary>
    ''' Datei umbenennen
    ''' </summary>
    ''' <param name="sourcefile">Quell-Datei</param>
    ''' <param name="destfile">Ziel-Datei</param>
    ''' <returns>True, wenn Fehler aufgetreten sind, False sonst</returns>
    ''' <remarks></remarks>
    Public Function RenameFile(ByRef sourcefile As String, ByRef destfile As String) As Boolean
        Dim errflag As Boolean = False
        Dim errtext As String
        errtext = ""
        Try
            ' Only these three exception types are caught and logged; any other reaches the
            ' caller.
            Rename(sourcefile, destfile)
        Catch ex As ArgumentException
            errflag = True
            errtext = ex.Message
        Catch ex As System.IO.FileNotFoundException
            errflag = True
            errtext = ex.Message
        Catch ex As IO.IOException
            errflag = True
            errtext = ex.Message
        End Try
        If errflag Then
            log.write("Fehler beim Umbenennen von '" & sourcefile & "' nach '" & destfile & "': " & errtext)
        End If
        RenameFile = errflag
    End Function

    ''' <summary>
    ''' Last-Write-Date nach Alter zweier Dateien vergleichen
    ''' </summary>
    ''' <param name="file1">Datei 1</param>
    ''' <param name="file2">Datei 2</param>
    ''' <returns>true wenn erste Datei neuer als die zweite, false sonst</returns>
    ''' <remarks></remarks>
    Public Function FileLastWriteDateCompareFirstParmIsNewer(ByRef file1 As String, ByRef file2 As String) As Boolean
        Dim file1FindData As New WIN32_FIND_DATA
        Dim file2FindData As New WIN32_FIND_DATA
        FileLastWriteDateCompareFirstParmIsNewer = False
        ' The empty branches only end the chain. If either file cannot be found, the result stays
        ' False, and equal times also give False.
        If Not FileStat(file1, file1FindData) Then
        ElseIf Not FileStat(file2, file2FindData) Then
        ElseIf CompareFileTime(file1FindData.ftLastWriteTime, file2FindData.ftLastWriteTime) > 0 Then
            FileLastWriteDateCompareFirstParmIsNewer = True
        End If
    End Function

#End Region

End Module
