' Expands HTML template code strings that mix literal text with $(VAR) references, $$FUNC($(VAR))
' calls and nested $$IFDEF/$$IFNDEF ... $$THEN ... $$ENDIF blocks. InitNames first fills the
' variable and function name tables. InitPocessHTMLDefinitions then resets the node allocator, and
' ProcessHTMLdefinitions parses each code string once into a linked chain of CNodes kept in one
' shared module-level array. EvalCode later walks such a chain against a T_VarVals, in which
' standard variables fall back to the global set GlobVarVals. The HTMLFunc routines escape,
' shorten or link-convert values, either as an explicit $$ call or as a variable's default
' conversion.
Option Explicit On

Module [var]
    ''' <summary>
    ''' Indices into VarNames.stdnames and the standard arrays of T_VarVals; each constant matches
    ''' the slot InitNames names, so $(CHAPTER_TITLE) resolves to slot 19.
    ''' </summary>
    Public Const ALWAYS_DEFINED As Integer = 1
    Public Const NEVER_DEFINED As Integer = 2
    Public Const XDEBUG As Integer = 3
    Public Const VERSION As Integer = 4
    Public Const GENDATE As Integer = 5
    Public Const GENTIME As Integer = 6
    Public Const COPYRIGHT As Integer = 7
    Public Const AUTHOR As Integer = 8
    Public Const CONFIG_DESC As Integer = 9
    Public Const SCHEME_NAME As Integer = 10
    Public Const SCHEME_DESC As Integer = 11
    Public Const PAGESCHEME_NAME As Integer = 12
    Public Const SCALEDSCHEME_FULLPICWIDTH As Integer = 13
    Public Const SCALEDSCHEME_FULLPICHEIGHT As Integer = 14
    Public Const SCALEDSCHEME_THUMBNAILWIDTH As Integer = 15
    Public Const SCALEDSCHEME_THUMBNAILHEIGHT As Integer = 16
    Public Const SCALEDSCHEME_THUMBNAILSPERROW_PERCENT As Integer = 17
    Public Const SCALEDSCHEME_LINKSPERROW_PERCENT As Integer = 18
    Public Const CHAPTER_TITLE As Integer = 19
    Public Const CHAPTER_DESC As Integer = 20
    Public Const CHAPTER_DIRKEY As Integer = 21
    Public Const CHAPTER_DATERANGE As Integer = 22
    Public Const CHAPTER_INDEXMAIN As Integer = 23
    Public Const CHAPTER_MAINFULLPICFILENAME As Integer = 24
    Public Const CHAPTER_MAINFULLPAGE_LINK As Integer = 25
    Public Const CHAPTER_MAINFULLPIC_LINK As Integer = 26
    Public Const CHAPTER_MAINTHUMBNAIL_LINK As Integer = 27
    Public Const CHAPTER_CURSUBPAGEINDEX As Integer = 28
    Public Const CHAPTER_MAXSUBPAGEINDEX As Integer = 29
    Public Const CHAPTER_ISFIRSTSUBPAGE As Integer = 30
    Public Const CHAPTER_IMAGECOUNT As Integer = 31
    Public Const CHAPTER_FULLPICTUREFILENAME_ARRAY As Integer = 32
    Public Const CHAPTER_PICTUREWIDTH_ARRAY As Integer = 33
    Public Const CHAPTER_PICTUREHEIGHT_ARRAY As Integer = 34
    Public Const CHAPTER_THUMBNAILFILENAME_ARRAY As Integer = 35
    Public Const CHAPTER_NESTING_LEVEL As Integer = 36
    Public Const SUBCHAPTER_KEY As Integer = 37
    Public Const SUBCHAPTER_TITLE As Integer = 38
    Public Const SUBCHAPTER_DESC As Integer = 39
    Public Const PIC_TITLE As Integer = 40
    Public Const PIC_DESC As Integer = 41
    Public Const PIC_INDEXNO As Integer = 42
    Public Const PIC_THUMBNAIL_LINK As Integer = 43
    Public Const PIC_FULL_LINK As Integer = 44
    Public Const PIC_FILENAME As Integer = 45
    Public Const PIC_FILENAME_WITHOUT_DATE As Integer = 46
    Public Const PIC_ADDLINK As Integer = 47
    Public Const PIC_ORIGFILE_ADDLINK As Integer = 48
    Public Const PIC_ADDLINK_TARGETTYPE As Integer = 49
    Public Const PIC_ADDLINK_TARGETSIZE As Integer = 50
    Public Const PIC_ORIGWIDTH As Integer = 51
    Public Const PIC_ORIGHEIGHT As Integer = 52
    Public Const PIC_ORIGFILENAME_LINK As Integer = 53
    Public Const PIC_THUMBNAILWIDTH As Integer = 54
    Public Const PIC_THUMBNAILHEIGHT As Integer = 55
    Public Const PIC_NAVIMAP As Integer = 56
    Public Const PIC_ISORIGIMAGE As Integer = 57
    Public Const PIC_SCALEDWIDTH As Integer = 58
    Public Const PIC_SCALEDWIDTH66 As Integer = 59
    Public Const PIC_SCALEDHEIGHT As Integer = 60
    Public Const PIC_SCALEDHEIGHT66 As Integer = 61
    Public Const PIC_SCALEDSIZEBYTES As Integer = 62
    Public Const PIC_SCALEDSIZEKBYTES As Integer = 63
    Public Const PIC_SCALEDFILECREATIONDATE As Integer = 64
    Public Const PIC_ROTATION As Integer = 65
    Public Const PIC_QUALITY As Integer = 66
    Public Const PIC_ORIGINALITY As Integer = 67
    Public Const PIC_DATE As Integer = 68
    Public Const PIC_EXIF As Integer = 69
    Public Const PIC_EXIF_MAKE As Integer = 70
    Public Const PIC_EXIF_MODEL As Integer = 71
    Public Const PIC_EXIF_DATE As Integer = 72
    Public Const PIC_EXIF_WIDTH As Integer = 73
    Public Const PIC_EXIF_HEIGHT As Integer = 74
    Public Const PIC_EXIF_EXPOSURE As Integer = 75
    Public Const PIC_EXIF_ISO As Integer = 76
    Public Const PIC_EXIF_FNUMBER As Integer = 77
    Public Const PIC_EXIF_FLASH As Integer = 78
    Public Const PIC_EXIF_FOCALLENGTH As Integer = 79
    Public Const CUR_TITLE_PRINT_SHORT As Integer = 80
    Public Const CUR_BACKINDEXTITLE As Integer = 81
    Public Const CUR_BACKINDEXPAGE_LINK As Integer = 82
    Public Const CUR_PREVTITLE As Integer = 83
    Public Const CUR_PREVPAGE_LINK As Integer = 84
    Public Const CUR_NEXTTITLE As Integer = 85
    Public Const CUR_NEXTPAGE_LINK As Integer = 86
    Public Const CUR_ROOT_LINK As Integer = 87
    Public Const PIC_EXIF_GPSLATITUDE As Integer = 88
    Public Const PIC_EXIF_GPSLONGITUDE As Integer = 89
    Public Const PIC_EXIF_GPSALTITUDE As Integer = 90
    Public Const PIC_GPSLATITUDE As Integer = 91
    Public Const PIC_GPSLONGITUDE As Integer = 92
    ''' <summary>
    ''' Last predefined index; InitNames requires every slot 1..92 to have a name, and the slots
    ''' from 93 up form the user-variable pool.
    ''' </summary>
    Public Const maxpredefvar As Integer = 92
    Public Const maxuservar As Integer = 10
    ''' <summary>
    ''' maxpredefvar + maxuservar, so user variables occupy slots 93 to 102.
    ''' </summary>
    Public Const maxvar As Integer = 102
    Public Const maxcommonfilevar As Integer = 51
    Public Const maxpagevar As Integer = 50
    Public Const Undefined_varval As String = "UNDEFINED"
    ''' <summary>
    ''' Marks a free user-variable slot in stdnames: InitNames writes it into slots 93..102, and
    ''' CreateNewUserVar claims the first slot still holding it.
    ''' </summary>
    Public Const Undefined_varname As String = "$(####)"
    ''' <summary>
    ''' A value starting with this prefix passes HTMLFuncPRINT unescaped, with the prefix removed:
    ''' "%%%&lt;b&gt;x&lt;/b&gt;" yields "&lt;b&gt;x&lt;/b&gt;".
    ''' </summary>
    Public Const HTMLEscape As String = "%%%"

    ''' <summary>
    ''' Indices of the HTML code sections of a template, used for HTMLCodeNames.names and for the
    ''' vals and nodeindex arrays of T_HTMLCodeVals.
    ''' </summary>
    Public Const PageStart As Integer = 1
    Public Const HeadSection As Integer = 2
    Public Const BodyStart As Integer = 3
    Public Const HeaderSection As Integer = 4
    Public Const MainSection As Integer = 5
    Public Const SectionBreak As Integer = 6
    Public Const FooterSection As Integer = 7
    Public Const BodyEnd As Integer = 8
    Public Const PageEnd As Integer = 9
    Public Const LinkTabStart As Integer = 10
    Public Const LinkTabRowStart As Integer = 11
    Public Const LinkTabCell As Integer = 12
    Public Const LinkTabRowEnd As Integer = 13
    Public Const LinkTabEnd As Integer = 14
    Public Const PicThumbnailTabStart As Integer = 15
    Public Const PicThumbnailTabRowStart As Integer = 16
    Public Const PicThumbnailTabCell As Integer = 17
    Public Const PicThumbnailTabEmptyCell As Integer = 18
    Public Const PicThumbnailTabRowEnd As Integer = 19
    Public Const PicThumbnailTabEnd As Integer = 20
    Public Const SubChapterStart As Integer = 21
    Public Const SubChapterEnd As Integer = 22
    ''' <summary>
    ''' One past SubChapterEnd; ProcessHTMLdefinitions still parses slot 23 like the others, but
    ''' InitNames gives it no name.
    ''' </summary>
    Public Const maxhtml As Integer = 23

    ''' <summary>
    ''' Function indices shared by HTMLFunctionNames, HTMLFuncCallindex and
    ''' DefaultVarConversionFunc; index 0 in the latter two means no conversion.
    ''' </summary>
    Public Const HFN_PRINT_SHORT As Integer = 1
    Public Const HFN_PRINT As Integer = 2
    Public Const HFN_LINK As Integer = 3
    Public Const HFN_MULTILINE As Integer = 4
    Public Const maxfun As Integer = 4

    ''' <summary>
    ''' Values of CNode.sel. The evaluator and the printer compare against the literals 1 to 5, so a
    ''' node with any other sel, such as 6, adds nothing to the output.
    ''' </summary>
    Public Const CNode_String As Integer = 1
    Public Const CNode_Var As Integer = 2
    Public Const CNode_FunctionString As Integer = 3
    Public Const CNode_IfDef As Integer = 4
    Public Const CNode_IfDefNot As Integer = 5
    Public Const CNode_Empty As Integer = 6

    ''' <summary>
    ''' Values of CNode.varsel as returned by FindVarNameIndex: 1 selects the standard list, 2 the
    ''' common-file list, 3 the page list.
    ''' </summary>
    Public Const VarSel_Std As Integer = 1
    Public Const VarSel_File As Integer = 2
    Public Const VarSel_Page As Integer = 3

    Sub test_parse()
    End Sub

    ''' <summary>
    ''' Name tables, one per variable category; every lookup starts at index 1, so element 0 of each
    ''' array stays unused.
    ''' </summary>
    Public Structure T_VarNames
        <VBFixedArray(maxvar)> Dim stdnames() As String
        <VBFixedArray(maxcommonfilevar)> Dim commonfilerawnames() As String
        <VBFixedArray(maxcommonfilevar)> Dim commonfilenames() As String
        <VBFixedArray(maxpagevar)> Dim pagerawnames() As String
        <VBFixedArray(maxpagevar)> Dim pagenames() As String

        ''' <summary>
        ''' VBFixedArray only records the size; the arrays are allocated here by ReDim, and any
        ''' access before this call meets an unallocated (Nothing) array.
        ''' </summary>
        Sub Initialize()
            ReDim stdnames(maxvar)
            ReDim commonfilerawnames(maxcommonfilevar)
            ReDim commonfilenames(maxcommonfilevar)
            ReDim pagerawnames(maxpagevar)
            ReDim pagenames(maxpagevar)
        End Sub
    End Structure

    ''' <summary>
    ''' Values with a parallel valid flag per slot; every read tests the flag first, so a value left
    ''' in place after a reset is ignored.
    ''' </summary>
    Public Structure T_VarVals
        <VBFixedArray(maxvar)> Dim stdvarvals() As String
        <VBFixedArray(maxvar)> Dim stdvarvalid() As Boolean        ' mit FALSE (neuerdings nicht mehr 0) initialisieren!

        <VBFixedArray(maxcommonfilevar)> Dim commonfilevarvals() As String
        <VBFixedArray(maxcommonfilevar)> Dim commonfilevarvalid() As Boolean
        <VBFixedArray(maxpagevar)> Dim pagevarvals() As String
        <VBFixedArray(maxpagevar)> Dim pagevarvalid() As Boolean

        ''' <summary>
        ''' ReDim leaves all Boolean flags False, so a freshly initialized set has every variable
        ''' undefined.
        ''' </summary>
        Sub Initialize()
            ReDim stdvarvals(maxvar)
            ReDim stdvarvalid(maxvar)

            ReDim commonfilevarvals(maxcommonfilevar)
            ReDim commonfilevarvalid(maxcommonfilevar)
            ReDim pagevarvals(maxpagevar)
            ReDim pagevarvalid(maxpagevar)
        End Sub
    End Structure

    Public Structure T_HTMLCodeNames
        <VBFixedArray(maxhtml)> Dim names() As String             ' alle Namen der entsprechenden Codes, weitgehend redundat da Namen über die Button-Konstanten bekannt sind

        Sub Initialize()
            ReDim names(maxhtml)
        End Sub
    End Structure

    ''' <summary>
    ''' Raw code text per section and, after ProcessHTMLdefinitions, the index of the first CNode of
    ''' its parsed chain (0 for empty text).
    ''' </summary>
    Public Structure T_HTMLCodeVals
        <VBFixedArray(maxhtml)> Dim vals() As String             ' die eigentlichen Code-Definitionen
        <VBFixedArray(maxhtml)> Dim nodeindex() As Integer

        Sub Initialize()
            ReDim vals(maxhtml)             ' vals dynamisch dimensionieren, sonst kopiert der Dinger immer grad 1 Mbytes für einen Wert (oder so ähnlich)
            ReDim nodeindex(maxhtml)
        End Sub

        ''' <summary>
        ''' The struct assignment alone would leave dst sharing src's arrays, since arrays are
        ''' reference types; cloning them gives dst its own arrays, so later writes to one set of
        ''' codes do not show up in the other.
        ''' </summary>
        Shared Sub clone(ByRef dst As T_HTMLCodeVals, ByVal src As T_HTMLCodeVals)

            dst = src
            dst.vals = src.vals.Clone()
            dst.nodeindex = src.nodeindex.Clone()
        End Sub
    End Structure

    ''' <summary>
    ''' One node of a parsed template. Nodes live in GlobCNodeList and are chained by index;
    ''' varsel/varindex name the variable for sel 2 to 5, and subnodeindex is the first node of the
    ''' conditional body.
    ''' </summary>
    Public Structure CNode
        Dim sel As Integer                  ' 1=String, 2=Var , 3=FunctionString, 4=ifdef, 5=ifdefnot
        Dim varsel As Integer
        Dim varindex As Integer      ' wenn sel=2 oder (3 und nicht funcstr) oder 4 (ifdef) oder 5 (ifdefnot)

        Dim str_Renamed As String       ' wenn sel=1
        Dim subnodeindex As Integer  ' wenn sel=4 (ifdef)

        Dim nextnodeindex As Integer  ' rekursiv -> 0, wenn Ende der Liste der Nodes erreicht
    End Structure

    ''' <summary>
    ''' The single shared set of names, used by lookups from every varset.
    ''' </summary>
    Public VarNames As T_VarNames
    ''' <summary>
    ''' Global values: standard variables not defined in a page's varset are read from here, and
    ''' every IsXxxDefined check also consults it.
    ''' </summary>
    Public GlobVarVals As T_VarVals

    Public HTMLCodeNames As T_HTMLCodeNames
    ''' <summary>
    ''' Bounds 0..4; slots 1..4 hold the $$ names in HFN order, and slot 0 is never filled.
    ''' </summary>
    Public HTMLFunctionNames(4) As String
    ''' <summary>
    ''' Next free node index. It must start at 1 (InitPocessHTMLDefinitions) because 0 marks both
    ''' the end of a chain and an empty code.
    ''' </summary>
    Public GlobCNodeListPtr As Integer
    ''' <summary>
    ''' GetFreeNodeIndex stops the program when the pointer reaches this value.
    ''' </summary>
    Public Const maxnode As Integer = 6000

    ''' <summary>
    ''' Conversion index per standard slot, applied on every read; slots never set stay 0, which
    ''' HTMLFuncCallindex treats as no conversion.
    ''' </summary>
    Public DefaultVarConversionFunc(maxvar) As Integer

    ' die Variablen (genau 1 Element):
    Private GlobCNodeList(maxnode) As CNode

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' CNode-Stuff

    Function EvalCNode(ByRef varset As T_VarVals, ByVal i As Integer) As String
        ' Walks the chain starting at node i and concatenates each node's output, evaluating
        ' conditional bodies by recursion on their own chains; i = 0 yields "". Example: STR "<b>"
        ' -> VAR $(PIC_TITLE) -> STR "</b>" with the title "a<b" gives "<b>a&lt;b</b>", since
        ' PIC_TITLE defaults to PRINT.
        Dim str As String = ""

        ' alle Nodes durchgehen und das Resultat erzeugen
        ' - Strings einfach aneinanderhängen
        ' - Vars ersetzen und anhängen
        ' - FunctionStrings: String generieren, dann Function auf String anwenden, dann anhängen
        ' - ifdefs: Endresultat ist vollständig evtl. unter ifdef-Bedingung
        ' - Achtung: speicherung von Rekursionstiefe gar nicht nötig
        Do Until (i = 0)
            If (GlobCNodeList(i).sel = 1) Then
                str &= GlobCNodeList(i).str_Renamed
            ElseIf (GlobCNodeList(i).sel = 2) Then
                str &= GetVarVal(varset, GlobCNodeList(i).varsel, GlobCNodeList(i).varindex)
            ElseIf (GlobCNodeList(i).sel = 3) Then
                ' The function is applied to the value after the variable's default conversion in
                ' GetVarVal. So $$PRINT on a var whose default is already PRINT escapes twice:
                ' "a&b" gives "a&amp;amp;b".
                str &= HTMLFuncCall(GlobCNodeList(i).str_Renamed, GetVarVal(varset, GlobCNodeList(i).varsel, GlobCNodeList(i).varindex))
            ElseIf (GlobCNodeList(i).sel = 4) Then
                ' ifdef
                If (IsVarDefined(varset, GlobCNodeList(i).varsel, GlobCNodeList(i).varindex)) Then
                    ' The body was parsed as a separate chain, so its result is inserted where the
                    ' IFDEF stood.
                    str &= EvalCNode(varset, GlobCNodeList(i).subnodeindex)
                End If
            ElseIf (GlobCNodeList(i).sel = 5) Then
                ' ifdefnot
                If (Not (IsVarDefined(varset, GlobCNodeList(i).varsel, GlobCNodeList(i).varindex))) Then
                    str &= EvalCNode(varset, GlobCNodeList(i).subnodeindex)
                End If
            End If
            ' nextnodeindex 0 ends the chain; GetFreeNodeIndex never hands out 0 once the pointer
            ' starts at 1.
            i = GlobCNodeList(i).nextnodeindex
        Loop

        EvalCNode = str
    End Function

    ' Returnwert ist /= false, wenn Syntaxfehler oder frühere Evaluierung von $(####) von früheren Versionen enthalten
    '  (dann fh==0 sinnvoll?) 
    Function PrintCNode(ByRef fh As Integer, ByVal i As Integer, ByVal calldepth As Integer) As Boolean
        ' Writes an indented dump of the chain to file number fh, one line per node. Returns True
        ' when any literal, including those inside conditional bodies, contains "$(" or an error
        ' text from CrackStringToCNodes. With fh = 0 nothing is written, but the flag is still
        ' computed.
        PrintCNode = False
        If (fh = 0) Then
        End If

        ' calldepth nur zu Logging-Zwecken
        Do Until (i = 0)

            If (fh = 0) Then
            Else
                ' Each nesting level indents by two spaces.
                Print(fh, Space(calldepth * 2))
            End If

            If (GlobCNodeList(i).sel = 1) Then
                If (fh = 0) Then
                Else
                    PrintLine(fh, ("STR """ & GlobCNodeList(i).str_Renamed & """"))
                End If

                ' Warnung, falls Variable nicht ersetzt wurde:
                If (InStr(GlobCNodeList(i).str_Renamed, "$(") > 0) Then
                    If (fh = 0) Then
                    Else
                        PrintLine(fh, Space(calldepth * 2) & "+++ Warning: Misspelled variable??")
                    End If

                    ' A literal containing "$(" means the parser did not take a variable there,
                    ' because CrackStringToCNodes turns only known names into VAR nodes.
                    PrintCNode = True
                End If

                ' Fehler, falls IF x not found eingesetzt wurde
                If (InStr(GlobCNodeList(i).str_Renamed, "+++") > 0 And InStr(GlobCNodeList(i).str_Renamed, "SYNTAX ERROR") > 0) Then
                    If (fh = 0) Then
                    Else
                        PrintLine(fh, Space(calldepth * 2) & "+++ SYNTAX ERROR ?!")
                    End If

                    ' Matches the "+++ ... SYNTAX ERROR +++" literals that CrackStringToCNodes
                    ' emits for malformed IF and function terms.
                    PrintCNode = True
                End If

            ElseIf (GlobCNodeList(i).sel = 2) Then
                If (fh = 0) Then
                Else
                    PrintLine(fh, ("VAR " & GetVarName(GlobCNodeList(i).varsel, GlobCNodeList(i).varindex)))
                End If
            ElseIf (GlobCNodeList(i).sel = 3) Then
                If (fh = 0) Then
                Else
                    PrintLine(fh, ("FUNC " & GlobCNodeList(i).str_Renamed & "(" & GetVarName(GlobCNodeList(i).varsel, GlobCNodeList(i).varindex) & ")"))
                End If
            ElseIf (GlobCNodeList(i).sel = 4) Then
                ' ifdef
                If (fh = 0) Then
                Else
                    PrintLine(fh, "IFDEF " & GetVarName(GlobCNodeList(i).varsel, GlobCNodeList(i).varindex) & " THEN ")
                End If

                ' Subnode rekursiv ausdrucken:
                If (PrintCNode(fh, GlobCNodeList(i).subnodeindex, calldepth + 1)) Then
                    ' A flag from the body propagates upward, so the top-level call reports
                    ' problems at any nesting depth.
                    PrintCNode = True
                End If

                If (fh = 0) Then
                Else
                    ' The ENDIF line gets the same indentation as the IFDEF line it closes.
                    PrintLine(fh, Space(calldepth * 2) & "ENDIF")
                End If
            ElseIf (GlobCNodeList(i).sel = 5) Then
                ' ifdefnot
                If (fh = 0) Then
                Else
                    PrintLine(fh, "IFNDEF " & GetVarName(GlobCNodeList(i).varsel, GlobCNodeList(i).varindex) & " THEN ")
                End If

                ' Subnode rekursiv ausdrucken:
                If (PrintCNode(fh, GlobCNodeList(i).subnodeindex, calldepth + 1)) Then
                    PrintCNode = True
                End If

                If (fh = 0) Then
                Else
                    PrintLine(fh, Space(calldepth * 2) & "ENDIF")
                End If
            End If

            i = GlobCNodeList(i).nextnodeindex
        Loop
    End Function

    ''' <summary>
    ''' Decides whether InStr position a should replace the current best position b: a must be found
    ''' (&gt; 0) and either lie before b or b must not be found yet. Examples: (5, 0) -&gt; True,
    ''' (5, 3) -&gt; False, (0, 3) -&gt; False, (4, 4) -&gt; False, so on a tie the earlier
    ''' candidate stays.
    ''' </summary>
    Function HasPreceedingPos(ByRef a As Integer, ByRef b As Integer) As Boolean
        Dim ret As Boolean = False
        If ((a > 0) And ((a < b) Or (b = 0))) Then
            ret = True
        End If

        HasPreceedingPos = ret
    End Function

    ''' <summary>
    ''' Expects str to begin with the opening $$IFDEF or $$IFNDEF at position 1, and returns the
    ''' position of the $$ENDIF that closes it, or 0 when none does. It looks for the next IF and
    ''' the next ENDIF. If no IF comes first, that ENDIF matches; otherwise it recurses on the text
    ''' from the inner IF to skip that whole block, then resumes searching behind the inner ENDIF.
    ''' </summary>
    Function FindMatchingEndIf(ByVal str_Renamed As String) As Integer
        Dim p1 As Integer
        Dim p2a As Integer
        Dim p2b As Integer
        Dim p2 As Integer
        Dim p3 As Integer
        ' Starting at 2 skips the opening IF itself at position 1.
        Dim cont As Integer = 2
        Dim newendifindex As Integer = 2
        Dim np3 As Integer
        Dim sts As String

        Do
            p2a = InStr(cont, str_Renamed, "$$IFDEF")
            p2b = InStr(cont, str_Renamed, "$$IFNDEF")
            p2 = p2a
            ' The nearer of the two IF kinds becomes the next nested opening.
            If (HasPreceedingPos(p2b, p2)) Then p2 = p2b
            p1 = InStr(newendifindex, str_Renamed, "$$ENDIF")

            If (p1 = 0) Then
                ' set retval 0
                p3 = 0
                Exit Do
            End If
            ' No nested IF lies before this ENDIF, so the ENDIF belongs to the outer block.
            If ((p2 = 0) Or (p2 > p1)) Then
                ' Normalfall!
                p3 = p1
                Exit Do
            End If

            ' Before returning the found ENDIF, we need to find all inner IF-ENDIF pairs...
            sts = Mid$(str_Renamed, p2 + 1)
            np3 = FindMatchingEndIf(sts)
            ' An unmatched inner block leaves the outer one unmatched too, and p3 is still 0 here.
            If (np3 = 0) Then
                Exit Do
            End If

            ' np3 is relative to sts, so np3 + p2 is the inner ENDIF's position in str, and one
            ' past it resumes both searches behind that ENDIF. Example: in
            ' "$$IFDEF$(A)$$THEN$$IFDEF$(B)$$THENx$$ENDIF$$ENDIF" the inner IF is at 18 and the
            ' recursion returns 18, so the inner ENDIF is at 36; the next pass then finds the
            ' outer ENDIF at 43.
            cont = np3 + p2 + 1
            newendifindex = np3 + p2 + 1
        Loop

        FindMatchingEndIf = p3
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' internal tools

    ''' <summary>
    ''' returns index value and STDVAR-TYPE or POINTS at IndexListVariable
    ''' </summary>
    ''' <returns>TRUE if found </returns>
    Function FindVarNameIndex(ByRef varname As String, ByRef varsel As Integer, ByRef varindex As Integer) As Boolean
        ' Resolves a full name such as "$(FOO)" by exact string comparison. The standard list is
        ' searched first, so a standard name hides the same name in the common-file and page
        ' lists, which come next. On success varsel is 1, 2 or 3 and varindex the slot; otherwise
        ' both are -1 and False is returned.
        Dim i As Integer
        Dim retval As Boolean = False

        varsel = -1
        varindex = -1

        i = 1
        Do Until (i > maxvar)
            If (varname = VarNames.stdnames(i)) Then
                varsel = 1
                varindex = i
                retval = True
                GoTo FindVarNameIndex_exit
            End If
            i = i + 1
        Loop

        i = 1
        Do Until (i > maxcommonfilevar)
            ' The common-file and page lists end at their first empty entry, so they must be
            ' filled from index 1 without gaps.
            If (VarNames.commonfilenames(i) = "") Then Exit Do
            If (varname = VarNames.commonfilenames(i)) Then
                varsel = 2
                varindex = i
                retval = True
                GoTo FindVarNameIndex_exit
            End If
            i = i + 1
        Loop

        i = 1
        Do Until (i > maxpagevar)
            If (VarNames.pagenames(i) = "") Then Exit Do
            If (varname = VarNames.pagenames(i)) Then
                varsel = 3
                varindex = i
                retval = True
                GoTo FindVarNameIndex_exit
            End If
            i = i + 1
        Loop
FindVarNameIndex_exit:
        Return retval
    End Function

    ''' <summary>
    ''' Each pass finds the earliest term in the remaining text (IFDEF, IFNDEF, function call or
    ''' known variable). Literal text before that term is emitted as its own node, and the term is
    ''' consumed in the following pass. Text with no term left becomes one final literal. An empty
    ''' input allocates nothing and returns 0.
    ''' </summary>
    Function CrackStringToCNodes(ByVal str_Renamed As String) As Integer
        ' parst Strings auf mögliche Vars, IFs, Functions und macht eine Folge von CNodes draus
        ' Var-Indices werden direkt als Var-Index bzw. als Index auf $(FOO) gespeichert
        ' Die Node-Folge bleibt im globalen Array  und deren Startadresse wird retourniert.
        Dim i As Integer
        Dim x As String

        Dim insql(4) As Boolean    ' Array der Terme, die gerade noch nicht abgearbeitet sind und weiter vorne in der Zeile liegen als der nächste sicher abzuarbeitende komplette Term

        Dim cautionvarsel As Integer
        Dim cautionvarindex As Integer

        Dim rettoindex As Integer = 0

        Dim fp As Integer
        Dim fp1 As Integer
        Dim fp2 As Integer
        Dim fth As Integer
        Dim firstterm As Integer
        Dim ifvarname As String
        Dim ifsubstr As String
        Dim [endif] As Integer
        Dim thenpos As Integer
        Dim funcend As Integer

        Dim ifdef As Integer
        Dim ifndef As Integer
        Dim func As Integer

        Dim prevnodeptr As Integer
        Dim curnodeptr As Integer = 0

        Do Until (str_Renamed = "")
            ' insql marks which term kind is currently the earliest: 1 IFDEF, 2 IFNDEF, 3
            ' variable, 4 function. Every nearer find clears the others, so at most one flag is
            ' set.
            For i = 1 To 4
                insql(i) = False
            Next
            firstterm = 0
            ifdef = InStr(str_Renamed, "$$IFDEF")
            If (HasPreceedingPos(ifdef, firstterm)) Then
                firstterm = ifdef
                For i = 1 To 4
                    insql(i) = False
                Next
                insql(1) = True
            End If

            ifndef = InStr(str_Renamed, "$$IFNDEF")
            If (HasPreceedingPos(ifndef, firstterm)) Then
                firstterm = ifndef
                For i = 1 To 4
                    insql(i) = False
                Next
                insql(2) = True
            End If

            fth = 0
            ' With equal positions the lower index wins, so "$$PRINT_SHORT" (index 1) is taken
            ' over "$$PRINT" (index 2), which matches at the same place.
            For i = 1 To 4
                fp = InStr(str_Renamed, HTMLFunctionNames(i))
                If (HasPreceedingPos(fp, fth)) Then
                    fth = fp
                    func = i
                End If
            Next
            If (HasPreceedingPos(fth, firstterm)) Then
                firstterm = fth
                For i = 1 To 4
                    insql(i) = False
                Next
                insql(4) = True
            End If

            ' achtung hier darf nicht vergessen werden, falls Var erst weiter rechts kommt -> einen abarbeiten, diesen Knoten hier aber trotzdem mitabarbeiten
            fp1 = 0
            ' Only the first "$(" is examined. If its name is unknown, no variable term is taken
            ' in this pass and that text stays literal, which PrintCNode later flags.
            fp1 = InStr(str_Renamed, "$(")
            If (fp1 > 0) Then
                fp2 = InStr(fp1, str_Renamed, ")")
                If (fp2 > 0) Then
                    Dim cautionvarname As String = Mid$(str_Renamed, fp1, fp2 - fp1 + 1)

                    ' The term counts only if the text from "$(" to the next ")" is a known name,
                    ' e.g. "$(PIC_TITLE)".
                    If (FindVarNameIndex(cautionvarname, cautionvarsel, cautionvarindex)) Then
                        If (HasPreceedingPos(fp1, firstterm)) Then
                            firstterm = fp1
                            For i = 1 To 4
                                insql(i) = False
                            Next
                            insql(3) = True
                        End If
                    End If
                End If
            End If

            ' INits des neuen Nodes
            prevnodeptr = curnodeptr
            ' Every pass allocates exactly one node and links it behind the previous one; nodes
            ' are not returned to the pool.
            curnodeptr = GetFreeNodeIndex()
            GlobCNodeList(curnodeptr).nextnodeindex = 0
            If (prevnodeptr <> 0) Then
                GlobCNodeList(prevnodeptr).nextnodeindex = curnodeptr
            End If
            ' The first node allocated is the head returned to the caller.
            If (rettoindex = 0) Then rettoindex = curnodeptr


            ' Text before the term becomes a literal node; the term itself is handled in the next
            ' pass, where it starts at position 1.
            If (firstterm > 1) Then
                GlobCNodeList(curnodeptr).sel = 1
                GlobCNodeList(curnodeptr).str_Renamed = Left$(str_Renamed, firstterm - 1)

                str_Renamed = Mid$(str_Renamed, firstterm)
            ElseIf (insql(1)) Then
                ' Falls es ein IFDEF ist, ganzen Term evaluieren, sonst   (str(cur.Node),str))=0 setzen
                ' die reine Variable (a la $(FOO) ist selbst das Ding, das in die Stringliste kommt
                thenpos = InStr(ifdef + 1, str_Renamed, "$$THEN")
                ' This branch is reached only when the IF starts the remaining text, which is what
                ' FindMatchingEndIf expects.
                [endif] = FindMatchingEndIf(str_Renamed)
                ' A missing $$THEN or $$ENDIF, or an ENDIF before the THEN, emits an error literal
                ' and drops all remaining text.
                If ((thenpos = 0) Or ([endif] = 0) Or ([endif] < thenpos)) Then
                    GlobCNodeList(curnodeptr).sel = 1
                    GlobCNodeList(curnodeptr).str_Renamed = "+++ IF SYNTAX ERROR +++ "
                    str_Renamed = ""
                Else
                    ' The name is the text between the 7-character "$$IFDEF" and "$$THEN", taken
                    ' verbatim, so spaces around it make the lookup fail. Example: for
                    ' "$$IFDEF$(A)$$THENx$$ENDIF", thenpos is 12, the name is Mid(8, 4) = "$(A)",
                    ' the body is Mid(18, 1) = "x", and the rest starts at 19 + 7 = 26.
                    ifvarname = Mid$(str_Renamed, ifdef + 7, thenpos - (ifdef + 7))
                    ifsubstr = Mid$(str_Renamed, thenpos + 6, [endif] - (thenpos + 6))
                    str_Renamed = Mid$(str_Renamed, [endif] + 7)

                    If (FindVarNameIndex(ifvarname, cautionvarsel, cautionvarindex)) Then
                        GlobCNodeList(curnodeptr).sel = 4
                        GlobCNodeList(curnodeptr).varsel = cautionvarsel
                        GlobCNodeList(curnodeptr).varindex = cautionvarindex
                        ' The body gets its own chain by recursion; its nodes are allocated before
                        ' the next outer node, so the chains interleave in the array.
                        GlobCNodeList(curnodeptr).subnodeindex = CrackStringToCNodes(ifsubstr)
                    Else
                        GlobCNodeList(curnodeptr).sel = 1
                        GlobCNodeList(curnodeptr).str_Renamed = "+++ IF SYNTAX ERROR +++ """ & ifvarname & """ not found"
                    End If
                End If
            ElseIf (insql(2)) Then
                ' hier haben wir IfVarNotDefined...
                thenpos = InStr(ifndef + 1, str_Renamed, "$$THEN")
                [endif] = FindMatchingEndIf(str_Renamed)
                If ((thenpos = 0) Or ([endif] = 0) Or ([endif] < thenpos)) Then
                    GlobCNodeList(curnodeptr).sel = 1
                    GlobCNodeList(curnodeptr).str_Renamed = "+++ IF SYNTAX ERROR +++ "
                    str_Renamed = ""
                Else
                    ' Same as the IFDEF case, but "$$IFNDEF" has 8 characters.
                    ifvarname = Mid$(str_Renamed, ifndef + 8, thenpos - (ifndef + 8))
                    ifsubstr = Mid$(str_Renamed, thenpos + 6, [endif] - (thenpos + 6))
                    str_Renamed = Mid$(str_Renamed, [endif] + 7)

                    If (FindVarNameIndex(ifvarname, cautionvarsel, cautionvarindex)) Then
                        GlobCNodeList(curnodeptr).sel = 5
                        GlobCNodeList(curnodeptr).varsel = cautionvarsel
                        GlobCNodeList(curnodeptr).varindex = cautionvarindex
                        GlobCNodeList(curnodeptr).subnodeindex = CrackStringToCNodes(ifsubstr)
                    Else
                        GlobCNodeList(curnodeptr).sel = 1
                        GlobCNodeList(curnodeptr).str_Renamed = "+++ IF SYNTAX ERROR +++ """ & ifvarname & """ not found"
                    End If
                End If
            ElseIf (insql(3)) Then
                ' reine Variable ($(FOO))
                GlobCNodeList(curnodeptr).sel = 2
                GlobCNodeList(curnodeptr).varsel = cautionvarsel
                GlobCNodeList(curnodeptr).varindex = cautionvarindex

                ' Consumes the variable up to and including the closing parenthesis found above.
                str_Renamed = Mid$(str_Renamed, fp2 + 1)

            ElseIf (insql(4)) Then
                ' Funktionsnamen mit folgendem eingeklammerten Var-Namen ($(FOO))
                funcend = InStr(fth + 1, str_Renamed, ")")
                ' A call has the form $$NAME($(VAR)): the first ")" closes the variable and the
                ' second closes the call, so the second one is the end. Example: "$$LINK($(A))"
                ' gives funcend 12 and x = Mid(8, 4) = "$(A)".
                If (funcend > 0) Then
                    funcend = InStr(funcend + 1, str_Renamed, ")")
                End If
                If (funcend > 0) Then
                    x = Mid$(str_Renamed, fth + Len(HTMLFunctionNames(func)) + 1, funcend - (fth + Len(HTMLFunctionNames(func))) - 1)
                    If (FindVarNameIndex(x, cautionvarsel, cautionvarindex)) Then
                        GlobCNodeList(curnodeptr).sel = 3
                        GlobCNodeList(curnodeptr).str_Renamed = HTMLFunctionNames(func)
                        GlobCNodeList(curnodeptr).varsel = cautionvarsel
                        GlobCNodeList(curnodeptr).varindex = cautionvarindex
                    Else
                        GlobCNodeList(curnodeptr).sel = 1
                        GlobCNodeList(curnodeptr).str_Renamed = "+++ FUNCTION SYNTAX ERROR +++ """ & x & """ not found"
                    End If
                    ' The call is consumed even when its variable is unknown, so parsing goes on
                    ' behind it.
                    str_Renamed = Mid$(str_Renamed, funcend + 1)
                Else
                    GlobCNodeList(curnodeptr).sel = 1
                    GlobCNodeList(curnodeptr).str_Renamed = "+++ FUNCTION SYNTAX ERROR +++ "
                    ' Without a second ")" the rest of the text is dropped after the error
                    ' literal.
                    str_Renamed = ""
                End If
            Else
                ' No term is left, so the remaining text becomes one literal and the loop ends.
                GlobCNodeList(curnodeptr).sel = 1
                GlobCNodeList(curnodeptr).str_Renamed = str_Renamed
                str_Renamed = ""
            End If

        Loop

        CrackStringToCNodes = rettoindex

    End Function

    ''' <summary>
    ''' Hands out the current pointer and advances it. When the pointer reaches maxnode, the program
    ''' ends before the returned index is used, so indices 1..5998 are available between resets.
    ''' </summary>
    Function GetFreeNodeIndex() As Integer
        GetFreeNodeIndex = GlobCNodeListPtr
        GlobCNodeListPtr = GlobCNodeListPtr + 1

        If (GlobCNodeListPtr = maxnode) Then
            MsgBox("out of nodes")
            End
        End If

    End Function

    ''' <summary>
    '''  helper function to parse + save uservars from config file.
    '''  we don't care for actual paths as they are no config-vars!
    ''' </summary>
    Sub ReadAlbumSchemeUserVars(ByRef dirname As String)
        ' Reads NAME=VALUE lines from uservar.txt in dirname and creates or updates one user
        ' variable per line in the global set. Lines that are empty after trimming or that start
        ' with "//" are skipped. A trailing "//" comment is cut off, and a line without "=" is
        ' reported with its line number.
        Dim line As String
        Dim fh As Integer
        Dim i As Integer
        Dim equpos As Integer
        Dim commpos As Integer
        Dim fnd_varname As String
        Dim fnd_varval As String
        Dim new_varindex As Integer


        If (Not FileLib.FileExists(dirname & "\uservar.txt")) Then Exit Sub

        fh = FileLib.OpenTextInputFile(dirname & "\uservar.txt")
        If (fh >= 0) Then
            ' i counts every line read, skipped ones included, so the reported number is the
            ' line's position in the file.
            i = 0
            Do Until (EOF(fh))
                i = i + 1
                ' parse each line
                line = LineInput(fh)
                line = Misc.ExtendedTrim(line)

                equpos = InStr(line, "=")
                commpos = InStr(line, "//")
                If ((line = "") Or (commpos = 1)) Then Continue Do

                If (equpos < 1) Then
                    MsgBox("File " & dirname & "\uservar.txt" & ": Syntaxerror in line " & Misc.StrInt(i))
                Else
                    ' nach Existenz von "//" prüfen und eventl. abschneiden:
                    If (commpos > 0) Then
                        line = Left$(line, commpos - 1)
                        line = Misc.ExtendedTrim(line)
                    End If

                    ' Name and value are not trimmed separately, so "A = b" gives the name "A "
                    ' and the value " b".
                    fnd_varname = Left$(line, equpos - 1)
                    fnd_varval = Mid$(line, equpos + 1)

                    ' A repeated name reuses its slot, so a later line overwrites the earlier
                    ' value.
                    new_varindex = CreateNewUserVar(fnd_varname)
                    If (new_varindex < 0) Then
                        MsgBox("Couldn't set new uservar '" & fnd_varname & "'!")
                    Else
                        ' An empty value leaves the variable undefined in the global set.
                        If (fnd_varval <> "") Then
                            SetGlobStdVarVal(new_varindex, fnd_varval)
                        Else
                            ResetGlobStdVar(new_varindex)
                        End If
                    End If
                End If

            Loop
            FileClose(fh)
        End If
    End Sub

    ' 20070124 umgezogen zu varsets:
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' varset-Stuff

    '
    ' Standard-Vars:
    '
    Sub SetStdVarVal(ByRef varset As T_VarVals, ByRef varindex As Integer, ByRef val_Renamed As String)
        ' Stores the raw value and marks it defined; the default conversion is applied later, on
        ' each read, not here.
        varset.stdvarvalid(varindex) = True
        varset.stdvarvals(varindex) = checkpath(val_Renamed)
    End Sub

    ''' <summary>
    ''' After a reset in a page set, GetStdVarVal falls back to the value in GlobVarVals again.
    ''' </summary>
    Sub ResetStdVar(ByRef varset As T_VarVals, ByRef varindex As Integer)
        varset.stdvarvalid(varindex) = False
    End Sub

    ''' <summary>
    ''' The set's own value wins; otherwise the global value is used, which may itself be the
    ''' undefined placeholder. Both paths apply DefaultVarConversionFunc, e.g. a PIC_TITLE of
    ''' "a&amp;b" reads as "a&amp;amp;b".
    ''' </summary>
    Function GetStdVarVal(ByRef varset As T_VarVals, ByRef varindex As Integer) As String
        If (varset.stdvarvalid(varindex)) Then
            GetStdVarVal = HTMLFuncCallindex(DefaultVarConversionFunc(varindex), varset.stdvarvals(varindex))
        Else
            GetStdVarVal = GetGlobStdVarVal(varindex)
        End If
    End Function

    ''' <summary>
    ''' True when either the given set or the global set defines the slot.
    ''' </summary>
    Function IsStdVarDefined(ByRef varset As T_VarVals, ByRef varindex As Integer) As Boolean
        Dim retval As Boolean = False
        If ((varset.stdvarvalid(varindex)) Or (GlobVarVals.stdvarvalid(varindex))) Then retval = True
        Return (retval)
    End Function

    ''' <summary>
    ''' An undefined slot yields a visible placeholder such as "{UNDEFINED($(AUTHOR))}", since the
    ''' stored names already carry the "$(...)" wrapper.
    ''' </summary>
    Function GetGlobStdVarVal(ByRef varindex As Integer) As String
        If (Not GlobVarVals.stdvarvalid(varindex)) Then
            ' HTMLFuncPRINT   bewirkt den sog. "escape für Namen die eine Funktionklammer enthalten", aber bei FOO immer TRUE...
            GetGlobStdVarVal = "{UNDEFINED(" & VarNames.stdnames(varindex) & ")}"
        Else
            GetGlobStdVarVal = HTMLFuncCallindex(DefaultVarConversionFunc(varindex), GlobVarVals.stdvarvals(varindex))
        End If
    End Function

    ' i.d.F. "Glob" bedeutet Zugriff auf das globale, einzige Varset
    Sub SetGlobStdVarVal(ByRef varindex As Integer, ByRef val_Renamed As String)
        SetStdVarVal(GlobVarVals, varindex, val_Renamed)
    End Sub

    Sub ResetGlobStdVar(ByRef varindex As Integer)
        ResetStdVar(GlobVarVals, varindex)
    End Sub
    '

    '
    ' Gemeinsame File-Vars:
    '  ?? richtiges Path-Rewrite bei PLAT?? (target-Indepence)
    '
    Sub SetCommonFileVarVal(ByRef varset As T_VarVals, ByRef commonfilevarindex As Integer, ByRef commonfileval As String)
        ' Stores the value as given, with no checkpath and no conversion; SetLinkCommonFileVarVal
        ' is the variant that converts it to a link first.
        varset.commonfilevarvalid(commonfilevarindex) = True
        varset.commonfilevarvals(commonfilevarindex) = commonfileval
    End Sub

    Sub ResetCommonFileVar(ByRef varset As T_VarVals, ByRef commonfilevarindex As Integer)
        varset.commonfilevarvalid(commonfilevarindex) = False
    End Sub

    ''' <summary>
    ''' Reads only the given set: there is no fallback to GlobVarVals and no default conversion, and
    ''' an undefined slot yields "{UNDEFINED(name)}".
    ''' </summary>
    Function GetCommonFileVarVal(ByRef varset As T_VarVals, ByRef commonfilevarindex As Integer) As String
        If (varset.commonfilevarvalid(commonfilevarindex)) Then
            GetCommonFileVarVal = varset.commonfilevarvals(commonfilevarindex)
        Else
            GetCommonFileVarVal = "{UNDEFINED(" & VarNames.commonfilenames(commonfilevarindex) & ")}"
        End If
    End Function

    ''' <summary>
    ''' Also true when only the global set defines the slot.
    ''' </summary>
    Function IsCommonFileVarDefined(ByRef varset As T_VarVals, ByRef commonfilevarindex As Integer) As Boolean
        Dim retval As Boolean = False
        If ((varset.commonfilevarvalid(commonfilevarindex)) Or (GlobVarVals.commonfilevarvalid(commonfilevarindex))) Then retval = True
        Return (retval)
    End Function
    '

    '
    ' Page-Vars:
    '
    Function checkpath(ByRef path As String) As String
        ' Returns path unchanged in every case. With GenDebug > 0 it only logs values that contain
        ' no "://" but do contain two adjacent slashes, two adjacent backslashes, or a slash next
        ' to a backslash.
        Dim retpath As String = path

        Dim fail As Boolean = False

        If (init.curDAIni.GenDebug > 0) Then

            If (InStr(retpath, "://") > 0) Then
                ' url
            Else

                If ((InStr(retpath, "//") > 0) Or (InStr(retpath, "\\") > 0)) Then fail = True

                If ((InStr(retpath, "\/") > 0) Or (InStr(retpath, "/\") > 0)) Then fail = True

                If (fail) Then
                    init.Log.Write("malformed path: """ & retpath & """?")
                End If
            End If

        End If

        Return retpath
    End Function

    ''' <summary>
    ''' Unlike standard variables, page values are converted to link form once, when stored, and
    ''' reads return them as stored.
    ''' </summary>
    Sub SetPageVarVal(ByRef varset As T_VarVals, ByRef pagevarindex As Integer, ByRef pageval As String)
        varset.pagevarvalid(pagevarindex) = True        ' check path-rewrite
        varset.pagevarvals(pagevarindex) = HTMLFuncLINK(checkpath(pageval))
    End Sub

    Sub ResetPageVar(ByRef varset As T_VarVals, ByRef pagevarindex As Integer)
        varset.pagevarvalid(pagevarindex) = False
    End Sub

    ''' <summary>
    ''' Reads only the given set; an undefined slot yields the "{UNDEFINED(name)}" placeholder.
    ''' </summary>
    Function GetPageVarVal(ByRef varset As T_VarVals, ByRef pagevarindex As Integer) As String
        If (varset.pagevarvalid(pagevarindex)) Then
            GetPageVarVal = checkpath(varset.pagevarvals(pagevarindex))
        Else
            GetPageVarVal = "{UNDEFINED(" & VarNames.pagenames(pagevarindex) & ")}"
        End If
    End Function

    ' 20070825 testing ob hier auch Global-Vars abgefragt werden müssen, weil evt. vergessen... es war vergessen!!!!!
    Function IsPageVarDefined(ByRef varset As T_VarVals, ByRef pagevarindex As Integer) As Boolean
        ' True when either the given set or the global set defines the slot.
        Dim retval As Boolean = False
        If ((varset.pagevarvalid(pagevarindex)) Or (GlobVarVals.pagevarvalid(pagevarindex))) Then retval = True
        Return (retval)
    End Function
    '

    '
    ' Beliebige Var-Access:
    '  (alle Vars -> sel=1-3)
    '  varindex bedeutet: Index auf "varnames()" im jeweiligen varsel-Bereich, oder Index auf speziellen (unix-konformen) VarNames (bei $$var(commonfile,abc))
    '
    Function GetVarVal(ByRef varset As T_VarVals, ByRef varsel As Integer, ByRef varindex As Integer) As String
        ' Dispatches on the category from FindVarNameIndex; an unknown category yields "$$$". The
        ' final checkpath only logs in debug mode and leaves the value as it is.
        If (varsel = 1) Then
            GetVarVal = GetStdVarVal(varset, varindex)
        ElseIf (varsel = 2) Then
            GetVarVal = GetCommonFileVarVal(varset, varindex)
        ElseIf (varsel = 3) Then
            GetVarVal = GetPageVarVal(varset, varindex)
        Else
            GetVarVal = "$$$"
        End If


        GetVarVal = checkpath(GetVarVal)
    End Function

    ' 20070825 testing ob hier auch Global-Vars abgefragt werden müssen, weil evt. vergessen... es war vergessen!!!!!
    Function IsVarDefined(ByRef varset As T_VarVals, ByRef varsel As Integer, ByRef varindex As Integer) As Boolean
        ' An unknown category counts as undefined.
        Dim retval As Boolean = False

        If (varsel = 1) Then
            retval = IsStdVarDefined(varset, varindex)
        ElseIf (varsel = 2) Then
            retval = IsCommonFileVarDefined(varset, varindex)
        ElseIf (varsel = 3) Then
            retval = IsPageVarDefined(varset, varindex)
        End If

        Return (retval)
    End Function

    ' ::name w/o namespace, sry, ich verkrafts nun mal nicht...
    Function GetVarName(ByRef varsel As Integer, ByRef varindex As Integer) As String
        ' Returns the stored name for the category and slot, e.g. "$(PIC_TITLE)", as used in
        ' PrintCNode dumps; an unknown category gives "$$$".
        Dim ret As String = "$$$"

        If (varsel = 1) Then
            ret = VarNames.stdnames(varindex)
        ElseIf (varsel = 2) Then
            ret = VarNames.commonfilenames(varindex)
        ElseIf (varsel = 3) Then
            ret = VarNames.pagenames(varindex)
        End If

        Return ret
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' tools

    ''' <summary>
    ''' ??obsolete??: Achtung: der Sinn dieses Resets wäre gewesen, dass die VarNames auch wieder bereinigt werden.
    ''' </summary>
    Sub InitVarSet(ByRef varset As T_VarVals)
        ' Clears only the validity flags, which is enough to make every variable of the set
        ' undefined because reads test the flag; names and values are left untouched. The arrays
        ' must already be allocated by Initialize.
        Dim i As Integer

        For i = 1 To maxvar
            varset.stdvarvalid(i) = False
        Next

        For i = 1 To maxcommonfilevar
            varset.commonfilevarvalid(i) = False
        Next

        For i = 1 To maxpagevar
            varset.pagevarvalid(i) = False
        Next
    End Sub

    ''' <summary>
    ''' returns index value for given DigiAlbumPredefVarName, or -1.
    ''' </summary>
    Function FindStdVarNameIndex(ByVal varname As String) As Integer
        ' Compares against the stored names, which carry the "$(...)" wrapper after InitNames, so
        ' "$(AUTHOR)" finds 8 while "AUTHOR" gives -1.
        FindStdVarNameIndex = -1
        Dim i As Integer
        i = 1
        Do Until (i > maxvar)
            If (VarNames.stdnames(i) = varname) Then
                FindStdVarNameIndex = i
                Exit Do
            End If
            i = i + 1
        Loop
    End Function

    ''' <summary>
    ''' preparations before processing template file into globCnodesequencelist
    ''' </summary>
    Sub InitPocessHTMLDefinitions()
        ' Must run before parsing. Index 0 stays free because it marks end of chain and empty
        ' code, and nodes from earlier parses are overwritten by the new ones.
        GlobCNodeListPtr = 1
    End Sub

    ''' <summary>
    ''' called once per template file, processes all single HTML codes...
    ''' </summary>
    Sub ProcessHTMLdefinitions(ByRef codes As T_HTMLCodeVals)
        ' Parses every slot 1..maxhtml into a node chain, appending to the shared node array; an
        ' empty code string gets nodeindex 0.
        Dim i As Integer

        i = 1
        Do Until (i > maxhtml)
            codes.nodeindex(i) = CrackStringToCNodes(codes.vals(i))
            i = i + 1
        Loop

    End Sub

    ''' <summary>
    ''' returns true if cNode for codeIndex is empty ("")
    ''' </summary>
    Function IsCodeEmpty(ByRef codes As T_HTMLCodeVals, ByRef codeIndex As Integer) As Boolean
        ' Tests the parsed chain rather than the text; CrackStringToCNodes returns 0 only for
        ' empty text.
        IsCodeEmpty = True
        If (codes.nodeindex(codeIndex) <> 0) Then IsCodeEmpty = False
    End Function

    ''' <summary>
    ''' processes codeIndex-code according to current varset (or globvarset) and returns String...
    ''' </summary>
    Function EvalCode(ByRef varset As T_VarVals, ByRef codes As T_HTMLCodeVals, ByRef codeIndex As Integer) As String
        ' A non-empty result ends with a CRLF. With GenDebug > 0, every section except PageStart
        ' is preceded by an HTML comment naming it, e.g. "<!--MainSection-->".
        EvalCode = EvalCNode(varset, codes.nodeindex(codeIndex))

        If (EvalCode <> "") Then EvalCode = (EvalCode & vbCrLf)

        If (init.curDAIni.GenDebug > 0) Then

            If (HTMLCodeNames.names(codeIndex) <> "PageStart") Then
                EvalCode = vbCrLf & "<!--" & HTMLCodeNames.names(codeIndex) & "-->" & vbCrLf & EvalCode
            End If
        End If
    End Function

    ' 20070119 eines der ersten vielen Dinger, das noch monolithisch in albumscheme(lib) gemacht wurde...
    Sub InitNames()
        ' Fills the name tables and default conversions. It must run before user variables are
        ' read, templates are parsed or names are printed; running it again reallocates VarNames
        ' and drops all user variables.
        Dim i As Integer
        VarNames.Initialize()

        ' fuer $(DEBUG) kommt Text-String rein, der "X" enthalten soll (white-space für "FALSE")
        VarNames.stdnames(3) = "DEBUG"
        VarNames.stdnames(1) = "ALWAYS_DEFINED"
        VarNames.stdnames(2) = "NEVER_DEFINED"
        VarNames.stdnames(4) = "VERSION"
        ' Conversion index 2 is HTMLFuncPRINT (escaping), 3 is HTMLFuncLINK and 1 is
        ' HTMLFuncPRINT_SHORT; slots left at 0 are returned unchanged.
        DefaultVarConversionFunc(4) = 2

        VarNames.stdnames(5) = "GENDATE"
        DefaultVarConversionFunc(5) = 2
        VarNames.stdnames(6) = "GENTIME"
        DefaultVarConversionFunc(6) = 2
        VarNames.stdnames(7) = "COPYRIGHT"
        DefaultVarConversionFunc(7) = 2
        VarNames.stdnames(8) = "AUTHOR"
        DefaultVarConversionFunc(8) = 2
        VarNames.stdnames(9) = "CONFIG_DESC"
        DefaultVarConversionFunc(9) = 2

        VarNames.stdnames(10) = "SCHEME_NAME"

        VarNames.stdnames(11) = "SCHEME_DESC"
        DefaultVarConversionFunc(11) = 2
        VarNames.stdnames(12) = "PAGESCHEME_NAME"

        VarNames.stdnames(13) = "SCALEDSCHEME_FULLPICWIDTH"
        VarNames.stdnames(14) = "SCALEDSCHEME_FULLPICHEIGHT"
        VarNames.stdnames(15) = "SCALEDSCHEME_THUMBNAILWIDTH"
        VarNames.stdnames(16) = "SCALEDSCHEME_THUMBNAILHEIGHT"
        VarNames.stdnames(17) = "SCALEDSCHEME_THUMBNAILSPERROW_PERCENT"
        VarNames.stdnames(18) = "SCALEDSCHEME_LINKSPERROW_PERCENT"

        VarNames.stdnames(19) = "CHAPTER_TITLE"
        DefaultVarConversionFunc(19) = 2
        VarNames.stdnames(20) = "CHAPTER_DESC"
        DefaultVarConversionFunc(20) = 2
        VarNames.stdnames(21) = "CHAPTER_DIRKEY"
        VarNames.stdnames(22) = "CHAPTER_DATERANGE"
        VarNames.stdnames(23) = "CHAPTER_INDEXMAIN"
        VarNames.stdnames(CHAPTER_MAINFULLPICFILENAME) = "CHAPTER_MAINFULLPICFILENAME"

        ' mittels PRINT umgehen:
        VarNames.stdnames(CHAPTER_MAINFULLPAGE_LINK) = "CHAPTER_MAINFULLPAGE_LINK"
        DefaultVarConversionFunc(CHAPTER_MAINFULLPAGE_LINK) = 3
        VarNames.stdnames(CHAPTER_MAINFULLPIC_LINK) = "CHAPTER_MAINFULLPIC_LINK"
        DefaultVarConversionFunc(CHAPTER_MAINFULLPIC_LINK) = 3
        VarNames.stdnames(CHAPTER_MAINTHUMBNAIL_LINK) = "CHAPTER_MAINTHUMBNAIL_LINK"
        DefaultVarConversionFunc(CHAPTER_MAINTHUMBNAIL_LINK) = 3

        VarNames.stdnames(CHAPTER_CURSUBPAGEINDEX) = "CHAPTER_CURSUBPAGEINDEX"
        VarNames.stdnames(CHAPTER_MAXSUBPAGEINDEX) = "CHAPTER_MAXSUBPAGEINDEX"
        VarNames.stdnames(CHAPTER_ISFIRSTSUBPAGE) = "CHAPTER_ISFIRSTSUBPAGE"

        VarNames.stdnames(CHAPTER_IMAGECOUNT) = "CHAPTER_IMAGECOUNT"
        VarNames.stdnames(CHAPTER_FULLPICTUREFILENAME_ARRAY) = "CHAPTER_FULLPICTUREFILENAME_ARRAY"
        VarNames.stdnames(CHAPTER_PICTUREWIDTH_ARRAY) = "CHAPTER_PICTUREWIDTH_ARRAY"
        VarNames.stdnames(CHAPTER_PICTUREHEIGHT_ARRAY) = "CHAPTER_PICTUREHEIGHT_ARRAY"
        VarNames.stdnames(CHAPTER_THUMBNAILFILENAME_ARRAY) = "CHAPTER_THUMBNAILFILENAME_ARRAY"

        VarNames.stdnames(CHAPTER_NESTING_LEVEL) = "CHAPTER_NESTING_LEVEL"

        VarNames.stdnames(SUBCHAPTER_KEY) = "SUBCHAPTER_KEY"
        DefaultVarConversionFunc(SUBCHAPTER_KEY) = 2
        VarNames.stdnames(SUBCHAPTER_TITLE) = "SUBCHAPTER_TITLE"
        DefaultVarConversionFunc(SUBCHAPTER_TITLE) = 2
        VarNames.stdnames(SUBCHAPTER_DESC) = "SUBCHAPTER_DESC"
        DefaultVarConversionFunc(SUBCHAPTER_DESC) = 2

        VarNames.stdnames(PIC_TITLE) = "PIC_TITLE"
        DefaultVarConversionFunc(PIC_TITLE) = 2
        VarNames.stdnames(PIC_DESC) = "PIC_DESC"
        DefaultVarConversionFunc(PIC_DESC) = 2
        VarNames.stdnames(PIC_INDEXNO) = "PIC_INDEXNO"
        VarNames.stdnames(PIC_THUMBNAIL_LINK) = "PIC_THUMBNAIL_LINK"
        DefaultVarConversionFunc(PIC_THUMBNAIL_LINK) = 3
        VarNames.stdnames(PIC_FULL_LINK) = "PIC_FULL_LINK"
        DefaultVarConversionFunc(PIC_FULL_LINK) = 3
        VarNames.stdnames(PIC_FILENAME) = "PIC_FILENAME"
        VarNames.stdnames(PIC_FILENAME_WITHOUT_DATE) = "PIC_FILENAME_WITHOUT_DATE"

        VarNames.stdnames(PIC_ADDLINK) = "PIC_ADDLINK"
        DefaultVarConversionFunc(PIC_ADDLINK) = 3
        VarNames.stdnames(PIC_ORIGFILE_ADDLINK) = "PIC_ORIGFILE_ADDLINK"
        DefaultVarConversionFunc(PIC_ORIGFILE_ADDLINK) = 3
        VarNames.stdnames(PIC_ADDLINK_TARGETTYPE) = "PIC_ADDLINK_TARGETTYPE"
        VarNames.stdnames(50) = "PIC_ADDLINK_TARGETSIZE"

        VarNames.stdnames(51) = "PIC_ORIGWIDTH"
        VarNames.stdnames(PIC_ORIGHEIGHT) = "PIC_ORIGHEIGHT"
        VarNames.stdnames(PIC_ORIGFILENAME_LINK) = "PIC_ORIGFILENAME_LINK"
        DefaultVarConversionFunc(PIC_ORIGFILENAME_LINK) = 3
        VarNames.stdnames(PIC_THUMBNAILWIDTH) = "PIC_THUMBNAILWIDTH"
        VarNames.stdnames(PIC_THUMBNAILHEIGHT) = "PIC_THUMBNAILHEIGHT"
        VarNames.stdnames(PIC_NAVIMAP) = "PIC_NAVIMAP"
        VarNames.stdnames(PIC_ISORIGIMAGE) = "PIC_ISORIGIMAGE"
        VarNames.stdnames(PIC_SCALEDWIDTH) = "PIC_SCALEDWIDTH"
        VarNames.stdnames(PIC_SCALEDWIDTH66) = "PIC_SCALEDWIDTH66"
        VarNames.stdnames(PIC_SCALEDHEIGHT) = "PIC_SCALEDHEIGHT"
        VarNames.stdnames(PIC_SCALEDHEIGHT66) = "PIC_SCALEDHEIGHT66"
        VarNames.stdnames(PIC_SCALEDSIZEBYTES) = "PIC_SCALEDSIZEBYTES"
        VarNames.stdnames(PIC_SCALEDSIZEKBYTES) = "PIC_SCALEDSIZEKBYTES"
        VarNames.stdnames(PIC_SCALEDFILECREATIONDATE) = "PIC_SCALEDFILECREATIONDATE"

        VarNames.stdnames(PIC_ROTATION) = "PIC_ROTATION"
        VarNames.stdnames(PIC_QUALITY) = "PIC_QUALITY"
        VarNames.stdnames(PIC_ORIGINALITY) = "PIC_ORIGINALITY"
        VarNames.stdnames(PIC_DATE) = "PIC_DATE"
        VarNames.stdnames(PIC_EXIF) = "PIC_EXIF"
        VarNames.stdnames(PIC_EXIF_MAKE) = "PIC_EXIF_MAKE"
        VarNames.stdnames(PIC_EXIF_MODEL) = "PIC_EXIF_MODEL"
        VarNames.stdnames(PIC_EXIF_DATE) = "PIC_EXIF_DATE"
        VarNames.stdnames(PIC_EXIF_WIDTH) = "PIC_EXIF_WIDTH"
        VarNames.stdnames(PIC_EXIF_HEIGHT) = "PIC_EXIF_HEIGHT"
        VarNames.stdnames(PIC_EXIF_EXPOSURE) = "PIC_EXIF_EXPOSURE"
        VarNames.stdnames(PIC_EXIF_ISO) = "PIC_EXIF_ISO"
        VarNames.stdnames(PIC_EXIF_FNUMBER) = "PIC_EXIF_FNUMBER"
        VarNames.stdnames(PIC_EXIF_FLASH) = "PIC_EXIF_FLASH"
        VarNames.stdnames(PIC_EXIF_FOCALLENGTH) = "PIC_EXIF_FOCALLENGTH"

        VarNames.stdnames(CUR_TITLE_PRINT_SHORT) = "CUR_TITLE_PRINT_SHORT"
        DefaultVarConversionFunc(CUR_TITLE_PRINT_SHORT) = 1
        VarNames.stdnames(CUR_BACKINDEXTITLE) = "CUR_BACKINDEXTITLE"
        VarNames.stdnames(CUR_BACKINDEXPAGE_LINK) = "CUR_BACKINDEXPAGE_LINK"
        DefaultVarConversionFunc(CUR_BACKINDEXPAGE_LINK) = 3
        VarNames.stdnames(CUR_PREVTITLE) = "CUR_PREVTITLE"
        VarNames.stdnames(CUR_PREVPAGE_LINK) = "CUR_PREVPAGE_LINK"
        DefaultVarConversionFunc(CUR_PREVPAGE_LINK) = 3
        VarNames.stdnames(CUR_NEXTTITLE) = "CUR_NEXTTITLE"
        VarNames.stdnames(CUR_NEXTPAGE_LINK) = "CUR_NEXTPAGE_LINK"
        DefaultVarConversionFunc(CUR_NEXTPAGE_LINK) = 3
        VarNames.stdnames(CUR_ROOT_LINK) = "CUR_ROOT_LINK"
        DefaultVarConversionFunc(CUR_ROOT_LINK) = 3

        VarNames.stdnames(PIC_EXIF_GPSLATITUDE) = "PIC_EXIF_GPSLATITUDE"
        VarNames.stdnames(PIC_EXIF_GPSLONGITUDE) = "PIC_EXIF_GPSLONGITUDE"
        VarNames.stdnames(PIC_EXIF_GPSALTITUDE) = "PIC_EXIF_GPSALTITUDE"

        VarNames.stdnames(PIC_GPSLATITUDE) = "PIC_GPSLATITUDE"
        VarNames.stdnames(92) = "PIC_GPSLONGITUDE"

        ' Every predefined slot must have a name, or the program stops here. The names are then
        ' stored in the "$(NAME)" form that template text uses, so FindVarNameIndex can compare
        ' them directly.
        For i = 1 To maxpredefvar
            If (VarNames.stdnames(i) = "") Then End
            VarNames.stdnames(i) = "$(" & VarNames.stdnames(i) & ")"
        Next

        ' User slots start out free, holding the marker that CreateNewUserVar looks for.
        For i = maxpredefvar + 1 To maxvar
            VarNames.stdnames(i) = Undefined_varname
        Next


        ' Init HTMLCodeNames()
        HTMLCodeNames.Initialize()
        HTMLCodeNames.names(PageStart) = "PageStart"
        HTMLCodeNames.names(HeadSection) = "HeadSection"
        HTMLCodeNames.names(BodyStart) = "BodyStart"
        HTMLCodeNames.names(HeaderSection) = "HeaderSection"
        HTMLCodeNames.names(MainSection) = "MainSection"
        HTMLCodeNames.names(SectionBreak) = "SectionBreak"
        HTMLCodeNames.names(FooterSection) = "FooterSection"
        HTMLCodeNames.names(BodyEnd) = "BodyEnd"
        HTMLCodeNames.names(PageEnd) = "PageEnd"

        HTMLCodeNames.names(LinkTabStart) = "LinkTabStart"
        HTMLCodeNames.names(LinkTabRowStart) = "LinkTabRowStart"
        HTMLCodeNames.names(LinkTabCell) = "LinkTabCell"
        HTMLCodeNames.names(LinkTabRowEnd) = "LinkTabRowEnd"
        HTMLCodeNames.names(LinkTabEnd) = "LinkTabEnd"

        HTMLCodeNames.names(PicThumbnailTabStart) = "PicThumbnailTabStart"
        HTMLCodeNames.names(PicThumbnailTabRowStart) = "PicThumbnailTabRowStart"
        HTMLCodeNames.names(PicThumbnailTabCell) = "PicThumbnailTabCell"
        HTMLCodeNames.names(PicThumbnailTabEmptyCell) = "PicThumbnailTabEmptyCell"
        HTMLCodeNames.names(PicThumbnailTabRowEnd) = "PicThumbnailTabRowEnd"
        HTMLCodeNames.names(PicThumbnailTabEnd) = "PicThumbnailTabEnd"

        HTMLCodeNames.names(SubChapterStart) = "SubChapterStart"
        HTMLCodeNames.names(SubChapterEnd) = "SubChapterEnd"

        ' The index order must stay as it is: CrackStringToCNodes keeps the lower index on a tie,
        ' and HTMLFuncCallindex and DefaultVarConversionFunc use the same fixed numbers.
        HTMLFunctionNames(HFN_PRINT_SHORT) = "$$PRINT_SHORT"
        HTMLFunctionNames(HFN_PRINT) = "$$PRINT"
        HTMLFunctionNames(HFN_LINK) = "$$LINK"
        HTMLFunctionNames(HFN_MULTILINE) = "$$MULTILINE"
    End Sub

    ''' <summary>
    ''' Searches the user slots in order and returns the slot already holding "$(name)", or else
    ''' claims the first free one. Names are only ever added at the first free slot, so an existing
    ''' name always lies before it. Returns -1 when all 10 user slots are taken by other names.
    ''' </summary>
    Function CreateNewUserVar(ByRef newuservarname As String) As Integer
        Dim i As Integer

        CreateNewUserVar = -1

        For i = maxpredefvar + 1 To maxvar
            If (VarNames.stdnames(i) = "$(" & newuservarname & ")") Then
                CreateNewUserVar = i
                Exit For
            End If

            If (VarNames.stdnames(i) = Undefined_varname) Then
                VarNames.stdnames(i) = "$(" & newuservarname & ")"
                CreateNewUserVar = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets the global values available to every page. Today and TimeOfDay become text by implicit
    ''' conversion, so their format follows the current culture.
    ''' </summary>
    Sub InitGlobalVarVals()
        Dim gval As String
        Dim global_varindex As Integer

        global_varindex = VERSION
        SetGlobStdVarVal(global_varindex, init.DigiAlbumVersionExt)


        global_varindex = GENDATE
        gval = Today
        SetGlobStdVarVal(global_varindex, gval)
        global_varindex = GENTIME
        gval = TimeOfDay
        SetGlobStdVarVal(global_varindex, gval)

        global_varindex = COPYRIGHT
        SetGlobStdVarVal(global_varindex, init.curDigiAlbum.Copyright)
        global_varindex = AUTHOR
        SetGlobStdVarVal(global_varindex, init.curDigiAlbum.Author)

        ' $(DEBUG) is defined only in debug mode, so templates can test it with $$IFDEF.
        If (init.curDAIni.GenDebug > 0) Then
            global_varindex = XDEBUG
            gval = Misc.StrInt(init.curDAIni.GenDebug)
            SetGlobStdVarVal(global_varindex, gval)
        End If

        ' Set unconditionally, so an IFDEF on $(ALWAYS_DEFINED) holds as long as it is not reset;
        ' NEVER_DEFINED is not set here.
        global_varindex = ALWAYS_DEFINED
        gval = "TRUE"
        SetGlobStdVarVal(global_varindex, gval)

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' HTML-Functions

    Function HTMLFuncCall(ByRef fnname As String, ByRef str_Renamed As String) As String
        ' Maps a $$ name to its index and applies that function; an unknown name puts
        ' "??name??(value)" into the output.
        Dim i As Integer

        For i = 1 To 4
            If (fnname = HTMLFunctionNames(i)) Then
                Return HTMLFuncCallindex(i, str_Renamed)
            End If
        Next

        HTMLFuncCall = "??" & fnname & "??(" & str_Renamed & ")"
        Return (HTMLFuncCall)
    End Function

    ''' <summary>
    ''' 0 passes the text through, 1 to 4 select the HFN functions, and any other index yields
    ''' "???".
    ''' </summary>
    Function HTMLFuncCallindex(ByRef Index As Integer, ByRef str_Renamed As String) As String
        Dim retval As String
        retval = "???"

        If (Index = 0) Then
            retval = str_Renamed
        ElseIf (Index = 1) Then
            retval = HTMLFuncPRINT_SHORT(str_Renamed)
        ElseIf (Index = 2) Then
            retval = HTMLFuncPRINT(str_Renamed)
        ElseIf (Index = 3) Then
            retval = HTMLFuncLINK(str_Renamed)
        ElseIf (Index = 4) Then
            retval = HTMLFuncMULTILINE(str_Renamed)
        End If

        Return (retval)
    End Function

    ' wird HTMLFuncPRINT() bereits von der Var selber durchgeführt, sollte mittels Writelink() in Linkpath umgewandelt werden...
    Function HTMLFuncLINK(ByRef str_Renamed As String) As String
        ' Backslashes become slashes before GenAlbum.ConvHref, e.g. "pics\a b.jpg" reaches
        ' ConvHref as "pics/a b.jpg".
        Dim retval As String
        retval = str_Renamed
        retval = Replace(retval, "\", "/")      ' windows -> unix
        retval = GenAlbum.ConvHref(retval)      ' convert from system path to url path (encode !"§$%&/()=...)
        Return (retval)
    End Function

    ''' <summary>
    ''' Reverses the last step of HTMLFuncPRINT: "a&lt;br&gt;b" becomes "a", CRLF, "b".
    ''' </summary>
    Function HTMLFuncMULTILINE(ByRef str_Renamed As String) As String
        Dim retval As String
        retval = Replace(str_Renamed, "<br>", vbCrLf)
        Return (retval)
    End Function

    ''' <summary>
    ''' A value starting with HTMLEscape is returned raw, without the marker and untrimmed. Any
    ''' other value is trimmed and escaped, and CRLF becomes &lt;br&gt;: "a&lt;b" gives
    ''' "a&amp;lt;b", a double quote gives "&amp;quot;", and a lone LF is left as it is.
    ''' </summary>
    Function HTMLFuncPRINT(ByRef str As String) As String
        Dim retval As String

        If Left$(str, Len(HTMLEscape)) = HTMLEscape Then
            retval = Mid$(str, Len(HTMLEscape) + 1)
        Else
            retval = Misc.ExtendedTrim(str)
            ' "&" must be replaced first. Done later, it would also hit the entities just
            ' produced, so "<" would end up as "&amp;lt;".
            retval = Replace(retval, "&", "&amp;")
            retval = Replace(retval, Chr(34), "&quot;")
            retval = Replace(retval, "<", "&lt;")
            retval = Replace(retval, ">", "&gt;")
            retval = Replace(retval, vbCrLf, "<br>")
        End If
        Return (retval)
    End Function

    ''' <summary>
    ''' WRONG: internal use only?? or drop in favor of HTMLFuncMULTILINE()?
    ''' </summary>
    Function HTMLFuncPRINT_SHORT(ByRef str_Renamed As String) As String
        ' Escapes like HTMLFuncPRINT and turns line breaks into spaces. Results longer than 25
        ' characters are then shortened to whole words plus "...".
        Dim retval As String
        retval = Misc.ExtendedTrim(HTMLFuncPRINT(str_Renamed))
        retval = Replace(retval, "<br>", " ")

        ' bug: original-bug, konnte urspruengliche bug-bedingung nicht reproduzieren
        If (Len(retval) > 25) Then
            Dim pos As Integer = 1
            Dim cutpos As Integer = 0

            ' cutpos ends at the start of the word that reaches position 25. Example: "The quick
            ' brown fox jumps over" (30 chars) stops with cutpos 21 and gives "The quick brown fox
            ' ...".
            Do
                cutpos = pos
                pos = InStr(pos, retval, " ")
                If (pos > 0) Then
                    pos = pos + 1
                Else
                    Exit Do
                End If
            Loop Until (pos >= 25)
            ' If that word starts within the first 10 characters, a hard cut at 19 characters is
            ' used instead: a 34-character text without spaces becomes its first 19 characters
            ' plus "...".
            If (cutpos <= 10) Then cutpos = 20
            retval = (Left$(retval, cutpos - 1) & "...")
        End If

        Return (retval)
    End Function

    ''' <summary>
    ''' Common-file counterpart of SetPageVarVal: the value is converted to link form once, when
    ''' stored.
    ''' </summary>
    Sub SetLinkCommonFileVarVal(ByRef varset As T_VarVals, ByRef commonfilevarindex As Integer, ByRef commonfileval As String)
        SetCommonFileVarVal(varset, commonfilevarindex, HTMLFuncLINK(commonfileval))
    End Sub
End Module
