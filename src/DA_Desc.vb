' Edits the descriptions of the images in one folder and the description of the folder itself.
' Loading the form positions the drive and directory controls; then UpdateCurImagePath derives the
' folder path, loads the folder description file and finds the matching generated HTML folder.
' ReadNewDir fills CurImageList and Combo1, and UpdateImage shows one image with its EXIF summary
' and its per-image .dsc data. Each navigation action and OK first writes the current image's .dsc
' and the folder description back from the form, so the index and path in curDigiAlbum still point
' at the old image while saving. The flag formHandler blocks re-entry when the code itself sets
' the combo selection, and formLoad blocks saving while the load code moves the controls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Friend Class DA_Desc
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set only while the load code positions Dir1 and Drive1, so their change handlers neither
	''' save nor reload during that time.
	''' </summary>
	Dim formLoad As Boolean
	''' <summary>
	''' Re-entry guard: UpdateImage sets Combo1.SelectedIndex, which raises
	''' Combo1_SelectedIndexChanged again; while this flag is set, that nested event does nothing.
	''' </summary>
	Dim formHandler As Boolean
	''' <summary>
	''' Nothing until UpdateDirDscInfo first runs; WriteDirDscInfo checks for this before saving.
	''' </summary>
	Dim DigiAlbumDirDscIniFile As DirDscIniFile
	Dim curDigiAlbumDirDscPath As String
	''' <summary>
	''' Replaced by ShowDscInfo for each shown image; WriteImageDscInfo copies the form values into
	''' this same object before saving it.
	''' </summary>
	Dim DigiAlbumImageDscIniFile As ImageDscIniFile
	''' <summary>
	''' Filled by ReadNewDir with image files only; its indices match the items of Combo1 one to
	''' one.
	''' </summary>
	Dim CurImageList As FileLib.T_FileNodeList ' aktuelle Bilderliste
	''' <summary>
	''' Empty when FindDigiAlbumPath finds no generated folder; this then disables the thumbnail
	''' lookup and hides the thumbnail button.
	''' </summary>
	Dim curDigiAlbumHTMLPath As String ' aktueller Ausgabepfad in DA HTML Page
	
	''' <summary>
	''' The combo already shows the new item, but AddDescImageIndex still holds the old one. For
	''' example, picking item 3 while image 1 is shown saves image 1's .dsc and then loads image 3.
	''' </summary>
	Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
		
		If Not formHandler Then
			formHandler = True
			WriteImageDscInfo(curDigiAlbum.AddDescImageIndex)
			WriteDirDscInfo()
			If Combo1.SelectedIndex <> curDigiAlbum.AddDescImageIndex Then
				UpdateImage(Combo1.SelectedIndex)
			End If
			formHandler = False
		End If
		
	End Sub
	
	Private Sub CommandNextDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandNextDir.Click
		
		SkipImageDir(1)
		
	End Sub
	
	''' <summary>
	''' Moves to the sibling folder that is offset places away in the parent's listing. For example,
	''' with the path C:\A\B\ and the sibling folders [B, C], B matches "\B\" at i = 0, and an
	''' offset of 1 gives C:\A\B\..\C\. At the first or last sibling it beeps and the folder stays
	''' the same.
	''' </summary>
	Sub SkipImageDir(ByRef offset As Short)
		Dim nextsubindex As Integer
		Dim imgchildlist As FileLib.T_FileNodeList
		Dim i As Integer
		Dim newpath As String
		Dim tmppath As String
		Dim maxlevcount As Integer
		
		imgchildlist.Initialize(MaxFilesInDir)
		tmppath = curDigiAlbum.AddDescImagePath & "..\" ' Ermittle Verzeichnisliste in vorheriger Ebene
		' A negative result means the parent listing could not be read, so the folder is left
		' unchanged.
		If FileLib.ReadDir(tmppath, "", FileAttribute.Directory, imgchildlist) < 0 Then
			Exit Sub
		End If
		
		' Bilde liste mit den nur Verzeichnisse betreffenden passenden Elementen und prüfe auf gleiche Tiefe
		nextsubindex = 0
		' Compacts the directory entries to the front of the same list. nextsubindex never exceeds
		' i, so only entries already examined are overwritten.
		For i = 0 To imgchildlist.curFileNodeCount - 1
			tmppath = curDigiAlbum.AddDescImagePath & "..\" & imgchildlist.FileNodes(i)
			If FileLib.IsFileDir(tmppath) Then
				imgchildlist.FileNodes(nextsubindex) = imgchildlist.FileNodes(i) ' Erfolgreiche Liste
				nextsubindex = nextsubindex + 1
			End If
		Next 
		
		' Ermittle Elemente mit suffix
		For i = 0 To nextsubindex - 1
			' The name must fit with a backslash on both sides. Matching "\name\" keeps a sibling
			' "B" from matching the folder "AB".
			If Len(curDigiAlbum.AddDescImagePath) >= Len(imgchildlist.FileNodes(i)) + 2 Then
				If VB.Right(curDigiAlbum.AddDescImagePath, Len(imgchildlist.FileNodes(i)) + 2) = "\" & imgchildlist.FileNodes(i) & "\" Then
					If (i + offset >= 0) And (i + offset < nextsubindex) Then 'ensure index is within correct range
						newpath = curDigiAlbum.AddDescImagePath & "..\" & imgchildlist.FileNodes(i + offset) & "\"
						' Only the controls are moved here; saving and reloading are left to the
						' change handlers of those controls.
						SetDirAndDriveControl(newpath, Dir1, Drive1)
						Exit For
					Else
						Beep()
					End If
				End If
			End If
		Next 
		
	End Sub
	
	
	
	Private Sub CommandPrevDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandPrevDir.Click
		
		SkipImageDir(-1)
		
	End Sub
	
	''' <summary>
	''' Steps to the previous image. At index 0 it only beeps, and nothing is saved.
	''' </summary>
	Private Sub CommandScrollDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandScrollDown.Click
		
		If Not formHandler Then
			formHandler = True
			If curDigiAlbum.AddDescImageIndex > 0 Then
				WriteImageDscInfo(curDigiAlbum.AddDescImageIndex)
				WriteDirDscInfo()
				UpdateImage(curDigiAlbum.AddDescImageIndex - 1)
			Else
				Beep()
			End If
			formHandler = False
		End If
		
	End Sub
	
	Private Sub CommandScrollUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandScrollUp.Click
		
		If Not formHandler Then
			formHandler = True
			' With an empty list the upper bound is -1, so the test fails and it beeps.
			If curDigiAlbum.AddDescImageIndex < CurImageList.curFileNodeCount - 1 Then
				WriteImageDscInfo(curDigiAlbum.AddDescImageIndex)
				WriteDirDscInfo()
				UpdateImage(curDigiAlbum.AddDescImageIndex + 1)
			Else
				Beep()
			End If
			formHandler = False
		End If
		
	End Sub
	
	Private Sub CommandTab1LastValues_Click()

	End Sub
	
	Private Sub CommandTab1ResetValues_Click()

	End Sub
	
	''' <summary>
	''' Saves the current image and the folder, then closes. If formHandler is already set, the save
	''' is skipped, but the form still closes.
	''' </summary>
	Private Sub do_command_ok()
		If Not formHandler Then
			formHandler = True
			WriteImageDscInfo(curDigiAlbum.AddDescImageIndex)
			WriteDirDscInfo()
			formHandler = False
		End If
		Me.Close()
	End Sub
	
	Private Sub CommandTab1OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab1OK.Click
		do_command_ok()
	End Sub
	
	''' <summary>
	''' A link that names an existing file relative to the image folder is opened by its full path.
	''' Any other text goes to the shell unchanged, for example an absolute path or a URL.
	''' </summary>
	Private Sub CommandTab2Launch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab2Launch.Click
		If TextTab2AddLink.Text = "" Then
			Exit Sub
		End If
		
		Dim FinalFilename As String
		
		If FileLib.FileExists(curDigiAlbum.AddDescImagePath & TextTab2AddLink.Text) Then
			FinalFilename = curDigiAlbum.AddDescImagePath & TextTab2AddLink.Text
			compressPath(FinalFilename)
		Else
			FinalFilename = TextTab2AddLink.Text
		End If
		' Only the shell's Win32Exception is caught; its message is shown to the user.
		Try
			ShellOpen.Start(FinalFilename)
		Catch excpt As System.ComponentModel.Win32Exception
			MsgBox("Fehler: " & excpt.Message)
		End Try
	End Sub
	
	Private Sub CommandTab2OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab2OK.Click
		do_command_ok()
	End Sub
	
	Private Sub CommandTab2ResetValues_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab2ResetValues.Click
		' Passing -1 for the date option leaves that checkbox as it is. The zeros clear the
		' quality, originality and rotation options, and the link is emptied.
		PutDscExtInfoToForm(0, 0, 0, -1, "")
	End Sub
	
	''' <summary>
	''' Lets the user pick a link file and stores it relative to the image folder. Every error jumps
	''' to L0, which resets the working directory. On success the code also falls through to L0, so
	''' the reset runs twice there.
	''' </summary>
	Private Sub CommandTab2ChooseFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab2ChooseFile.Click
		Dim IsAbs As Integer
		Dim rpath As String
		Dim dir As String
		Dim flname As String
		Dim ext As String
		Dim idx As Integer
		Dim absfname As String
		Dim res As Integer
		
		On Error GoTo L0
		' GlobalAddLinkPath keeps the last folder browsed across calls and across images; its
		' first value is the image folder.
		If GlobalAddLinkPath = "" Then
			GlobalAddLinkPath = curDigiAlbum.AddDescImagePath
		End If
		flname = ""
		If TextTab2AddLink.Text <> "" Then
			Dim AddLinkFullpath As String
			AddLinkFullpath = curDigiAlbum.AddDescImagePath & TextTab2AddLink.Text
			' If the current link resolves to an existing file, the dialog starts in that file's
			' folder instead.
			If FileLib.FileExists(AddLinkFullpath) Then
				AddLinkFullpath = curDigiAlbum.AddDescImagePath & TextTab2AddLink.Text
				compressPath(AddLinkFullpath)
				flname = ""
				SplitPath(AddLinkFullpath, GlobalAddLinkPath, flname)
			End If
		End If
		CommonDialog1Open.InitialDirectory = GlobalAddLinkPath
		CommonDialog1Open.FileName = ""
		CommonDialog1Open.Title = "Wähle Dateiverknüpfung für " & curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(curDigiAlbum.AddDescImageIndex)
		CommonDialog1Open.Filter = "Alle Dateien (*.*)|*.*"
		res = CommonDialog1Open.ShowDialog
		' The file dialog can change the process working directory, so the directory and drive are
		' reset to DigiAlbumHomeDir. The first character of that path is taken as the drive
		' letter.
		ChDir(DigiAlbumHomeDir)
		If Len(DigiAlbumHomeDir) > 1 Then
			ChDrive(VB.Left(DigiAlbumHomeDir, 1))
		End If
		If res = System.Windows.Forms.DialogResult.Cancel Then
			Exit Sub
		End If
		' Remembers the folder of the chosen file as the start folder for the next time.
		SplitPath(CommonDialog1Open.FileName, GlobalAddLinkPath, flname)
		
		absfname = EvalRelLink(curDigiAlbum.AddDescImagePath, CommonDialog1Open.FileName)
		TextTab2AddLink.Text = absfname
        
L0: 
		ChDir(DigiAlbumHomeDir)
		If Len(DigiAlbumHomeDir) > 1 Then
			ChDrive(VB.Left(DigiAlbumHomeDir, 1))
		End If
	End Sub
	
	Private Sub CommandTab3OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab3OK.Click
		do_command_ok()
	End Sub
	
	''' <summary>
	''' Clears the folder's chapter picture and saves at once, without waiting for OK.
	''' </summary>
	Private Sub CommandTab3PictureClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab3PictureClear.Click
		Dim res As Integer
		
		DigiAlbumDirDscIniFile.Image = ""
		res = DigiAlbumDirDscIniFile.Save()
		LabelTab3PictureName.Text = ""
	End Sub
	
	''' <summary>
	''' Asks for the folder's chapter picture, stores it relative to the image folder and saves the
	''' folder description at once.
	''' </summary>
	Private Sub CommandTab3PictureSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab3PictureSet.Click
		Dim extspath As String
		Dim res As Integer
		
		On Error GoTo L0
		CommonDialog1Open.InitialDirectory = curDigiAlbum.AddDescImagePath
		CommonDialog1Open.FileName = ""
		CommonDialog1Open.Title = "Auswahl des Kapitel-Bildes für das Verzeichnis """ & curDigiAlbum.AddDescImagePath & """"
		CommonDialog1Open.Filter = "Alle Dateien (*.*)|*.*"
		res = CommonDialog1Open.ShowDialog
		ChDir(DigiAlbumHomeDir)
		If Len(DigiAlbumHomeDir) > 1 Then
			ChDrive(VB.Left(DigiAlbumHomeDir, 1))
		End If
		If res = System.Windows.Forms.DialogResult.Cancel Then
			Exit Sub
		End If
		extspath = EvalRelLink(curDigiAlbum.AddDescImagePath, CommonDialog1Open.FileName)
		DigiAlbumDirDscIniFile.Image = extspath
		res = DigiAlbumDirDscIniFile.Save()
		LabelTab3PictureName.Text = extspath
L0: 
		ChDir(DigiAlbumHomeDir)
		If Len(DigiAlbumHomeDir) > 1 Then
			ChDrive(VB.Left(DigiAlbumHomeDir, 1))
		End If
		
	End Sub
	
	Private Sub CommandTab3PictureView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTab3PictureView.Click
		Dim res As Integer
		Dim tmpstr As String
		
		tmpstr = curDAIni.ExtViewer
		If DigiAlbumDirDscIniFile.Image = "" Then
			Exit Sub
		End If
		' An empty viewer setting or "$$$" means the file is opened with the shell's default
		' program. Otherwise "$1" in the viewer command is replaced by the full file path, and
		' exec runs the result.
		If tmpstr = "$$$" Or tmpstr = "" Then
			ShellOpen.Start(curDigiAlbum.AddDescImagePath & DigiAlbumDirDscIniFile.Image)
			Exit Sub
		End If
		If tmpstr <> "" And DigiAlbumDirDscIniFile.Image <> "" Then
			tmpstr = ReplaceString(tmpstr, "$1", curDigiAlbum.AddDescImagePath & DigiAlbumDirDscIniFile.Image)
			res = exec(tmpstr, 1)
		End If
	End Sub
	
	Private Sub CommandUpDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandUpDir.Click
		Dim newpath As String
		
		' Paths always end in "\", so a length of 3 or less is a drive root such as "C:\", which
		' has no parent.
		If Len(curDigiAlbum.AddDescImagePath) > 3 Then
			newpath = curDigiAlbum.AddDescImagePath & "..\"
			SetDirAndDriveControl(newpath, Dir1, Drive1)
		End If
	End Sub
	
	''' <summary>
	''' Saves the old folder and then loads the new one with the image index reset to 0.
	''' </summary>
	Private Sub Dir1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir1.Change
		If Not formLoad Then
			WriteImageDscInfo(curDigiAlbum.AddDescImageIndex)
			WriteDirDscInfo()
			UpdateCurImagePath(True)
		End If
	End Sub
	
	Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
		If Not formLoad Then
			' CurDir on the chosen drive letter gives that drive's current directory, which
			' becomes the directory list's path.
			Dir1.Path = CurDir(Drive1.Items(Drive1.SelectedIndex))
			WriteImageDscInfo(curDigiAlbum.AddDescImageIndex)
			WriteDirDscInfo()
			UpdateCurImagePath(True)
		End If
	End Sub
	
	''' <summary>
	''' Calls UpdateCurImagePath with False so that the stored AddDescImageIndex is kept and the
	''' form reopens on the image shown last.
	''' </summary>
	Private Sub DA_Desc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		formLoad = True
		
		curDigiAlbumHTMLPath = ""
		
		SetDirAndDriveControl(curDigiAlbum.AddDescImagePath, Dir1, Drive1)
		formLoad = False
		formHandler = False
		
		UpdateCurImagePath(False)
		If curDigiAlbum.RotateLoslessAtOriginalLocation <> 0 Then
			Check1.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	
	''' <summary>
	''' Image.FromFile keeps the file locked until the image is disposed, so the image is released
	''' when the form closes.
	''' </summary>
	Private Sub DA_Desc_Load_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		If Image1.Image IsNot Nothing Then
            Image1.Image.Dispose()
		End If
	End Sub
	
	''' <summary>
	''' Opens the original file, not the thumbnail, with the same viewer rule as the chapter
	''' picture.
	''' </summary>
	Private Sub Image1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image1.Click
		Dim path As String
		Dim tmpstr As String
		Dim res As Integer
		
		If (curDigiAlbum.AddDescImageIndex < 0) Or (curDigiAlbum.AddDescImageIndex >= CurImageList.curFileNodeCount) Then
			Exit Sub
		End If
		
		path = ""
		path = curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(curDigiAlbum.AddDescImageIndex)
		tmpstr = curDAIni.ExtViewer
		If tmpstr = "" Or tmpstr = "$$$" Then
			ShellOpen.Start(path)
			Exit Sub
		End If
		tmpstr = ReplaceString(tmpstr, "$1", path)
		res = exec(tmpstr, 1)
	End Sub
	
	''' <summary>
	''' WriteDirDscInfo runs first, while the folder description object still points at the old
	''' folder's file. curDigiAlbumHTMLPath must be set before ReadNewDir, because UpdateImage uses
	''' it to find the thumbnails.
	''' </summary>
	Sub UpdateCurImagePath(ByVal resetImageindex As Boolean)
		
		WriteDirDscInfo()
		If resetImageindex Then
			curDigiAlbum.AddDescImageIndex = 0
		End If
		' The path is the folder the directory list shows.
		' The path always ends in "\", because file names are appended to it directly.
		curDigiAlbum.AddDescImagePath = Dir1.DirList(Dir1.DirListIndex)
		If VB.Right(curDigiAlbum.AddDescImagePath, 1) <> "\" Then
			curDigiAlbum.AddDescImagePath = curDigiAlbum.AddDescImagePath & "\"
		End If
		UpdateDirDscInfo()
		curDigiAlbumHTMLPath = FindDigiAlbumPath(curDigiAlbum.AddDescImagePath)
		ReadNewDir()
		' The thumbnail button appears only when the generated folder contains an index page with
		' the configured extension.
		If (curDigiAlbumHTMLPath <> "") And FileLib.FileExists(curDigiAlbumHTMLPath & "\" & "index" & curDAIni.GenHTMLExt) Then
			ImageShowThumbnails.Visible = True
		Else
			ImageShowThumbnails.Visible = False
		End If
    End Sub
	
	''' <summary>
	''' Loads the folder description into the folder tab. If the file with the configured name can't
	''' be read, "_transalb_.dsc" is read instead, but the path is set back to the configured name
	''' so that the next Save writes under that name.
	''' </summary>
	Sub UpdateDirDscInfo()
		Dim count As Integer
		Dim linklist() As String
		Dim i As Integer
		
		DigiAlbumDirDscIniFile = New DirDscIniFile ' Load image content dsc file
		DigiAlbumDirDscIniFile.setFilePath(curDigiAlbum.AddDescImagePath & curDAIni.DirDscName)
		If DigiAlbumDirDscIniFile.Read < 0 Then
			DigiAlbumDirDscIniFile.setFilePath(curDigiAlbum.AddDescImagePath & "_transalb_.dsc")
			DigiAlbumDirDscIniFile.Read()
			DigiAlbumDirDscIniFile.setFilePath(curDigiAlbum.AddDescImagePath & curDAIni.DirDscName)
		End If
		LabelDirTitle.Text = DigiAlbumDirDscIniFile.Title
		TextTab3Title.Text = DigiAlbumDirDscIniFile.Title
		TextTab3Description.Text = DigiAlbumDirDscIniFile.Description
		If DigiAlbumDirDscIniFile.Image = "" Then
			LabelTab3PictureName.Text = "<Keines>"
		Else
			LabelTab3PictureName.Text = DigiAlbumDirDscIniFile.Image
		End If
		
		ListBoxXLinks.Items.Clear()
		' The links are stored as one string separated by CRLF; empty pieces are dropped.
		linklist = Split(DigiAlbumDirDscIniFile.XLinks, vbCrLf)
		For i = 0 To linklist.Length - 1
			If linklist(i) <> "" Then
                ListBoxXLinks.Items.Add(linklist(i))
			End If
		Next
	End Sub
	
	''' <summary>
	''' Copies the folder tab into the description object and saves it. It saves on each call, even
	''' when nothing changed.
	''' </summary>
	Sub WriteDirDscInfo()
		Dim linkstr As String
		Dim i As Integer
		Dim res As Integer
		
		If DigiAlbumDirDscIniFile Is Nothing Then
            Exit Sub
		End If
        
		GetDirDscInfoFromForm(DigiAlbumDirDscIniFile.Title, DigiAlbumDirDscIniFile.Description)
		
		linkstr = ""
		' Joins the list items with CRLF, the reverse of the split in UpdateDirDscInfo.
		For i = 0 To ListBoxXLinks.Items.Count - 1
			If linkstr <> "" Then
                linkstr = linkstr & vbCrLf
			End If
                linkstr = linkstr & ListBoxXLinks.Items(i).ToString
		Next
		DigiAlbumDirDscIniFile.XLinks = linkstr
		res = DigiAlbumDirDscIniFile.Save()
	End Sub
	
	Sub GetDirDscInfoFromForm(ByRef title As String, ByRef desc As String)
		title = TextTab3Title.Text
		desc = TextTab3Description.Text
	End Sub
	
	''' <summary>
	''' Lists the plain files of the folder and keeps those whose type ImgLib recognises, that is,
	''' whose result is not -1. The combo labels count from 1, for example "1: pic.jpg" for index 0.
	''' </summary>
	Sub ReadNewDir()
		Dim imgchildlist As FileLib.T_FileNodeList
		Dim i As Integer
		
		imgchildlist.Initialize(MaxFilesInDir)
		CurImageList.Initialize(MaxFilesInDir)
		FileLib.ReadDir(curDigiAlbum.AddDescImagePath, "", FileAttribute.Normal, imgchildlist)
		
		For i = 0 To imgchildlist.curFileNodeCount - 1
			If ImgLib.ImgLib_GetFileImageType(imgchildlist.FileNodes(i)) <> -1 Then
				CurImageList.Add(imgchildlist.FileNodes(i))
			End If
		Next 
		
		Combo1.Items.Clear()
		If CurImageList.curFileNodeCount > 0 Then
			For i = 0 To CurImageList.curFileNodeCount - 1
				Combo1.Items.Add(CStr(i + 1) & ": " & CurImageList.FileNodes(i))
			Next 
		End If
		
		' The old index is kept even when it is past the end of the new list; UpdateImage then
		' blanks the display instead of failing.
		UpdateImage(curDigiAlbum.AddDescImageIndex)
		
	End Sub
	
	''' <summary>
	''' Makes NewImageIndex the current image and fills the display. Every error jumps to L0, so an
	''' unreadable image just leaves the picture empty.
	''' </summary>
	Sub UpdateImage(ByRef NewImageIndex As Integer)
		Dim imf As String
		Dim imd As String
		Dim tmpfltypestr As String
		Dim i As Integer
		Dim ai As GenAlbum.T_ImageInfo
		Dim schemefile As String
		On Error GoTo L0
		
		curDigiAlbum.AddDescImageIndex = NewImageIndex
		formHandler = True
		If (curDigiAlbum.AddDescImageIndex >= 0) And (curDigiAlbum.AddDescImageIndex < Combo1.Items.Count) Then
			Combo1.SelectedIndex = curDigiAlbum.AddDescImageIndex
		Else
			Combo1.SelectedIndex = -1
		End If
		formHandler = False
		' Disposing the old image releases its file lock before another file is loaded or the file
		' is rotated.
		If Image1.Image IsNot Nothing Then Image1.Image.Dispose()
		Image1.Image = Nothing
		
		If (curDigiAlbum.AddDescImageIndex < 0) Or (curDigiAlbum.AddDescImageIndex >= CurImageList.curFileNodeCount) Then
			Label1.Text = ""
			TextTab1ExifData.Text = ""
			PutDscInfoToForm("", "", "")
			PutDscExtInfoToForm(0, 0, 0, 0, "")
			LabelExif.Visible = False
			TextTab1ExifData.Visible = False
			CheckTakeDateFromFilename.Visible = False
			Exit Sub
		End If
		
		' Str puts a leading space before positive numbers, and Mid(..., 2) removes it. For
		' example, index 2 of 12 images gives "3/12".
		Label1.Text = Mid(Str(curDigiAlbum.AddDescImageIndex + 1), 2) & "/" & Mid(Str(CurImageList.curFileNodeCount), 2)
		imd = GetExifInfoString(curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(curDigiAlbum.AddDescImageIndex))
		If imd <> "" Then
			TextTab1ExifData.Text = imd
			LabelExif.Visible = True
			TextTab1ExifData.Visible = True
			' Without EXIF data, the option to take the date from the file name is offered
			' instead.
			CheckTakeDateFromFilename.Visible = False
		Else
			LabelExif.Visible = False
			TextTab1ExifData.Visible = False
			CheckTakeDateFromFilename.Visible = True
		End If
		' ShowDscInfo puts the stored rotation into the option buttons before the thumbnail
		' search, so GetCurRot below builds the thumbnail name with that rotation.
		ShowDscInfo(curDigiAlbum.AddDescImageIndex)
		
		imd = ""
		ai = New GenAlbum.T_ImageInfo
		schemefile = ""
		If curDigiAlbumHTMLPath <> "" Then
			' Tries each album configuration in turn and builds the expected thumbnail path from
			' the size of its first scaled scheme. The first file that exists is used.
			For i = 1 To DigiAlbumConfigs.getAlbumConfigCount
				ai.rotation = GetCurRot()
				ai.origImgSize.width = 1
				ai.origImgSize.height = 1
				ai.filename = CurImageList.FileNodes(curDigiAlbum.AddDescImageIndex)
				FileLib.SplitExtension(ai.filename, schemefile)
				ai.ext = schemefile
				imd = curDigiAlbumHTMLPath & "\" & EvalImageDirName((DigiAlbumConfigs.getAC(i)).scaledSchemes(1).thumbnailsize.width, (DigiAlbumConfigs.getAC(i)).scaledSchemes(1).thumbnailsize.height) & "\" & EvalScaledImageName(ai, (DigiAlbumConfigs.getAC(i)).scaledSchemes(1).thumbnailsize)
				
				If Not FileLib.FileExists(imd) Then
					imd = ""
				Else
					Exit For
				End If
			Next 
		End If
		If imd <> "" Then
			' A thumbnail older than the original is not used; the original is shown instead.
			If FileLib.FileLastWriteDateCompareFirstParmIsNewer(curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(curDigiAlbum.AddDescImageIndex), imd) Then
				imd = ""
			End If
		End If
        
		If imd = "" Then
			imd = curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(curDigiAlbum.AddDescImageIndex)
		End If
		
		' Backslashes become forward slashes before the file is loaded.
		Image1.Image = System.Drawing.Image.FromFile(Replace(imd, "\", "/"))
L0: 
	End Sub
	
	''' <summary>
	''' Looks under the generated root for the longest tail of srcpathname that exists as a folder.
	''' For example, "C:\P\A\B\" becomes "C:\P\A\B\.", and the tails tried are "P\A\B\.", "A\B\.",
	''' "B\." and finally ".", which is the generated root itself. Paths shorter than 3 characters
	''' give an empty result.
	''' </summary>
	Function FindDigiAlbumPath(ByVal srcpathname As String) As String
		Dim i As Integer
		Dim tmppath As String
		Dim digialbumpath As String
		
		digialbumpath = ""
		If Len(srcpathname) < 3 Then
			FindDigiAlbumPath = digialbumpath
			Exit Function
		End If
		If VB.Right(srcpathname, 1) = "\" Then
			srcpathname = srcpathname & "."
		End If
		i = 1
		While True
			i = InStr(i, srcpathname, "\")
			If i = 0 Then
				Exit While
			End If
			tmppath = curDigiAlbum.GenAlbumDestPath & curDAIni.GenRoot & "\" & Mid(srcpathname, i + 1)
			If FileLib.IsFileDir(tmppath) Then
				digialbumpath = tmppath
				Exit While
			End If
			i = i + 1
		End While
		
		FindDigiAlbumPath = digialbumpath
	End Function
	
	''' <summary>
	''' Dumps the EXIF data to a temporary file and keeps only the wanted tags. From each matching
	''' line it keeps the text after "] ", and it joins these parts with newlines. If the dump can't
	''' be opened, the result is empty.
	''' </summary>
	Function GetExifInfoString(ByRef imagefilename As String) As String
		Dim res As Integer
		Dim tmpfltypestr As String
		Dim rets As String
		Dim rstr As String
		Dim handle As Integer
		Dim instr2 As String
		Dim i As Integer
		Dim exifpath As String
		
		GetExifInfoString = ""
		exifpath = EvalTempPathFileName()
		res = exif.ExifLib_DumpInfoToFile(imagefilename, exifpath)
		rets = ""
		handle = FileLib.OpenTextInputFile(exifpath)
		If handle < 0 Then
			Exit Function
		End If
		Do 
			If EOF(handle) Then
				Exit Do
			End If
			instr2 = LineInput(handle)
			i = InStr(instr2, "] ")
			If (i > 1) Then
				' Each tag name must be followed by a space, so "Make " does not match
				' "MakerNote". A tag can appear anywhere in the line, but the line must contain "]
				' " after its first character.
				If (InStr(instr2, "Make ") <> 0) Or (InStr(instr2, "DateTimeOriginal ") <> 0) Or (InStr(instr2, "ExposureTime ") <> 0) Or (InStr(instr2, "FNumber ") <> 0) Or (InStr(instr2, "ISOSpeedRatings ") <> 0) Or (InStr(instr2, "MaxApertureValue ") <> 0) Or (InStr(instr2, "Flash ") <> 0) Or (InStr(instr2, "FocalLength ") <> 0) Then
					If rets <> "" Then
						rets = rets & ControlChars.NewLine
					End If
					rets = rets & Mid(instr2, i + 2)
				End If
			End If
		Loop 
		FileClose(handle)
		' The temporary file is deleted after reading. If the open fails, the function returns
		' early and the file is not deleted.
		DeleteFile(exifpath)
		GetExifInfoString = rets
	End Function
	
	''' <summary>
	''' The .dsc file sits beside the image and has the same base name; for example, "pic.jpg" gives
	''' "pic.dsc".
	''' </summary>
	Sub ShowDscInfo(ByRef ImageIndex As Integer)
		Dim dscfile As String
		Dim oinifile As String
		Dim i As Integer
		Dim fnw As String
		Dim tmpfltypestr As String
		
		tmpfltypestr = ""
		dscfile = SplitExtension(curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(ImageIndex), tmpfltypestr) & ".dsc"
		DigiAlbumImageDscIniFile = New ImageDscIniFile ' Load image content dsc file
		DigiAlbumImageDscIniFile.setFilePath(dscfile)
		i = DigiAlbumImageDscIniFile.Read()
		PutDscInfoToForm(DigiAlbumImageDscIniFile.Title, DigiAlbumImageDscIniFile.Description, DigiAlbumImageDscIniFile.Keys)
		PutDscExtInfoToForm(DigiAlbumImageDscIniFile.Quality, DigiAlbumImageDscIniFile.Originality, DigiAlbumImageDscIniFile.Rotation, DigiAlbumImageDscIniFile.TakeDateFromFilename, DigiAlbumImageDscIniFile.AddLink)
	End Sub
	
	''' <summary>
	''' The guard checks the current index; every caller in this form passes that same index. The
	''' form values go into the object that ShowDscInfo loaded for this image, so the two must refer
	''' to the same image.
	''' </summary>
	Sub WriteImageDscInfo(ByRef ImageIndex As Integer)
		Dim dscfile As String
		Dim oinifile As String
		Dim i As Integer
		Dim rot As Integer
		Dim res As Integer
		Dim tmpfltypestr As String
		Dim tmpfn As String
		
		If (curDigiAlbum.AddDescImageIndex < 0) Or (curDigiAlbum.AddDescImageIndex >= CurImageList.curFileNodeCount) Then
			Exit Sub
		End If
		
		GetDscInfoFromForm(DigiAlbumImageDscIniFile.Title, DigiAlbumImageDscIniFile.Description, DigiAlbumImageDscIniFile.Keys, DigiAlbumImageDscIniFile.Quality, DigiAlbumImageDscIniFile.Originality, DigiAlbumImageDscIniFile.Rotation, DigiAlbumImageDscIniFile.TakeDateFromFilename, DigiAlbumImageDscIniFile.AddLink)
		tmpfltypestr = ""
		' SplitExtension returns the extension in tmpfltypestr, for example ".jpg", and the check
		' below uses it.
		dscfile = SplitExtension(curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(ImageIndex), tmpfltypestr) & ".dsc"
		
		' The rotation checkbox is stored in curDigiAlbum, so the setting carries over to the next
		' time the form is opened.
		If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
			rot = 1
		Else
			rot = 0
		End If
		If rot <> curDigiAlbum.RotateLoslessAtOriginalLocation Then
			curDigiAlbum.RotateLoslessAtOriginalLocation = rot
		End If
		' Lossless rotation runs only with the checkbox on, a nonzero rotation and the extension
		' ".jpg" in any case. If it succeeds, 0 is saved as the rotation.
		If (curDigiAlbum.RotateLoslessAtOriginalLocation) And (DigiAlbumImageDscIniFile.Rotation <> 0) And (LCase(tmpfltypestr) = ".jpg") Then
			If Image1.Image IsNot Nothing Then Image1.Image.Dispose()
			tmpfn = curDigiAlbum.AddDescImagePath & CurImageList.FileNodes(ImageIndex)
			If Not RotateJPEGFile(tmpfn, DigiAlbumImageDscIniFile.Rotation) Then
				DigiAlbumImageDscIniFile.Rotation = 0
				' The form shows no rotation either, so a later save does not turn the file again.
				PutDscExtInfoToForm(DigiAlbumImageDscIniFile.Quality, DigiAlbumImageDscIniFile.Originality, 0, -1, TextTab2AddLink.Text)
			End If
		End If
		i = DigiAlbumImageDscIniFile.Save()
	End Sub
	
	''' <summary>
	''' Stored text marks line breaks with "&lt;br&gt;"; these become CRLF for the text boxes. The
	''' label shows "title - description", with the separator only when both are present.
	''' </summary>
	Sub PutDscInfoToForm(ByVal title As String, ByVal desc As String, ByVal keys As String)
		Dim tmps As String
		
		title = ReplaceString(title, "<br>", vbCrLf)
		desc = ReplaceString(desc, "<br>", vbCrLf)
		keys = ReplaceString(keys, "<br>", vbCrLf)
		TextTab1Title.Text = title
		TextTab1Description.Text = desc
		TextTab1Keys.Text = keys
		
		tmps = title
		If (tmps <> "") And (desc <> "") Then
			tmps = tmps & " - "
		End If
        tmps = tmps & desc
        LabelImageDesc.Text = tmps
	End Sub
	
	''' <summary>
	''' Clears each option group and then checks the one that matches the value. Quality and
	''' originality outside 1 to 6, and rotations other than 90, -90 and 180, leave their whole
	''' group unchecked. For the date option, -1 leaves the checkbox as it is, 1 checks it, and any
	''' other value unchecks it.
	''' </summary>
	Sub PutDscExtInfoToForm(ByVal qual As Integer, ByVal orig As Integer, ByVal rot As Integer, ByVal takedatefromfilename As Integer, ByRef addlink As String)
		OptionQ1.Checked = False
		OptionQ2.Checked = False
		OptionQ3.Checked = False
		OptionQ4.Checked = False
		OptionQ5.Checked = False
		OptionQ6.Checked = False
		If qual = 1 Then
			OptionQ1.Checked = True
		ElseIf qual = 2 Then 
			OptionQ2.Checked = True
		ElseIf qual = 3 Then 
			OptionQ3.Checked = True
		ElseIf qual = 4 Then 
			OptionQ4.Checked = True
		ElseIf qual = 5 Then 
			OptionQ5.Checked = True
		ElseIf qual = 6 Then 
			OptionQ6.Checked = True
		End If
		OptionO1.Checked = False
		OptionO2.Checked = False
		OptionO3.Checked = False
		OptionO4.Checked = False
		OptionO5.Checked = False
		OptionO6.Checked = False
		If orig = 1 Then
			OptionO1.Checked = True
		ElseIf orig = 2 Then 
			OptionO2.Checked = True
		ElseIf orig = 3 Then 
			OptionO3.Checked = True
		ElseIf orig = 4 Then 
			OptionO4.Checked = True
		ElseIf orig = 5 Then 
			OptionO5.Checked = True
		ElseIf orig = 6 Then 
			OptionO6.Checked = True
		End If
		OptionRP90.Checked = False
		OptionRM90.Checked = False
		OptionR180.Checked = False
		If rot = 90 Then
			OptionRP90.Checked = True
		ElseIf rot = -90 Then 
			OptionRM90.Checked = True
		ElseIf rot = 180 Then 
			OptionR180.Checked = True
		End If
		If takedatefromfilename <> -1 Then
			CheckTakeDateFromFilename.CheckState = System.Windows.Forms.CheckState.Unchecked
			If takedatefromfilename = 1 Then
				CheckTakeDateFromFilename.CheckState = System.Windows.Forms.CheckState.Checked
			End If
		End If
		TextTab2AddLink.Text = addlink
	End Sub
	
	''' <summary>
	''' Reads the form back into the .dsc fields, the reverse of the two Put methods. A group with
	''' no option checked gives 0.
	''' </summary>
	Sub GetDscInfoFromForm(ByRef title As String, ByRef desc As String, ByRef keys As String, ByRef qual As Integer, ByRef orig As Integer, ByRef rot As Integer, ByRef takedatefromfilename As Integer, ByRef addlink As String)
		title = TextTab1Title.Text
		desc = TextTab1Description.Text
		keys = TextTab1Keys.Text
		qual = 0
		If OptionQ1.Checked Then
			qual = 1
		ElseIf OptionQ2.Checked Then
			qual = 2
		ElseIf OptionQ3.Checked Then
			qual = 3
		ElseIf OptionQ4.Checked Then
			qual = 4
		ElseIf OptionQ5.Checked Then
			qual = 5
		ElseIf OptionQ6.Checked Then
			qual = 6
		End If
		orig = 0
		If OptionO1.Checked Then
			orig = 1
		ElseIf OptionO2.Checked Then
			orig = 2
		ElseIf OptionO3.Checked Then
			orig = 3
		ElseIf OptionO4.Checked Then
			orig = 4
		ElseIf OptionO5.Checked Then
			orig = 5
		ElseIf OptionO6.Checked Then
			orig = 6
		End If
		rot = GetCurRot()
		takedatefromfilename = 0
		If CheckTakeDateFromFilename.CheckState = System.Windows.Forms.CheckState.Checked Then
			takedatefromfilename = 1
		End If
		addlink = TextTab2AddLink.Text
	End Sub
	
	''' <summary>
	''' The rotation in degrees from the option buttons; none checked gives 0.
	''' </summary>
	Function GetCurRot() As Integer
		Dim rot As Integer
		
		rot = 0
		If OptionRP90.Checked Then
			rot = 90
		ElseIf OptionRM90.Checked Then 
			rot = -90
		ElseIf OptionR180.Checked Then 
			rot = 180
		End If
		GetCurRot = rot
	End Function
	
	''' <summary>
	''' Opens the generated index page of the matching album folder with the shell.
	''' </summary>
	Private Sub ImageShowThumbnails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImageShowThumbnails.Click
		
		Dim tmpfn As String
		
		If curDigiAlbumHTMLPath <> "" Then
			tmpfn = curDigiAlbumHTMLPath & "\" & "index" & curDAIni.GenHTMLExt
			If FileLib.FileExists(tmpfn) Then
				ShellOpen.Start(curDigiAlbumHTMLPath & "\" & "index" & curDAIni.GenHTMLExt)
			Else
                MsgBox("""" & curDigiAlbumHTMLPath & "\" & "index" & curDAIni.GenHTMLExt & """ not found!")
			End If
		Else 
			MsgBox("No HTML Path set! (Call Generate HTML Pages Dialog and go to destination directory!)")
		End If
		
	End Sub
	
	''' <summary>
	''' Rereads the folder's image list without saving and keeps the current index.
	''' </summary>
	Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.Click
		
		ReadNewDir()
		
	End Sub
	
	Private Sub TabStrip1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
	End Sub
	
	''' <summary>
	''' While the user types, the label shows only the description, not the "title - description"
	''' form that PutDscInfoToForm sets.
	''' </summary>
	Private Sub TextTab1Description_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextTab1Description.TextChanged
        LabelImageDesc.Text = TextTab1Description.Text
	End Sub
	
	Private Sub TextTab3Title_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextTab3Title.TextChanged
		LabelDirTitle.Text = TextTab3Title.Text
	End Sub
	
    ''' <summary>
    ''' Adds a sub-chapter folder, stored relative to the image folder. The dialog starts at the
    ''' last link in the list, resolved against the image folder. The list is saved only the next
    ''' time WriteDirDscInfo runs.
    ''' </summary>
    Private Sub ButtonAddXLink_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAddXLink.Click
        Dim fbd As New FolderBrowserDialog
        fbd.Description = "Hinzufügen eines Unterkapitels für " & curDigiAlbum.AddDescImagePath
        fbd.ShowNewFolderButton = False
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        fbd.SelectedPath = curDigiAlbum.AddDescImagePath
        If (ListBoxXLinks.Items.Count > 0) Then
            fbd.SelectedPath = ExtConcatPathname(curDigiAlbum.AddDescImagePath, ListBoxXLinks.Items(ListBoxXLinks.Items.Count - 1).ToString)
        End If
        If fbd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ListBoxXLinks.Items.Add(EvalRelLink(curDigiAlbum.AddDescImagePath, Replace(fbd.SelectedPath, "/", "\")))
        End If
    End Sub

    Private Sub ButtonDelXLinkList_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDelXLinkList.Click
        ' With nothing selected the index is -1, and nothing is removed.
        Dim selIndex = ListBoxXLinks.SelectedIndex
        If (selIndex >= 0) Then
            ListBoxXLinks.Items.RemoveAt(selIndex)
        End If
	End Sub
End Class
