' Keeps string settings from a text file in an in-memory table of key/value pairs. Read clears the
' table and parses the file: a line like [name] starts a key, and the lines up to the next such
' header form its value, joined with CRLF. Save deletes the file and writes the table back in the
' same layout. GetCachedKey reads values through a caller-held cache string that starts as
' UninitializedVal. SetCachedKey is the only path that marks the table dirty for ShouldSave.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms

Public Class T_IniFile
    ''' <summary>
    ''' Sentinel a caller puts in its cache string so GetCachedKey knows the key is still unread.
    ''' </summary>
    Public Const UninitializedVal As String = "$$$"

    Structure T_FileKeyVal
        Dim key As String
        Dim val As String
    End Structure

    Dim filePath As String

    Dim keyvals() As T_FileKeyVal
    Dim curKeyCount As Integer
    Dim maxKeyCount As Integer
    Dim dirty As Boolean = False ' don't save if not modified
    ''' <summary>
    ''' Set only by a successful Read and cleared by setFilePath; while it is false, ShouldSave asks
    ''' for a save.
    ''' </summary>
    Dim readok As Boolean = False

    Private Sub Initialize(ByVal maxkeys As Integer)
        ' Gives maxkeys + 1 slots (indices 0 to maxkeys). AddKey grows the array once they are all
        ' used.
        ReDim keyvals(maxkeys)
        maxKeyCount = maxkeys
        curKeyCount = 0
    End Sub

    'void		T_IniFile(INT maxkeys = 100)
    Public Sub New(Optional ByVal maxkeys As Integer = 100)
        Initialize(maxkeys)
        Return
    End Sub

    ' INT T_IniFile_AddKey(T_IniFile* self, T_STRING newkey, T_STRING newval);
    Private Sub AddKey(ByRef newkey As String, ByRef newval As String)
        ' Grows the array by a single slot each time.
        If curKeyCount > UBound(keyvals) Then ReDim Preserve keyvals(curKeyCount)
        keyvals(curKeyCount).key = newkey
        keyvals(curKeyCount).val = newval
        curKeyCount = curKeyCount + 1
        Return
    End Sub

    ''' <summary>
    ''' keyvalue fuer glb_key (bzw key) zurueckgeben
    ''' </summary>
    Function GetKey(ByRef key As String, ByRef defaultval As String) As String
        Dim found As Boolean
        Dim i As Integer
        Dim val As String = ""
        Dim kvkey As String ' keyvals()-key

        kvkey = key

        found = False
        ' Linear search that stops at the first matching entry; a missing key yields defaultval.
        For i = 0 To curKeyCount - 1
            If (keyvals(i).key = kvkey) Then
                val = keyvals(i).val
                found = True
                Exit For
            End If
        Next
        If (Not found) Then val = defaultval
        Return (val)
    End Function

    Function GetCachedKey(ByRef keycache As String, ByRef key As String, ByRef defaultval As String) As String
        ' Only the first call reads the table, and later calls return the cache even if the table
        ' has changed.
        If keycache = UninitializedVal Then
            keycache = GetKey(key, defaultval)
        End If
        Return (keycache)
    End Function

    Sub SetCachedKey(ByRef keycache As String, ByRef key As String, ByRef newval As String)
        ' An unchanged value neither rewrites the table nor marks it dirty. SetKeys alone never
        ' sets dirty, so ShouldSave does not report changes made only through SetKeys.
        If keycache = newval Then Exit Sub
        keycache = newval
        SetKeys(key, keycache)
        dirty = True
    End Sub

    ' void T_IniFile_setFilePath(T_IniFile *self, const char *path);
    Public Sub setFilePath(ByVal path As String)
        filePath = path
        readok = False
    End Sub

    Function getFilePath() As String
        Dim pp As String

        pp = filePath
        Return (pp)
    End Function

    ' void T_IniFile_Print (T_IniFile* self, INT msglevel, T_STRING msg)
    Public Sub Print(ByVal msg As String)
        Dim i As Integer

        If msg <> "" Then
        End If
        If getFilePath() <> "" Then
        End If
        For i = 0 To curKeyCount - 1
        Next

    End Sub

    Public Shared Function ReadAndGetKey(ByRef filename As String, ByRef key As String, ByRef defaultval As String) As String
        Dim ini As New T_IniFile
        Dim val As String = ""

        Call ini.setFilePath(filename)
        ' If the file can't be read the table stays empty, so GetKey below returns defaultval.
        If (ini.Read() < 0) Then
            val = defaultval
        End If

        val = ini.GetKey(key, defaultval)
        Return (val)
    End Function

    'INT T_IniFile_Read(T_IniFile *self)
    Public Function Read() As Integer
        Dim line As String
        Dim key As String
        Dim val As String
        Dim file_nr As Integer = 0
        Dim rst As Integer = -1

        On Error GoTo Error_Handler

        ' Empties the table but keeps the capacity given to the constructor, so earlier entries
        ' and unsaved changes are dropped.
        Call Initialize(maxKeyCount)

        If (Not FileExists(filePath)) Then
            Return (rst)
        End If

        file_nr = OpenTextInputFile(filePath)
        If (file_nr < 0) Then Return (rst)

        key = ""
        val = ""
        Do While (Not EOF(file_nr))
            line = LineInput(file_nr)
            ' A header needs at least one character between the brackets, so "[]" is kept as value
            ' text.
            If (Len(line) > 2 And Left(line, 1) = "[" And Right(line, 1) = "]") Then
                ' Neue Gruppe gefunden
                ' Bisherige Gruppe speichern (falls vorhanden)
                If (key <> "" And val <> "") Then
                    ' A header with an empty value is dropped. A repeated header adds a second
                    ' entry, which GetKey and SetKeys never reach.
                    AddKey(key, val)
                    key = ""
                    val = ""
                End If
                key = Mid(line, 2, Len(line) - 2)
            Else
                ' Bisherige Gruppe sammeln (falls vorhanden)
                If (val <> "") Then
                    val = val + vbCrLf
                End If
                ' Empty lines before a value's first text are lost because the CRLF is added only
                ' once val is non-empty; later empty lines are kept.
                val = val + line
            End If
        Loop
        If (key <> "" And val <> "") Then
            AddKey(key, val)
        End If
        FileClose(file_nr)
        rst = 0
        readok = True
        Return (rst)
