' Starts the program and loads its shared state: DigiAlbumInit finds the home directory, handles
' command-line switches, unpacks a pending install archive and prepares the per-user etc directory
' and ini. It then reads album schemes, album configs and the stop list into module-level globals.
' Album schemes come from scheme_* folders, each with a scheme.ini whose PageSchemes key names
' page .ini files; these may inherit from earlier pages and they register page and common-file
' variable names in VarNames. ReadAlbumConfig pairs these schemes with scaled image sizes through
' nine-field comma lines, and WriteAlbumConfig writes them back in the same form. Structures with
' array fields have Initialize and clone so that copies do not share arrays, and a ring-buffer
' Logger pushes recent lines to the main window.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Module init
	Public Const DigiAlbumVersion As String = "2.50"
	Public Const DigiAlbumDate As String = "2014-05-24"
	''' <summary>
	''' Set True near the end of DigiAlbumInit, after any command-line work and just before a
	''' requested process end.
	''' </summary>
	Public DigiAlbumInitialized As Boolean
	Public DigiAlbumVersionExt As String = "V" + DigiAlbumVersion + " (" + DigiAlbumDate + ")"
	''' <summary>
	''' True whenever any command-line argument is given; ReadAlbumSchemes then suppresses its
	''' "written" message box.
	''' </summary>
	Public commandLineMode As Boolean
	''' <summary>
	''' Logger's constructor and Write both call into this window, so it must be assigned before Log
	''' is created in DigiAlbumInit.
	''' </summary>
	Public theDAMainWindow As DA_DigiAlbumMDIMain

	Public Const Key_F1 As Integer = &H70
	Public Const invalid_cmdline As String = "$$$"

	''' <summary>
	''' One page template of an album scheme. type is one of the Schemetype_* constants, and codes
	''' holds the HTML code texts read from the page .ini. commonfilevalpresets holds file names
	''' indexed like VarNames.commonfilerawnames, slots 1 to 51. The two defined-var indexes stay -1
	''' when unused.
	''' </summary>
	Structure T_PageScheme
		Dim type As Integer
		Dim name As String
		Dim genifdefinedvarindex As Integer
		Dim dontgenifdefinedvarindex As Integer
		''' <summary>
		''' Slot in VarNames.pagerawnames where this page's name was registered, 1 to 50.
		''' </summary>
		Dim varindex As Integer
		Dim codes As T_HTMLCodeVals
		<VBFixedArray(51)> Dim commonfilevalpresets() As String
		''' <summary>
		''' Must run before use or clone, because clone calls Clone on the array and the array is
		''' Nothing until ReDim.
		''' </summary>
		Sub Initialize()
			codes.Initialize()
			ReDim commonfilevalpresets(51)
		End Sub
		''' <summary>
		''' Plain structure assignment copies the value fields but leaves dst sharing src's arrays.
		''' The codes and preset arrays are therefore replaced with copies afterwards, so later
		''' edits to dst don't reach src.
		''' </summary>
		Public Shared Sub clone(ByRef dst As T_PageScheme, ByVal src As T_PageScheme)
			dst = src
			T_HTMLCodeVals.clone(dst.codes, src.codes)
			dst.commonfilevalpresets = CType(src.commonfilevalpresets.Clone(), String())
		End Sub
	End Structure

	''' <summary>
	''' An album scheme read from one scheme_* folder. pageschemes uses slots 1 to
	''' actpageschemecount; slot 0 and the rest stay initialized but empty.
	''' </summary>
	Structure T_AlbumScheme
		Dim name As String
		Dim shortname As String
		Dim desc As String
		Dim previewimage As String
		Dim dir_ As String
		Dim actpageschemecount As Integer
		<VBFixedArray(maxpageschemes)> Dim pageschemes() As T_PageScheme
		Sub Initialize()
			ReDim pageschemes(maxpageschemes)
			Dim i As Integer
			For i = 0 To maxpageschemes
				pageschemes(i).Initialize()
			Next
		End Sub
		''' <summary>
		''' Clones the array first so dst owns it, then deep-clones every one of its 13 slots,
		''' unused ones included. Every slot therefore needs Initialize first, since each element
		''' clone calls Clone on its own preset array.
		''' </summary>
		Public Shared Sub clone(ByRef dst As T_AlbumScheme, ByVal src As T_AlbumScheme)
			dst = src
			dst.pageschemes = CType(src.pageschemes.Clone(), T_PageScheme())
			Dim i As Integer
			For i = 0 To maxpageschemes
				T_PageScheme.clone(dst.pageschemes(i), src.pageschemes(i))
			Next
		End Sub
	End Structure

	''' <summary>
	''' Page types, chosen by the key left of "=" in a PageSchemes line: indexmain, index or
	''' picture.
	''' </summary>
	Public Const Schemetype_indexmain As Integer = 1
	Public Const Schemetype_index As Integer = 2
	Public Const Schemetype_pic As Integer = 3
	''' <summary>
	''' Upper bound of page schemes per album scheme; arrays run 0 to this, and slots 1 to 12 are
	''' filled.
	''' </summary>
	Public Const maxpageschemes As Integer = 12

	''' <summary>
	''' Album schemes sit in slots 1 to actAlbumSchemeCount, in the order ReadDirNodes lists the
	''' scheme_* folders; slot 0 stays unused.
	''' </summary>
	Public DigiAlbumSchemes(MaxAlbumSchemes) As T_AlbumScheme

	''' <summary>
	''' Per-chapter paging data with MaxFilesInDir+1 entries; clone copies the array so that copies
	''' don't share it.
	''' </summary>
	Structure T_ScaledAlbumSchemeChapterdata
		<VBFixedArray(MaxFilesInDir)> Dim subpageindex() As Integer
		Dim maxpage As Integer
		Sub Initialize()
			ReDim subpageindex(MaxFilesInDir)
		End Sub
		Public Shared Sub clone(ByRef dst As T_ScaledAlbumSchemeChapterdata, ByVal src As T_ScaledAlbumSchemeChapterdata)
			dst = src
			dst.subpageindex = CType(src.subpageindex.Clone(), Integer())
		End Sub
	End Structure

	''' <summary>
	''' One row of an album config's ScaledAlbumSchemes list, as parsed by ReadScaledAlbumScheme.
	''' ScaledImageSize holds pixels or one of the SIZE_* sentinels, and schemeindex points into
	''' DigiAlbumSchemes. IsOrigImage is true only for ORIGLINK and ORIGCOPY.
	''' </summary>
	Structure T_ScaledAlbumScheme
		Dim IsOrigImage As Boolean
		Dim ScaledImageSize As ImgLib.T_ImgSize
		Dim thumbnailsize As ImgLib.T_ImgSize
		Dim LinksPerRow As Integer
		Dim ThumbnailsPerRow As Integer
		Dim Margin_X As Integer
		Dim Margin_y As Integer
		Dim imgsetting As T_ImageSetting
		Dim schemeindex As Integer
		Dim MaxThumbnailRowsPerPage As Integer
		Dim chapterdata As T_ScaledAlbumSchemeChapterdata
		''' <summary>
		''' ReadAlbumConfig sets this on every row of a config when any row uses ORIGLINK for both
		''' width and height.
		''' </summary>
		Dim hasOrigLinkScheme As Boolean
		Public Sub Initialize()
			chapterdata.Initialize()
		End Sub
		''' <summary>
		''' imgsetting holds only value fields and is copied by the assignment; only chapterdata
		''' carries an array that needs its own clone.
		''' </summary>
		Public Shared Sub clone(ByRef dst As T_ScaledAlbumScheme, ByVal src As T_ScaledAlbumScheme)
			dst = src
			T_ScaledAlbumSchemeChapterdata.clone(dst.chapterdata, src.chapterdata)
		End Sub
	End Structure

	''' <summary>
	''' Parameters for one album generation run, filled from the loaded project by
	''' CheckAndFillFromCurAlbum.
	''' </summary>
	Structure T_GenAlbum
		Dim srcrootpath As String
		Dim dstrootpath As String
		Dim minqual As Integer
		Dim minorig As Integer
		Dim config As DA_AlbumConfig.T_AlbumConfig
		Dim pdfmode As Boolean
		Dim rootdir As String
		Dim defaultrootdirdsc As String
		Dim commonfilesdir As String
		Dim fh_log_sorted_out As Integer
		Dim indexmode As Boolean
		Dim indexparms As T_GenIndexPages
		Sub Initialize()
			config.Initialize()
		End Sub
		Public Shared Sub clone(ByRef dst As T_GenAlbum, ByVal src As T_GenAlbum)
			dst = src
			DA_AlbumConfig.T_AlbumConfig.clone(dst.config, src.config)
		End Sub
		''' <summary>
		''' Normalizes a color text to exactly three comma-separated integers clamped to 0..255.
		''' Missing parts are padded with 0, and non-numbers read as 0 through Val. Example:
		''' "300,-5" becomes "300,-5,0", then "255,0,0". Parts after the third are dropped.
		''' </summary>
		Sub check_rgb_string(ByRef rgb_string As String)
			Dim v1, v2, v3 As Integer
			While rgb_string.Split(",").Length < 3
				rgb_string = rgb_string & ",0"
			End While
			v1 = CInt(Val(rgb_string.Split(",")(0)))
			v2 = CInt(Val(rgb_string.Split(",")(1)))
			v3 = CInt(Val(rgb_string.Split(",")(2)))
			If v1 < 0 Then
				v1 = 0
			End If
			If v1 > 255 Then
				v1 = 255
			End If
			If v2 < 0 Then
				v2 = 0
			End If
			If v2 > 255 Then
				v2 = 255
			End If
			If v3 < 0 Then
				v3 = 0
			End If
			If v3 > 255 Then
				v3 = 255
			End If
			rgb_string = StrInt(v1, 0) + "," + StrInt(v2, 0) + "," + StrInt(v3, 0)
		End Sub
		''' <summary>
		''' Copies the project's generation settings into this structure and clamps the index-print
		''' settings. The clamped values are also written back into curDigiAlbum, so the project
		''' keeps them. The config index is looked up by the project's config name and falls back to
		''' 1 when below 1. Colors go through check_rgb_string first, so the split below always
		''' yields three parts.
		''' </summary>
		Sub CheckAndFillFromCurAlbum()
			srcrootpath = curDigiAlbum.GenAlbumSourcePath
			dstrootpath = curDigiAlbum.GenAlbumDestPath
			minqual = curDigiAlbum.GenAlbumMinQual
			minorig = curDigiAlbum.GenAlbumMinOrig
			DigiAlbumConfigs.updateCurrentAlbumConfigIndex(curDigiAlbum.GenHTMLConfigName)
			If DigiAlbumConfigs.getCurrentAlbumConfigIndex() < 1 Then
				DigiAlbumConfigs.setCurrentAlbumConfigIndex(1)
			End If
			config = DigiAlbumConfigs.getAC(DigiAlbumConfigs.getCurrentAlbumConfigIndex())
			indexmode = curDigiAlbum.indexMode
			Dim arr() As String
			check_rgb_string(curDigiAlbum.indexprint_background_color_rgb)
			arr = curDigiAlbum.indexprint_background_color_rgb.Split(",")
			indexparms.background_color.r = CShort(Val(arr(0)))
			indexparms.background_color.g = CShort(Val(arr(1)))
			indexparms.background_color.b = CShort(Val(arr(2)))
			check_rgb_string(curDigiAlbum.indexprint_font_color_rgb)
			arr = curDigiAlbum.indexprint_font_color_rgb.Split(",")
			indexparms.font_color.r = CShort(Val(arr(0)))
			indexparms.font_color.g = CShort(Val(arr(1)))
			indexparms.font_color.b = CShort(Val(arr(2)))
			' The ratio is clamped to 2..10000.
			If curDigiAlbum.indexprint_rel_dst_to_src < 2 Then
				curDigiAlbum.indexprint_rel_dst_to_src = 2
			End If
			If curDigiAlbum.indexprint_rel_dst_to_src > 10000 Then
				curDigiAlbum.indexprint_rel_dst_to_src = 10000
			End If
			indexparms.rel_dst_to_src = curDigiAlbum.indexprint_rel_dst_to_src
			If curDigiAlbum.indexprint_dst_width < 100 Then
				curDigiAlbum.indexprint_dst_width = 100
			End If
			If curDigiAlbum.indexprint_dst_width > 30000 Then
				curDigiAlbum.indexprint_dst_width = 30000
			End If
			If curDigiAlbum.indexprint_dst_height < 100 Then
				curDigiAlbum.indexprint_dst_height = 100
			End If
			If curDigiAlbum.indexprint_dst_height > 30000 Then
				curDigiAlbum.indexprint_dst_height = 30000
			End If
			' After each side is clamped to 100..30000, both sides are halved together until the
			' area is at most 100,000,000 pixels. Example: 30000x30000 (900 million) becomes
			' 15000x15000, then 7500x7500 (56.25 million), and stops.
			While (curDigiAlbum.indexprint_dst_width * curDigiAlbum.indexprint_dst_height) > (100000000)
				curDigiAlbum.indexprint_dst_width /= 2
				curDigiAlbum.indexprint_dst_height /= 2
			End While
			indexparms.dst_width = curDigiAlbum.indexprint_dst_width
			indexparms.dst_height = curDigiAlbum.indexprint_dst_height
			' Each font size is clamped to at least 2 and at most a tenth of the final height,
			' e.g. at most 100 for a height of 1000.
			If curDigiAlbum.indexprint_fontsize_pagination < 2 Then
				curDigiAlbum.indexprint_fontsize_pagination = 2
			End If
			If curDigiAlbum.indexprint_fontsize_pagination > curDigiAlbum.indexprint_dst_height / 10 Then
				curDigiAlbum.indexprint_fontsize_pagination = CInt(curDigiAlbum.indexprint_dst_height / 10)
			End If
			If curDigiAlbum.indexprint_fontsize_chaptertitle < 2 Then
				curDigiAlbum.indexprint_fontsize_chaptertitle = 2
			End If
			If curDigiAlbum.indexprint_fontsize_chaptertitle > curDigiAlbum.indexprint_dst_height / 10 Then
				curDigiAlbum.indexprint_fontsize_chaptertitle = CInt(curDigiAlbum.indexprint_dst_height / 10)
			End If
			If curDigiAlbum.indexprint_fontsize_chapterdesc < 2 Then
				curDigiAlbum.indexprint_fontsize_chapterdesc = 2
			End If
			If curDigiAlbum.indexprint_fontsize_chapterdesc > curDigiAlbum.indexprint_dst_height / 10 Then
				curDigiAlbum.indexprint_fontsize_chapterdesc = CInt(curDigiAlbum.indexprint_dst_height / 10)
			End If
			If curDigiAlbum.indexprint_fontsize_imagedesc < 2 Then
				curDigiAlbum.indexprint_fontsize_imagedesc = 2
			End If
			If curDigiAlbum.indexprint_fontsize_imagedesc > curDigiAlbum.indexprint_dst_height / 10 Then
				curDigiAlbum.indexprint_fontsize_imagedesc = CInt(curDigiAlbum.indexprint_dst_height / 10)
			End If
			indexparms.fontsize_pagination = curDigiAlbum.indexprint_fontsize_pagination
			indexparms.fontsize_chaptertitle = curDigiAlbum.indexprint_fontsize_chaptertitle
			indexparms.fontsize_chapterdesc = curDigiAlbum.indexprint_fontsize_chapterdesc
			indexparms.fontsize_imagedesc = curDigiAlbum.indexprint_fontsize_imagedesc
		End Sub
	End Structure

	''' <summary>
	''' Validated index-print settings; CheckAndFillFromCurAlbum fills every field.
	''' </summary>
	Structure T_GenIndexPages
		'out of curDigiAlbum 
		Dim background_color As ImgLib.T_RGB
		Dim font_color As ImgLib.T_RGB
		Dim rel_dst_to_src As Double
		Dim dst_width As Integer
		Dim dst_height As Integer
		Dim fontsize_pagination As Integer
		Dim fontsize_chaptertitle As Integer
		Dim fontsize_chapterdesc As Integer
		Dim fontsize_imagedesc As Integer
	End Structure

	''' <summary>
	''' Per-row image options from the seventh to ninth fields of a ScaledAlbumSchemes line: the
	''' minimize flag, a #RRGGBB back color and a quality number.
	''' </summary>
	Structure T_ImageSetting
		Dim minimizeTile As Boolean
		Dim imageBackColor As ImgLib.T_RGB
		Dim imagequality As Integer
	End Structure

	''' <summary>
	''' Makes sure the per-user etc directory exists by copying the installed etc tree there on
	''' first run, then points the ini and the default project at it. In a development run both
	''' directories are the same and already exist, so nothing is copied. DigiAlbumConfigDir is set
	''' last from the ini's language, and ReadAlbumSchemes depends on it, so this must run before
	''' ReadAlbumSchemeAndConfigs.
	''' </summary>
	Public Sub CheckDigiAlbumIni()

		If Not IsFileDir(DigiAlbumEtcDir) Then
			Log.Write("Initialisieren der Anwendungsdaten für Benutzer '" & Environment.UserName & "'")
			My.Computer.FileSystem.CopyDirectory(DigiAlbumHomeEtcDir, DigiAlbumEtcDir, True)
		End If

		curDAIni.setFilePath(DigiAlbumEtcDir + DigiAlbumIniFilename)
		If curDAIni.Read() < 0 Then
		End If

		' Als Testlauf erstmal mit der dafault proj fortfahren
		DigiAlbumDefaultProjPathFileName = DigiAlbumEtcDir & "defaultproj.digialbum"
		DigiAlbumTmpProjPathFileName = DigiAlbumEtcDir & "tmpproj.digialbum"
		curDigiAlbum.setFilePath(DigiAlbumDefaultProjPathFileName)
		curDigiAlbum.Read()

		' Schemes and configs are read from a language subfolder of the etc directory.
		DigiAlbumConfigDir = DigiAlbumEtcDir & curDAIni.Language & "\"

	End Sub


	''' <summary>
	''' Capacity for directory listings and for the chapter subpage arrays.
	''' </summary>
	Public Const MaxFilesInDir As Integer = 860

	Public curDAIni As DAIni
	Public Const DigiAlbumIniFilename As String = "digialbum.ini"

	Public Const DigiAlbumDirDscLEGACYName As String = "_transalb_.dsc"
	Public Const DigiAlbumGenLEGACYRoot As String = "_transalb_"

	Public DigiAlbumHomeDir As String
	Public DigiAlbumEtcDir As String
	Public DigiAlbumHomeEtcDir As String
	Public DigiAlbumDocDir As String
	Public DigiAlbumConfigDir As String

	Public DigiAlbumDefaultProjPathFileName As String
	Public DigiAlbumTmpProjPathFileName As String
	Public theDAProgressDialog As DAProgress
	Public curDigiAlbum As Album
	Public DigiAlbumDevFlag As Boolean

	''' <summary>
	''' Sentinels stored in place of a pixel size; any positive value is a real size in pixels.
	''' </summary>
	Public Const SIZE_ORIGSIZE As Integer = 0
	Public Const SIZE_ORIGLINK As Integer = -1
	Public Const SIZE_ORIGCOPY As Integer = -2

	Public Const install_archive As String = "__inst.zip"
	Public DigiAlbumConfigs As DA_AlbumConfig.T_AlbumConfigs

	Public Const MaxAlbumSchemes As Integer = 10

	''' <summary>
	''' Number of filled DigiAlbumSchemes slots, reset and recounted by ReadAlbumSchemes.
	''' </summary>
	Public actAlbumSchemeCount As Integer

	Public DigiAlbumImportMediaFilesRet As String
	Public DigiAlbumExifAdjustDateTimeRet As String
	Public GenAlbumRet As String
	Public EditAlbumConfig As DA_AlbumConfig.T_AlbumConfig
	Public EditAlbumRetVal As String
	Public SelectAlbumSchemeIndex As Integer

	Public GlobalAddLinkPath As String

	Public Log As Logger

	''' <summary>
	''' Stop list storage: entries sit in slots 1 to maxstoplistindex, at most 100.
	''' </summary>
	Const maxstoplistlines As Integer = 100
	Dim stoplistlines(maxstoplistlines) As String
	Dim maxstoplistindex As Integer


	''' <summary>
	''' Creates the ini and project objects and derives the home, doc and etc directories. For etc
	''' and doc, the relative part is "etc\" or "doc\" when that folder exists below the current
	''' directory, and otherwise the parent's. That part is then appended to DigiAlbumHomeDir. A
	''' project file one level above the home dir marks a development run, which uses the installed
	''' etc directly; otherwise etc is a per-version folder under the user's application data.
	''' </summary>
	Sub DigiAlbumInitGlobVars()
		curDAIni = New DAIni
		curDigiAlbum = New Album

		DigiAlbumImportMediaFilesRet = ""
		GenAlbumRet = ""
		DigiAlbumExifAdjustDateTimeRet = ""

		Dim dir_ As String
		dir_ = "etc\"
		If Not IsFileDir(CurDir() & "\" & dir_) Then
			dir_ = "..\etc\"
		End If
		DigiAlbumHomeEtcDir = DigiAlbumHomeDir & dir_

		dir_ = "doc\"
		If Not IsFileDir(CurDir() & "\" & dir_) Then
			dir_ = "..\doc\"
		End If
		DigiAlbumDocDir = DigiAlbumHomeDir & dir_

		DigiAlbumDevFlag = False
		If FileExists(DigiAlbumHomeDir + "..\digialbum.vbproj") Then
			DigiAlbumEtcDir = DigiAlbumHomeEtcDir
			DigiAlbumDevFlag = True
		Else
			DigiAlbumEtcDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\DigiAlbum\" + DigiAlbumVersion + "\etc\"
		End If

	End Sub

	''' <summary>
	''' Creates the MDI window and shows it modally; ShowDialog returns only when that window
	''' closes.
	''' </summary>
	<STAThread()> _
	Sub main()
		Dim mainwindow As New DA_DigiAlbumMDIMain
		' The window handle is made before Load, which starts the command-line work: Mono marshals
		' the workers' calls to this window only once its handle exists.
		Dim hwnd As IntPtr = mainwindow.Handle
		mainwindow.ShowDialog()
	End Sub
	''' <summary>
	''' Startup sequence, in an order each step relies on: home directory, logger, global paths,
	''' optional /VER exit, pending install, ini and names, schemes and configs, stop list, then
	''' command-line work. The Logger is created before DigiAlbumInitGlobVars and CheckDigiAlbumIni
	''' because CheckDigiAlbumIni logs through it.
	''' </summary>
	Sub DigiAlbumInit()
		Dim MutexReturn As Integer
		Dim AddrOfNothing As Integer
		Dim ThirdParam As Integer

		' Zugriff auf globale Vars sperren
		MutexReturn = CreateMutex(AddrOfNothing, ThirdParam, "DigiAlbumMutex")

		'init global digialbum filenames
		If Not check_homedir("digialbum.exe", DigiAlbumHomeDir) Then
			' Without a home directory none of the relative paths can be built, so the process
			' ends here.
			MsgBox("Can't locate homedir!")
			End
		End If

		Dim myargs() As String
		myargs = Environment.GetCommandLineArgs()

		' Any argument switches to command-line mode, even an album path on its own.
		If myargs.Length > 1 Then
			commandLineMode = True
		End If
		Log = New Logger

		DigiAlbumInitGlobVars()

		' /VER only writes the version and date into two files in the home dir, then ends the
		' process before any install or ini work.
		If myargs.Length = 2 Then
			If myargs(1) = "/VER" Then
				Dim fh As Integer
				fh = OpenTextOutputFile(DigiAlbumHomeDir & "VER")
				Print(fh, DigiAlbumVersion)
				FileClose(fh)
				fh = OpenTextOutputFile(DigiAlbumHomeDir & "DATE")
				Print(fh, DigiAlbumDate)
				FileClose(fh)
				End
			End If
		End If

		Dim ret As Integer
		' Runs before the ini and schemes are read, so files unpacked from a pending archive are
		' already in place when the etc tree is copied and read.
		ret = do_install_stuff()

		CheckDigiAlbumIni()
		GlobVarVals.Initialize()
		InitNames()

		ReadAlbumSchemeAndConfigs()

		ReadStopList()

		Log.Write("Initialisierung beendet!")
		Dim doend As Boolean
		doend = False

		' One argument loads that album and continues interactively. Three arguments with /IMPORT,
		' /GEN or /INDEXPRINT load the album named second and run the work only when load_album
		' returns 0; the process then ends. Other switches or argument counts are ignored.
		If myargs.Length > 1 Then
			If (myargs.Length = 2) Then
				theDAMainWindow.load_album(myargs(1))
			ElseIf (myargs.Length = 3) Then
				If myargs(1) = "/IMPORT" Then
					If (theDAMainWindow.load_album(myargs(2)) = 0) Then
						theDAMainWindow.do_import_work()
						doend = True
					End If
				ElseIf myargs(1) = "/GEN" Then
					If (theDAMainWindow.load_album(myargs(2)) = 0) Then
						theDAMainWindow.do_genalbum_work()
						doend = True
					End If
				ElseIf myargs(1) = "/INDEXPRINT" Then
					If (theDAMainWindow.load_album(myargs(2)) = 0) Then
						theDAMainWindow.do_indexprint_work()
						doend = True
					End If
				End If
			End If
		End If

		DigiAlbumInitialized = True

		If doend Then
			End
		End If

	End Sub

	''' <summary>
	''' Applies a pending update archive from the home dir and returns 1 only when it was unpacked
	''' and its empty marker recreated. It returns 0 without unpacking when the archive is missing
	''' or zero bytes long, or when pack.bat is present in the home dir.
	''' </summary>
	Function do_install_stuff() As Integer
		Dim ret As Integer
		Dim fh As Short
		Dim fh2 As Integer

		do_install_stuff = 0
		Dim cmd As String
		cmd = DigiAlbumHomeDir & install_archive
		If Not FileExists(cmd) Then
			Exit Function
		End If
		If FileLen(DigiAlbumHomeDir & install_archive) = 0 Then
			Exit Function
		End If
		cmd = DigiAlbumHomeDir & "pack.bat"
		If FileExists(cmd) Then
			Exit Function
		End If
		fh = 0
		' unzip is run from the home dir with -o, which overwrites without prompting, and extracts
		' into the home dir itself; that path is quoted without its trailing separator.
		cmd = """" & DigiAlbumHomeDir & "unzip"" -o """ & DigiAlbumHomeDir & "__inst.zip"" -d """ & RemoveTailPathSeparator(DigiAlbumHomeDir) & """"
		ret = exec(cmd, fh)

		fWait(ret)

		DeleteFile(DigiAlbumHomeDir & install_archive)

		' The archive is replaced by an empty file of the same name, so the next start sees length
		' 0 and skips the unpack.
		fh2 = OpenTextOutputFile(DigiAlbumHomeDir & install_archive)
		If fh2 < 0 Then
			Exit Function
		End If
		FileClose(fh2)
		do_install_stuff = 1
	End Function

	''' <summary>
	''' Schemes are read before configs because configs refer to schemes by name. No schemes ends
	''' the program; no configs only warns.
	''' </summary>
	Sub ReadAlbumSchemeAndConfigs()

		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		ReadAlbumSchemes()
		System.Windows.Forms.Cursor.Current = Cursors.Default

		If actAlbumSchemeCount = 0 Then
			MsgBox("Fehler: Keine DigiAlbum-Schemas gefunden!")
			End
		End If

		EditAlbumConfig.Initialize()
		DigiAlbumConfigs = New DA_AlbumConfig.T_AlbumConfigs
		DigiAlbumConfigs.Read()
		If DigiAlbumConfigs.getAlbumConfigCount() = 0 Then
			MsgBox("Warnung: Keine DigiAlbum-Konfigurationen gefunden!")
		End If

	End Sub
	''' <summary>
	''' Rebuilds all album schemes from the language config folder, after InitPocessHTMLDefinitions.
	''' Every slot is reinitialized first, so slots beyond the new count are left empty.
	''' </summary>
	Sub ReadAlbumSchemes()
		Dim i, j, k As Integer
		Dim fname As String
		Dim fh As Integer
		Dim files As FileLib.T_FileNodeList
		Dim ret As Boolean

		InitPocessHTMLDefinitions()

		actAlbumSchemeCount = 0
		files.Initialize(MaxFilesInDir)

		For i = 1 To MaxAlbumSchemes
			DigiAlbumSchemes(i).Initialize()
		Next

		' Only subfolders named scheme_* are read, each into the next slot in listing order, up to
		' MaxAlbumSchemes.
		ReadDirNodes(DigiAlbumConfigDir, "scheme_*", files, IO.FileAttributes.Directory)
		For i = 0 To files.curFileNodeCount - 1
			' A read failure of any scheme ends the process; scheme folders beyond the tenth are
			' skipped without notice.
			If IsFileDir(DigiAlbumConfigDir & files.FileNodes(i)) And actAlbumSchemeCount < MaxAlbumSchemes Then
				actAlbumSchemeCount += 1
				ret = ReadAlbumScheme(DigiAlbumSchemes(actAlbumSchemeCount), DigiAlbumConfigDir & files.FileNodes(i))
				If ret Then
					MsgBox("ReadAlbumSchemes: Fehler beim Lesen!")
					End
				End If
			End If
		Next


		' Output all page scheme code definitions to a file
		If curDAIni.GenDebug > 0 Then

			' Each page scheme's 23 code entries are written under HTML comment headers, with
			' empty ones marked [EMPTY]. A True from PrintCNode marks a probable syntax error,
			' which is reported once after the file is closed.
			fname = EvalTempPath() & "digialbum_codes.txt"
			fh = OpenTextOutputFile(fname)
			If fh < 0 Then
				Exit Sub
			End If
			Dim syntaxerrorfound As Boolean
			syntaxerrorfound = False
			For i = 1 To actAlbumSchemeCount
				PrintLine(fh, "####")
				PrintLine(fh, "#### " & DigiAlbumSchemes(i).name)
				PrintLine(fh, "####")
				PrintLine(fh)
				For j = 1 To DigiAlbumSchemes(i).actpageschemecount
					PrintLine(fh)
					PrintLine(fh, "## " + DigiAlbumSchemes(i).pageschemes(j).name + " (Type " & DigiAlbumSchemes(i).pageschemes(j).type & ")")
					PrintLine(fh)
					For k = 1 To 23
						PrintLine(fh)
						PrintLine(fh, "<!-- " + HTMLCodeNames.names(k) & " " & DigiAlbumSchemes(i).pageschemes(j).name + " " + DigiAlbumSchemes(i).name + " -->")
						If IsCodeEmpty(DigiAlbumSchemes(i).pageschemes(j).codes, k) Then
							PrintLine(fh, "<!-- [EMPTY] -->")
							PrintLine(fh)
						Else
							If PrintCNode(fh, DigiAlbumSchemes(i).pageschemes(j).codes.nodeindex(k), 0) Then
								syntaxerrorfound = True
							End If
						End If
					Next
				Next
			Next
			FileClose(fh)
			If syntaxerrorfound Then
				MsgBox("Wahrscheinlich Syntax-Fehler gefunden!" & vbCrLf & "Bitte """ & fname & """ überprüfen!!")
			ElseIf Not commandLineMode Then
				MsgBox("""" & fname & """ geschrieben!")
			End If
		End If
	End Sub
	''' <summary>
	''' Reads scheme.ini from one scheme folder into albumscheme and returns False on success and
	''' True on any failure, matching the caller's check. Name, ShortName and Description are
	''' required; PreviewImage is optional and kept untrimmed. The scheme's user variables are read
	''' before its page definitions.
	''' </summary>
	Function ReadAlbumScheme(ByRef albumscheme As T_AlbumScheme, ByRef dirname As String) As Boolean
		Dim schemeiniparms As T_IniFile
		Dim filename, name, shortname, desc, previewimage As String
		Dim ret As Integer

		ReadAlbumScheme = True

		filename = dirname & "\scheme.ini"
		schemeiniparms = New T_IniFile(maxstoplistlines)

		name = ""
		shortname = ""
		desc = ""
		previewimage = ""

		schemeiniparms.setFilePath(filename)

		ret = schemeiniparms.Read()
		If ret < 0 Then
			MsgBox("Can't open " + filename)
			Exit Function
		End If

		name = schemeiniparms.GetKey("Name", "")
		shortname = schemeiniparms.GetKey("ShortName", "")
		desc = schemeiniparms.GetKey("Description", "")
		previewimage = schemeiniparms.GetKey("PreviewImage", "")

		If name = "" Or shortname = "" Or desc = "" Then
			MsgBox("Ungültige Schemadatei '" & filename & "' (Errorcode #0)")
			Exit Function
		End If

		Log.Write("Lese Schema " + name + " ...")

		albumscheme.name = ExtendedTrim(name)
		albumscheme.shortname = ExtendedTrim(shortname)
		albumscheme.desc = ExtendedTrim(desc)
		albumscheme.previewimage = previewimage
		albumscheme.dir_ = dirname
		ReadAlbumSchemeUserVars(dirname)

		If Not ReadPageSchemeDefinitions(albumscheme, schemeiniparms, dirname) Then
			ReadAlbumScheme = False
		End If

	End Function

	''' <summary>
	''' Reads the PageSchemes key, one "type = file1, file2" line per entry. Every listed file
	''' becomes the next page scheme slot, so the total over all lines may not exceed 12. Files are
	''' read in listing order, so a page can inherit only from one listed earlier. Returns False on
	''' success and True on the first error; HTML definitions are processed only after all pages are
	''' read.
	''' </summary>
	Function ReadPageSchemeDefinitions(ByRef albumscheme As T_AlbumScheme, ByRef albumSchemeIniFile As T_IniFile, ByRef dirname As String) As Boolean
		Dim line_, pagefiles() As String
		Dim varname, pagedefinition, value_ As String
		Dim matches As Boolean
		Dim type, i, j, k, poseq As Integer

		ReadPageSchemeDefinitions = True

		albumscheme.actpageschemecount = 0
		value_ = albumSchemeIniFile.GetKey("PageSchemes", "")
		If value_ = "" Then
			MsgBox("Invalid Schemefile " + albumscheme.name + " (Errorcode #1)")
			Exit Function
		End If

		ReDim pagefiles(maxpageschemes)
		pagefiles.Initialize()

		Dim lines() As String

		lines = Split(value_, vbCrLf)
		For i = 0 To lines.GetLength(0) - 1
			line_ = ExtendedTrim(lines(i))
			If line_ <> "" Then
				poseq = InStr(line_, "=")
				' A poseq below 2 means there is no "=" or the name before it is empty.
				If poseq < 2 Then
					MsgBox("Invalid Schemefile " + albumscheme.name + " (Errorcode #2)")
					Exit Function
				End If
				varname = ExtendedTrim(Left(line_, poseq - 1))
				pagedefinition = ExtendedTrim(Mid(line_, poseq + 1))
				If varname = "" Or pagedefinition = "" Then
					MsgBox("Invalid Schemefile " + albumscheme.name + " (Errorcode #3)")
					Exit Function
				End If
				type = 0
				If varname = "indexmain" Then
					type = Schemetype_indexmain
				ElseIf varname = "index" Then
					type = Schemetype_index
				ElseIf varname = "picture" Then
					type = Schemetype_pic
				End If
				If type = 0 Then
					MsgBox("Invalid Schemefile " + albumscheme.name + " (Errorcode #4)")
					Exit Function
				End If
				' First get preset filename(s) for page
				pagefiles = Split(pagedefinition, ",")
				If pagefiles.GetLength(0) < 1 Then
					MsgBox("Invalid Schemefile " + albumscheme.name + " (Errorcode #5)")
					Exit Function
				End If
				For j = 0 To pagefiles.GetLength(0) - 1
					pagefiles(j) = ExtendedTrim(pagefiles(j))
					albumscheme.actpageschemecount += 1
					If albumscheme.actpageschemecount > maxpageschemes Then
						MsgBox("Too much page schemes!")
						Exit Function
					End If
					' pagefiles(j) is passed by reference, so a Name key in the page file replaces
					' it here. The .ini path was built before the call, but the name registered in
					' VarNames below is the Name value.
					If ReadPageScheme(albumscheme, albumscheme.pageschemes(albumscheme.actpageschemecount), pagefiles(j), dirname & "\" & pagefiles(j) & ".ini", type) Then
						Exit Function
					End If
					matches = False
					' Finds the page name in VarNames.pagerawnames 1 to 50, or else the first
					' empty slot. k ends at that slot, or at 51 when all slots hold other names,
					' which ends the program. Example: with slots 1 and 2 used by other names, a
					' new name is stored at 3 with "$(PAGES[name])".
					For k = 1 To 50
						If VarNames.pagerawnames(k) = pagefiles(j) Then
							matches = True
							Exit For
						ElseIf VarNames.pagerawnames(k) = "" Then
							Exit For
						End If
					Next
					If Not matches Then
						If k > 50 Then
							MsgBox("too much page file definitions")
							End
						Else
							VarNames.pagerawnames(k) = pagefiles(j)
							VarNames.pagenames(k) = "$(PAGES[" + pagefiles(j) + "])"
							matches = True
						End If
					End If
					albumscheme.pageschemes(albumscheme.actpageschemecount).varindex = k
				Next
			End If
		Next
		For i = 1 To albumscheme.actpageschemecount
			ProcessHTMLdefinitions(albumscheme.pageschemes(i).codes)
		Next

		ReadPageSchemeDefinitions = False
	End Function

	''' <summary>
	''' Reads one page .ini into pagescheme; True means failure. Codes and presets are blanked
	''' first, then overwritten by a clone of the InheritFrom page if one is given. Each of the 23
	''' code keys present in this file then replaces the inherited text. The "&lt;???&gt;" default
	''' tells a missing key apart from one set to an empty value, so an empty key still clears an
	''' inherited code.
	''' </summary>
	Function ReadPageScheme(ByRef albumscheme As T_AlbumScheme, ByRef pagescheme As T_PageScheme, ByRef pageschemename As String, ByRef pageschemefilename As String, ByRef pageschemetype As Integer) As Boolean
		Dim mypagescheme As T_IniFile
		Dim value_, pschemename, inheritname, gendfvarname, dontgendfvarname As String
		Dim i, schemeindex As Integer
		Dim ret As Integer
		mypagescheme = New T_IniFile(1000)
		ReadPageScheme = True

		mypagescheme.setFilePath(pageschemefilename)
		ret = mypagescheme.Read()
		If ret < 0 Then
			MsgBox("Can't open " + pageschemefilename)
			Exit Function
		End If

		For i = 1 To 23
			pagescheme.codes.vals(i) = ""
		Next
		For i = 1 To 51
			pagescheme.commonfilevalpresets(i) = ""
		Next

		pschemename = ""
		inheritname = ""
		gendfvarname = ""
		dontgendfvarname = ""
		pschemename = mypagescheme.GetKey("Name", "")
		inheritname = mypagescheme.GetKey("InheritFrom", "")
		gendfvarname = mypagescheme.GetKey("GenIfDefined", "")
		dontgendfvarname = mypagescheme.GetKey("DontGenIfDefined", "")
		If pschemename <> "" Then
			pageschemename = ExtendedTrim(pschemename)
		End If
		inheritname = ExtendedTrim(inheritname)
		If inheritname <> "" Then
			If findPageScheme(inheritname, albumscheme, schemeindex) Then
				MsgBox("Schema '" & albumscheme.name & "': Fehler beim Lesen von Datei '" & pageschemefilename & "'!")
				Exit Function
			End If
			T_PageScheme.clone(pagescheme, albumscheme.pageschemes(schemeindex))
		End If
		pagescheme.type = pageschemetype
		pagescheme.name = pageschemename
		pagescheme.genifdefinedvarindex = -1
		pagescheme.dontgenifdefinedvarindex = -1
		gendfvarname = ExtendedTrim(gendfvarname)
		dontgendfvarname = ExtendedTrim(dontgendfvarname)
		' GenIfDefined wins: DontGenIfDefined is looked at only when GenIfDefined is empty. An
		' unknown variable only warns and leaves the index at -1.
		If gendfvarname <> "" Then
			pagescheme.genifdefinedvarindex = FindStdVarNameIndex("$(" + gendfvarname + ")")
			If pagescheme.genifdefinedvarindex = -1 Then
				MsgBox("""" & pagescheme.name & """ definitions: Didn't found variable " & gendfvarname & "!")
			End If
		ElseIf dontgendfvarname <> "" Then
			pagescheme.dontgenifdefinedvarindex = FindStdVarNameIndex("$(" + dontgendfvarname + ")")
			If pagescheme.dontgenifdefinedvarindex = -1 Then
				MsgBox("""" & pagescheme.name & """ definitions: Didn't found variable " & dontgendfvarname & "!")
			End If
		End If
		value_ = ""
		For i = 1 To 23
			value_ = mypagescheme.GetKey(HTMLCodeNames.names(i), "<???>")
			If value_ <> "<???>" Then
				pagescheme.codes.vals(i) = ExtendedTrim(value_)
			End If
		Next

		' Now we gather all common file definitions of this page scheme
		ReadPageSchemeCommonFilesDefinitions(pagescheme, mypagescheme)

		ReadPageScheme = False
	End Function
	''' <summary>
	''' Linear search by name over slots 1 to actpageschemecount. Returns False and the index when
	''' found, and True after a message when not.
	''' </summary>
	Function findPageScheme(ByRef pageschemename As String, ByRef albumscheme As T_AlbumScheme, ByRef pageschemeindex As Integer) As Boolean
		Dim i As Integer
		findPageScheme = True
		For i = 1 To albumscheme.actpageschemecount
			If albumscheme.pageschemes(i).name = pageschemename Then
				findPageScheme = False
				pageschemeindex = i
				Exit Function
			End If
		Next
		MsgBox("Scheme '" + albumscheme.name + "': Pagescheme '" + pageschemename + "' not found!")
	End Function
	''' <summary>
	''' Reads "var=file" lines from the CommonFiles key; lines without "=" are skipped, and neither
	''' side is trimmed. Each var gets a shared slot in VarNames.commonfilerawnames 1 to 51, and the
	''' file is stored at that same slot in this page's presets. Inherited presets therefore stay
	''' for vars not listed. Example: "css=style.css" on an empty table uses slot 1 and
	''' "$(FILES[css])".
	''' </summary>
	Sub ReadPageSchemeCommonFilesDefinitions(ByRef pagescheme As T_PageScheme, ByRef PageSchemeIniFile As T_IniFile)
		Dim value_, line_ As String
		Dim lines() As String
		Dim varname, fname As String
		Dim matches As Boolean
		Dim i, j, poseq As Integer

		value_ = PageSchemeIniFile.GetKey("CommonFiles", "")
		If value_ = "" Then
			Exit Sub
		End If
		lines = Split(value_, vbCrLf)
		For i = 0 To lines.GetLength(0) - 1
			line_ = lines(i)
			poseq = InStr(line_, "=")
			If poseq > 0 Then
				varname = Left(line_, poseq - 1)
				fname = Mid(line_, poseq + 1)
				matches = False
				For j = 1 To 51
					If VarNames.commonfilerawnames(j) = varname Then
						matches = True
						Exit For
					ElseIf VarNames.commonfilerawnames(j) = "" Then
						Exit For
					End If
				Next
				If Not matches Then
					If j > 51 Then
						MsgBox("too much common files definitions")
						End
					Else
						VarNames.commonfilerawnames(j) = varname
						VarNames.commonfilenames(j) = "$(FILES[" + varname + "])"
						matches = True
					End If
				End If
				If matches Then
					pagescheme.commonfilevalpresets(j) = fname
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Reads one album config file; True means failure, and an empty ScaledAlbumSchemes key also
	''' returns True. filenamekey is the file name without a "config_" prefix and ".ini" suffix,
	''' e.g. config_web.ini gives web. IndexMainScheme must name a loaded scheme; if several match,
	''' the last one wins.
	''' </summary>
	Function ReadAlbumConfig(ByRef albumconfig As DA_AlbumConfig.T_AlbumConfig, ByRef albumconfigpathfilename As String, ByRef albumconfigfilename As String) As Boolean
		Dim configiniparms As T_IniFile
		Dim name As String
		Dim desc As String
		Dim mainscheme As String
		Dim ScaledAlbumSchemesLine As String
		Dim matches As Boolean
		Dim i, j As Integer
		Dim morealbumschemeindex As Integer
		Dim allausgeschieden As Boolean
		Dim ret As Integer

		ReadAlbumConfig = True

		albumconfig.actScaledSchemeCount = 0
		albumconfig.name = ""
		albumconfig.desc = ""
		configiniparms = New T_IniFile(maxstoplistlines)

		name = ""
		desc = ""
		mainscheme = ""
		configiniparms.setFilePath(albumconfigpathfilename)
		ret = configiniparms.Read()
		If ret < 0 Then
			MsgBox("Can't open album config " + albumconfigfilename)
			Exit Function
		End If

		name = configiniparms.GetKey("Name", "")
		desc = configiniparms.GetKey("Description", "")
		mainscheme = configiniparms.GetKey("IndexMainScheme", "")
		albumconfig.filenamekey = albumconfigfilename
		If Left(albumconfig.filenamekey, 7) = "config_" Then
			albumconfig.filenamekey = Mid(albumconfig.filenamekey, 8)
		End If
		If Right(albumconfig.filenamekey, 4) = ".ini" Then
			albumconfig.filenamekey = Left(albumconfig.filenamekey, Len(albumconfig.filenamekey) - 4)
		End If

		albumconfig.name = ExtendedTrim(name)
		albumconfig.desc = ExtendedTrim(desc)
		mainscheme = ExtendedTrim(mainscheme)
		If name = "" Or mainscheme = "" Then
			MsgBox("Invalid Config file " + albumconfigfilename)
			Exit Function
		End If
		matches = False
		For j = 1 To actAlbumSchemeCount
			If DigiAlbumSchemes(j).name = mainscheme Then
				albumconfig.mainschemeindex = j
				matches = True
			End If
		Next
		If Not matches Then
			MsgBox("'" & albumconfigfilename & "': '" & mainscheme & "' not found!")
			Exit Function
		End If
		' Read ScaledAlbumSchemes
		ScaledAlbumSchemesLine = configiniparms.GetKey("ScaledAlbumSchemes", "")
		If ScaledAlbumSchemesLine = "" Then
			Exit Function
		End If
		Dim lines() As String

		lines = Split(ScaledAlbumSchemesLine, vbCrLf)
		albumconfig.differentAlbumSchemes = 0
		' Empty lines and lines starting with ";" are skipped, and an invalid line ends the
		' program. differentAlbumSchemes counts rows whose scheme no earlier row used, e.g.
		' schemes A, B, A give 2.
		For i = 0 To lines.GetLength(0) - 1
			If Len(lines(i)) > 0 Then
				If Left(lines(i), 1) <> ";" Then
					albumconfig.actScaledSchemeCount += 1
					If ReadScaledAlbumScheme(albumconfig.scaledSchemes(albumconfig.actScaledSchemeCount), lines(i)) Then
						matches = False
						For morealbumschemeindex = 1 To albumconfig.actScaledSchemeCount - 1
							If albumconfig.scaledSchemes(morealbumschemeindex).schemeindex = albumconfig.scaledSchemes(albumconfig.actScaledSchemeCount).schemeindex Then
								matches = True
							End If
						Next
						If Not matches Then
							albumconfig.differentAlbumSchemes += 1
						End If
					Else
						MsgBox("ReadAlbumConfig: Ungültige Zeile '" & lines(i) & "'")
						End
					End If
				End If
			End If
		Next
		ReadAlbumConfig = False
		' If any row is ORIGLINK in both width and height, every row of the config is flagged as
		' having an ORIGLINK sibling.
		allausgeschieden = False
		For i = 1 To albumconfig.actScaledSchemeCount
			If (albumconfig.scaledSchemes(i).ScaledImageSize.width = -1 And albumconfig.scaledSchemes(i).ScaledImageSize.height = -1) Then
				allausgeschieden = True
			End If
		Next
		If allausgeschieden Then
			For i = 1 To albumconfig.actScaledSchemeCount
				albumconfig.scaledSchemes(i).hasOrigLinkScheme = True
			Next
		End If
	End Function
	''' <summary>
	''' Writes the config back in the layout ReadAlbumConfig expects, one nine-field line per row,
	''' e.g. "Web,800x600,120x90,5,4x3,10x10,1,#FFFFFF,85". Sentinel sizes are written with a "$"
	''' prefix, so ORIGLINK becomes "$ORIGLINKx$ORIGLINK", which the reader matches by its prefix.
	''' </summary>
	Sub WriteAlbumConfig(ByRef albumconfig As DA_AlbumConfig.T_AlbumConfig, ByRef albumconfigfilename As String)
		Dim fh, i As Integer

		fh = OpenTextOutputFile(albumconfigfilename)
		If fh < 0 Then
			Exit Sub
		End If
		PrintLine(fh, "[Name]")
		PrintLine(fh, albumconfig.name)
		PrintLine(fh, "[Description]")
		PrintLine(fh, albumconfig.desc)
		PrintLine(fh, "[IndexMainScheme]")
		PrintLine(fh, DigiAlbumSchemes(albumconfig.mainschemeindex).name)
		PrintLine(fh, "[ScaledAlbumSchemes]")
		For i = 1 To albumconfig.actScaledSchemeCount
			Print(fh, DigiAlbumSchemes(albumconfig.scaledSchemes(i).schemeindex).name & ",")
			Print(fh, convertPixelSizeIntegerToString(albumconfig.scaledSchemes(i).ScaledImageSize.width, True))
			Print(fh, "x" & convertPixelSizeIntegerToString(albumconfig.scaledSchemes(i).ScaledImageSize.height, True) & ",")
			Print(fh, StrInt(albumconfig.scaledSchemes(i).thumbnailsize.width, 0) & "x" & StrInt(albumconfig.scaledSchemes(i).thumbnailsize.height, 0) & ",")
			Print(fh, StrInt(albumconfig.scaledSchemes(i).LinksPerRow, 0) & ",")
			Print(fh, StrInt(albumconfig.scaledSchemes(i).ThumbnailsPerRow, 0) & "x" & StrInt(albumconfig.scaledSchemes(i).MaxThumbnailRowsPerPage, 0) & ",")
			Print(fh, StrInt(albumconfig.scaledSchemes(i).Margin_X, 0) & "x" & StrInt(albumconfig.scaledSchemes(i).Margin_y, 0) & ",")
			If albumconfig.scaledSchemes(i).imgsetting.minimizeTile Then
				Print(fh, "1,")
			Else
				Print(fh, "0,")
			End If
			Print(fh, "#" & DecToHex(albumconfig.scaledSchemes(i).imgsetting.imageBackColor.r, 2) + DecToHex(albumconfig.scaledSchemes(i).imgsetting.imageBackColor.g, 2) + DecToHex(albumconfig.scaledSchemes(i).imgsetting.imageBackColor.b, 2) & ",")
			PrintLine(fh, StrInt(albumconfig.scaledSchemes(i).imgsetting.imagequality, 0))
		Next
		FileClose(fh)
	End Sub

	''' <summary>
	''' Formats a stored size: positive values as digits, -2 and -1 as ORIGCOPY and ORIGLINK, and 0
	''' or any other non-positive value as ORIGSIZE. usedollarprefix adds "$" to those names, e.g.
	''' -1 gives "$ORIGLINK".
	''' </summary>
	Function convertPixelSizeIntegerToString(ByVal pixelsize As Integer, ByVal usedollarprefix As Boolean) As String
		If pixelsize > 0 Then
			convertPixelSizeIntegerToString = StrInt(pixelsize, 0)
		ElseIf pixelsize = SIZE_ORIGCOPY Then
			convertPixelSizeIntegerToString = "ORIGCOPY"
		ElseIf pixelsize = SIZE_ORIGLINK Then
			convertPixelSizeIntegerToString = "ORIGLINK"
		Else
			convertPixelSizeIntegerToString = "ORIGSIZE"
		End If
		If pixelsize <= 0 And usedollarprefix Then
			convertPixelSizeIntegerToString = "$" & convertPixelSizeIntegerToString
		End If
	End Function

	''' <summary>
	''' Parses user size text after trimming and upper-casing. The ORIG names are accepted only when
	''' origflag is True. Otherwise text over four characters gives 9999, values below 32 give 32,
	''' and the rest give their Val. Examples: "640" gives 640, "abc" gives 32, "12345" gives 9999,
	''' and "ORIGLINK" with origflag False gives 9999.
	''' </summary>
	Function convertPixelSizeStringToInteger(ByVal pixelsize As String, Optional ByRef origflag As Boolean = True) As Integer
		pixelsize = UCase(ExtendedTrim(pixelsize))

		If origflag And (pixelsize = "ORIGCOPY") Then
			convertPixelSizeStringToInteger = SIZE_ORIGCOPY
		ElseIf origflag And (pixelsize = "ORIGLINK") Then
			convertPixelSizeStringToInteger = SIZE_ORIGLINK
		ElseIf origflag And (pixelsize = "ORIGSIZE") Then
			convertPixelSizeStringToInteger = SIZE_ORIGSIZE
		ElseIf Len(pixelsize) > 4 Then
			convertPixelSizeStringToInteger = 9999
		ElseIf Val(pixelsize) < 32 Then
			convertPixelSizeStringToInteger = 32
		Else
			convertPixelSizeStringToInteger = CInt(Val(pixelsize))
		End If
	End Function

	''' <summary>
	''' Builds display texts for a size: any non-positive width reads "Orig. Width", while the
	''' height text tells the three sentinels apart.
	''' </summary>
	Sub GetScaledImageSizeStrings(ByRef ScaledImageSize As ImgLib.T_ImgSize, ByRef width As String, ByRef height As String)
		If ScaledImageSize.width <= 0 Then
			width = "Orig. Width"
		Else
			width = StrInt(ScaledImageSize.width, 0)
		End If
		If ScaledImageSize.height = SIZE_ORIGCOPY Then
			height = "Orig. Height (Copy)"
		ElseIf ScaledImageSize.height = SIZE_ORIGLINK Then
			height = "Orig. Height (Link)"
		ElseIf ScaledImageSize.height = SIZE_ORIGSIZE Then
			height = "Orig. Height"
		Else
			height = StrInt(ScaledImageSize.height, 0)
		End If
	End Sub

	''' <summary>
	''' Summarizes a config grouped by album scheme, in scheme order. Each scheme gets its
	''' description on one line, then its sizes joined by ", " and ending in " Pixel". Example: two
	''' rows of one scheme give "desc:" then "800 x 600, 1024 x 768 Pixel". Schemes without rows are
	''' left out.
	''' </summary>
	Function EvalAlbumConfigContent(ByRef albumconfig As DA_AlbumConfig.T_AlbumConfig) As String
		Dim i, j As Integer
		Dim width, height, res As String
		Dim first As Boolean
		Dim ret As String

		ret = ""
		width = ""
		height = ""
		res = ""
		For i = 1 To actAlbumSchemeCount
			first = True
			For j = 1 To albumconfig.actScaledSchemeCount
				If albumconfig.scaledSchemes(j).schemeindex = i Then
					If first Then
						res = res + DigiAlbumSchemes(i).desc + ":" & vbCrLf
					End If
					GetScaledImageSizeStrings(albumconfig.scaledSchemes(j).ScaledImageSize, width, height)
					If Not first Then
						res = res + ", "
					End If
					res = res + width + " x " + height
					first = False
				End If
			Next
			If Not first Then
				res = res & " Pixel" & vbCrLf
			End If
		Next
		ret = res
		EvalAlbumConfigContent = ret
	End Function

	''' <summary>
	''' Parses one nine-field line into scaledalbumscheme. Unlike the readers above, it returns True
	''' on success and False on any bad field. The second field is either a "$ORIG..." name or WxH
	''' with both sides 10 to 5000. Thumbnails need 10 to 1000 per side, links per row 1 to 20,
	''' thumbnails per row 1 to 99 and rows 0 to 100; rows default to 10 when no "x" is given.
	''' Out-of-range margins are set to 0 instead of failing.
	''' </summary>
	Function ReadScaledAlbumScheme(ByRef scaledalbumscheme As T_ScaledAlbumScheme, ByRef scalealbumschemeline As String) As Boolean
		Dim fields() As String
		Dim schemename As String
		Dim matches As Boolean
		Dim i, res As Integer

		ReadScaledAlbumScheme = False
		fields = Split(scalealbumschemeline, ",")
		If fields.GetLength(0) <> 9 Then
			Exit Function
		End If
		scaledalbumscheme.Margin_X = 0
		scaledalbumscheme.Margin_y = 0
		scaledalbumscheme.ScaledImageSize.height = 0
		scaledalbumscheme.ScaledImageSize.width = 0
		scaledalbumscheme.thumbnailsize.height = 0
		scaledalbumscheme.thumbnailsize.width = 0
		scaledalbumscheme.IsOrigImage = False
		schemename = fields(0)
		matches = False
		' The last matching scheme name wins, and the name is compared untrimmed.
		For i = 1 To actAlbumSchemeCount
			If DigiAlbumSchemes(i).name = schemename Then
				scaledalbumscheme.schemeindex = i
				matches = True
			End If
		Next
		If Not matches Then
			MsgBox("'" & schemename & "' not found!")
			Exit Function
		End If
		schemename = fields(1)
		If Left(schemename, 1) = "$" Then
			Dim origstr As String
			origstr = "$ORIGLINK"
			If Left(schemename, Len(origstr)) = origstr Then
				scaledalbumscheme.ScaledImageSize.width = SIZE_ORIGLINK
				scaledalbumscheme.ScaledImageSize.height = SIZE_ORIGLINK
			Else
				origstr = "$ORIGCOPY"
				If Left(schemename, Len(origstr)) = origstr Then
					scaledalbumscheme.ScaledImageSize.width = SIZE_ORIGCOPY
					scaledalbumscheme.ScaledImageSize.height = SIZE_ORIGCOPY
				Else
					origstr = "$ORIGSIZE"
					If Left(schemename, Len(origstr)) = origstr Then
						scaledalbumscheme.ScaledImageSize.width = SIZE_ORIGSIZE
						scaledalbumscheme.ScaledImageSize.height = SIZE_ORIGSIZE
					Else
						Exit Function
					End If
				End If
			End If
			scaledalbumscheme.IsOrigImage = checkIsOrigImage(scaledalbumscheme.ScaledImageSize.width)
		Else
			res = InStr(schemename, "x")
			If res <= 1 Then
				Exit Function
			End If
			scaledalbumscheme.ScaledImageSize.width = CInt(Val(Mid(schemename, 1, res - 1)))
			If scaledalbumscheme.ScaledImageSize.width < 10 Then
				Exit Function
			End If
			If scaledalbumscheme.ScaledImageSize.width > 5000 Then
				Exit Function
			End If
			scaledalbumscheme.ScaledImageSize.height = CInt(Val(Mid(schemename, res + 1)))
			If scaledalbumscheme.ScaledImageSize.height < 10 Then
				Exit Function
			End If
			If scaledalbumscheme.ScaledImageSize.height > 5000 Then
				Exit Function
			End If
		End If
		schemename = fields(2)
		res = InStr(schemename, "x")
		If res <= 1 Then
			Exit Function
		End If
		scaledalbumscheme.thumbnailsize.width = CInt(Val(Mid(schemename, 1, res - 1)))
		If scaledalbumscheme.thumbnailsize.width < 10 Then
			Exit Function
		End If
		If scaledalbumscheme.thumbnailsize.width > 1000 Then
			Exit Function
		End If
		scaledalbumscheme.thumbnailsize.height = CInt(Val(Mid(schemename, res + 1)))
		If scaledalbumscheme.thumbnailsize.height < 10 Then
			Exit Function
		End If
		If scaledalbumscheme.thumbnailsize.height > 1000 Then
			Exit Function
		End If
		scaledalbumscheme.LinksPerRow = CInt(Val(fields(3)))
		If scaledalbumscheme.LinksPerRow < 1 Then
			Exit Function
		End If
		If scaledalbumscheme.LinksPerRow > 20 Then
			Exit Function
		End If
		schemename = fields(4)
		res = InStr(schemename, "x")
		If res > 1 Then
			scaledalbumscheme.ThumbnailsPerRow = CInt(Val(Mid(schemename, 1, res - 1)))
			scaledalbumscheme.MaxThumbnailRowsPerPage = CInt(Val(Mid(schemename, res + 1)))
		Else
			scaledalbumscheme.ThumbnailsPerRow = CInt(Val(schemename))
			scaledalbumscheme.MaxThumbnailRowsPerPage = 10
		End If
		If scaledalbumscheme.ThumbnailsPerRow < 1 Then
			Exit Function
		End If
		If scaledalbumscheme.ThumbnailsPerRow > 99 Then
			Exit Function
		End If
		If scaledalbumscheme.MaxThumbnailRowsPerPage < 0 Then
			Exit Function
		End If
		If scaledalbumscheme.MaxThumbnailRowsPerPage > 100 Then
			Exit Function
		End If
		schemename = fields(5)
		res = InStr(schemename, "x")
		If res <= 1 Then
			Exit Function
		End If
		scaledalbumscheme.Margin_X = CInt(Val(Mid(schemename, 1, res - 1)))
		If scaledalbumscheme.Margin_X < 0 Or scaledalbumscheme.Margin_X > 2000 Then
			scaledalbumscheme.Margin_X = 0
		End If
		scaledalbumscheme.Margin_y = CInt(Val(Mid(schemename, res + 1)))
		If scaledalbumscheme.Margin_y < 0 Or scaledalbumscheme.Margin_y > 2000 Then
			scaledalbumscheme.Margin_y = 0
		End If
		scaledalbumscheme.imgsetting.minimizeTile = (Val(fields(6)) <> 0)
		' An eighth field that is not exactly seven characters long leaves the back color as it
		' was, since ReadColorString then returns without writing.
		ReadColorString(fields(7), scaledalbumscheme.imgsetting.imageBackColor)
		scaledalbumscheme.imgsetting.imagequality = CInt(Val(fields(8)))
		ReadScaledAlbumScheme = True
	End Function

	''' <summary>
	''' True only for ORIGLINK and ORIGCOPY; ORIGSIZE and real sizes give False.
	''' </summary>
	Function checkIsOrigImage(ByVal width As Integer) As Boolean
		checkIsOrigImage = False
		If width = SIZE_ORIGLINK Then
			checkIsOrigImage = True
		ElseIf width = SIZE_ORIGCOPY Then
			checkIsOrigImage = True
		ElseIf width = SIZE_ORIGSIZE Then

		End If
	End Function

	'Color format e.g. #789ABC r=&H78, g=&H9A, b=&HBC

	Sub ReadColorString(ByRef colorstring As String, ByRef rgb_ As ImgLib.T_RGB)
		' Anything other than seven characters is ignored, and the first character is skipped
		' without being checked.
		If Len(colorstring) <> 7 Then
			Exit Sub
		End If
		rgb_.r = CShort(HexToDec(Mid(colorstring, 2, 2)))
		rgb_.g = CShort(HexToDec(Mid(colorstring, 4, 2)))
		rgb_.b = CShort(HexToDec(Mid(colorstring, 6, 2)))

	End Sub
	''' <summary>
	''' Relies on VB string conversion reading an "&amp;H" prefix as hex, e.g. "9A" gives 154.
	''' </summary>
	Function HexToDec(ByVal hexnum As String) As Integer
		HexToDec = CType("&H" + hexnum, Short)
	End Function
	''' <summary>
	''' Left-pads with zeros to digitcount, e.g. 10 with 2 gives "0A"; longer results are not cut.
	''' </summary>
	Function DecToHex(ByVal decnum As Integer, ByVal digitcount As Integer) As String
		DecToHex = Hex(decnum)
		While Len(DecToHex) < digitcount
			DecToHex = "0" & DecToHex
		End While
	End Function

	''' <summary>
	''' Points the directory box at origpath, falling back to parent paths when a path is refused.
	''' The first handler replaces path through SplitPath, and Resume retries the same assignment.
	''' This repeats until one assignment succeeds or path is empty, in which case Resume Next skips
	''' it. The drive box then gets the first two characters, such as "C:". Any fallback or error
	''' shows one message at the end.
	''' </summary>
	Sub SetDirAndDriveControl(ByVal origpath As String, ByRef dir_ As VB6.DirListBox, ByRef drive As VB6.DriveListBox)
		Dim path, file As String
		Dim err_ As Boolean
		path = origpath
		err_ = False
		On Error GoTo errhdlr1
		dir_.Path = path
		On Error GoTo errhdlr2
		If Len(dir_.Path) > 2 Then
			drive.Drive = Left(dir_.Path, 2)
		End If

		If err_ Then
			MsgBox("Fehler beim Setzen von Pfad '" & origpath & "'")
		End If
		Exit Sub

errhdlr1:
		err_ = True
		If path = "" Then
			Resume Next
		End If
		' Pfad aufsplitten
		SplitPath(path, path, file)
		Resume
errhdlr2:
		err_ = True
		Resume Next
	End Sub
	Sub UpdateDirFromDriveControl(ByRef dir_ As VB6.DirListBox, ByRef drive As VB6.DriveListBox)
		' Uses the current directory of the selected drive as the new path.
		SetDirAndDriveControl(CurDir(drive.Items(drive.SelectedIndex)), dir_, drive)
	End Sub
	''' <summary>
	''' Looks for checkfile first beside the executable, then in the current directory. homedir
	''' always ends with "\" and holds the last candidate tried, even on failure.
	''' </summary>
	Function check_homedir(ByRef checkfile As String, ByRef homedir As String) As Boolean
		Dim tmp As String
		check_homedir = False

		homedir = GetExecPathName()
		If Right(homedir, 1) <> "\" Then
			homedir = homedir + "\"
		End If
		tmp = homedir + checkfile
		If FileExists(tmp) Then
			check_homedir = True
			Exit Function
		End If
		homedir = CurDir()
		If Right(homedir, 1) <> "\" Then
			homedir = homedir + "\"
		End If
		tmp = homedir + checkfile
		If FileExists(tmp) Then
			check_homedir = True
		End If

	End Function

	''' <summary>
	''' Loads up to 100 entries from stoplist.txt in the etc dir into slots 1 upward; a missing file
	''' leaves the list empty. Each Input call reads one delimited field. The count check comes
	''' after EOF, so a 101st entry triggers the warning and is not read.
	''' </summary>
	Sub ReadStopList()
		Dim filename As String
		Dim fh As Integer

		maxstoplistindex = 0
		filename = DigiAlbumEtcDir + "stoplist.txt"
		If Not FileExists(filename) Then
			Exit Sub
		End If
		fh = OpenTextInputFile(filename)
		If fh < 0 Then
			Log.Write("Fehler beim Lesen von '" + filename + "'!")
			Exit Sub
		End If
		While Not EOF(fh)
			maxstoplistindex += 1
			If maxstoplistindex > maxstoplistlines Then
				Log.Write("Warnung: Grenze für maximale Anzahl von Zeilen für die Stopliste erreicht!")
				maxstoplistindex = maxstoplistlines
				Exit While
			End If
			Input(fh, stoplistlines(maxstoplistindex))
		End While
		FileClose(fh)
		Log.Write("Stopliste gelesen!")
	End Sub

	''' <summary>
	''' Case-sensitive substring test against each entry in order; only the first match is logged.
	''' </summary>
	Function CheckIfInStopList(ByRef checkstring As String) As Boolean
		Dim i As Integer

		CheckIfInStopList = False
		For i = 1 To maxstoplistindex
			If InStr(checkstring, stoplistlines(i)) > 0 Then
				CheckIfInStopList = True
				Log.Write("Stopliste: In """ + checkstring + """ Übereinstimmung gefunden für """ + stoplistlines(i) + """")
				Exit For
			End If
		Next
	End Function
	''' <summary>
	''' Keeps the last 100 log lines in a ring buffer and pushes the whole text to the main window
	''' on each write.
	''' </summary>
	Class Logger
		Const LogMaxLines As Integer = 100
		''' <summary>
		''' 101 slots, indexes 0 to 100; one always stays free, so head equal to tail means empty.
		''' </summary>
		Dim LogLines(LogMaxLines) As String
		Dim LogHeadLine As Integer
		Dim LogTailLine As Integer
		''' <summary>
		''' DisableUpdate stops only the window refresh; lines are still stored.
		''' </summary>
		Dim updateflag As Boolean
		Dim lockdummy As New Object

		Sub New()
			LogHeadLine = 0
			LogTailLine = 0
			updateflag = True
			theDAMainWindow.ResetLog()
		End Sub

		Sub DisableUpdate()
			updateflag = False
		End Sub
		Sub EnableUpdate()
			updateflag = True
		End Sub

		Sub Write(ByRef line As String)
			Dim i As Integer
			Dim str As String

			' The lock keeps head, tail and the buffer consistent when several threads write.
			SyncLock lockdummy
				LogLines(LogHeadLine) = line
				LogHeadLine += 1
				If LogHeadLine > LogMaxLines Then
					LogHeadLine = 0
				End If
				' When the head catches up with the tail, the oldest line is dropped. Example:
				' after 100 writes, head is 100 and tail 0. The 101st write wraps head to 0, which
				' equals tail, so tail moves to 1 and 100 lines remain.
				If LogHeadLine = LogTailLine Then
					LogTailLine += 1
					If LogTailLine > LogMaxLines Then
						LogTailLine = 0
					End If
				End If
				' The text is rebuilt oldest first, from tail up to head.
				str = ""
				i = LogTailLine
				While True
					If i = LogHeadLine Then
						Exit While
					End If
					str = str + LogLines(i) + vbCrLf
					i += 1
					If i > LogMaxLines Then
						i = 0
					End If
				End While
				If updateflag Then
					theDAMainWindow.UpdateLog(str)
				End If
			End SyncLock
		End Sub
	End Class

End Module