Error_Handler:
        ' Any runtime error while reading logs the path, closes the file and returns -1 with
        ' readok still false.
        Log.Write("Fehler beim Lesen von Ini-Datei """ + filePath + """!")
        FileClose(file_nr)
        Return (rst)
    End Function

    ' INT T_IniFile_ShouldSave(T_IniFile *self)
    Function ShouldSave() As Boolean
        ' A file that was never read successfully, a missing one included, always counts as
        ' needing a save.
        If dirty Or Not readok Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    ' INT T_IniFile_SetKeys(T_IniFile *self, ...)
    ''' <summary>
    ''' createkey UND aendern(falls vorhanden)
    ''' wird auch zum aendern der keyvals aufgerufen!
    ''' </summary>
    Sub SetKeys(ByVal ParamArray ReadVars() As Object)
        Dim key As String
        Dim i As Integer
        Dim numParams As Integer
        Dim val As String
        Dim found As Boolean
        Dim j As Integer

        numParams = ReadVars.GetLength(0)

        ' Arguments come as key/value pairs, and an odd count ends the program through End.
        If numParams Mod 2 <> 0 Then End

        For i = 0 To numParams - 1 Step 2
            ' Each pair updates the first entry with that key or appends a new one; the objects
            ' become Strings on assignment.
            key = ReadVars(i)
            val = ReadVars(i + 1)
            found = False


            For j = 0 To curKeyCount - 1
                If (keyvals(j).key = key) Then
                    ' Key bereits vorhanden -> Wert aendern
                    keyvals(j).val = val
                    found = True
                    Exit For
                End If
            Next
            If (Not found) Then
                ' KEY erzeugen & mit WERT belegen
                Call AddKey(key, val)
            End If
        Next

        Return
    End Sub

    ' INT T_IniFile_Save(T_IniFile *self)
    Public Function Save() As Integer
        Dim numLines As Integer
        Dim file_nr As Integer
        Dim i As Integer
        Dim rst As Integer = -1

        ' The old file is removed before anything is written, so a failed open leaves no file and
        ' returns -1.
        Call DeleteFile(filePath)

        numLines = 0
        For i = 0 To curKeyCount - 1
            If (keyvals(i).val <> "") Then numLines = numLines + 1
        Next

        ' With no non-empty values the file stays deleted and -1 is returned as well. Empty values
        ' are skipped, just as Read drops them.
        If (numLines = 0) Then
            ' Kein einziges KeyVal vorhanden, ini-Datei kann geloescht bleiben
        Else
            file_nr = OpenTextOutputFile(filePath)
            If (file_nr < 0) Then Return (rst)
            For i = 0 To curKeyCount - 1
                If (keyvals(i).val <> "") Then
                    PrintLine(file_nr, "[" + keyvals(i).key + "]")
                    PrintLine(file_nr, keyvals(i).val)
                End If
            Next
            FileClose(file_nr)
            rst = 0
        End If
        Return (rst)
    End Function

    ' STRING StrInt (ByVal val As Integer) As String
    Overloads Shared Function StrInt(ByVal val As Integer) As String
        Dim ret As String

        ' Zero becomes an empty string. Other values lose the leading space that Str gives
        ' non-negative numbers, so 42 gives "42" and -5 gives "-5".
        If val = 0 Then
            ret = ""
        Else
            ret = Str(val)
            If Left(ret, 1) = " " Then
                ret = Mid(ret, 2)
            End If
        End If
        Return (ret)
    End Function
End Class
