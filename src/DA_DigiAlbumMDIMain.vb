' Main window of the album tool: it shows and edits the current album's paths and name, opens the
' dialogs that collect settings, and runs media import, EXIF date adjustment, album generation and
' index print on background workers. Each long task creates a fresh BackgroundWorker, starts it
' with a parameter built from init.curDigiAlbum, and then blocks in a modal progress dialog that
' the worker's completion handler closes. The text boxes and init.curDigiAlbum are kept in step in
' both directions: redraw_maindialog copies album fields into the boxes, and each box's
' TextChanged handler writes back. Album files are loaded, saved and tracked in a recent-files
' list, and checksave_album runs before any step that replaces or abandons the current album.
Option Strict Off
Option Explicit On

Friend Class DA_DigiAlbumMDIMain
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Settings passed to GenAlbum.GenerateAlbum; refreshed from the current album by
    ''' CheckAndFillFromCurAlbum right before each generation or index-print run.
    ''' </summary>
    Public GenAlbumParam As init.T_GenAlbum
	
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below stay attached when a new worker instance is
    ''' assigned for each run.
    ''' </summary>
    Private WithEvents BackgroundWorker_GenAlbum As System.ComponentModel.BackgroundWorker
    Private WithEvents BackgroundWorker_ImportMedia As System.ComponentModel.BackgroundWorker
    Private WithEvents BackgroundWorker_AdjustExif As System.ComponentModel.BackgroundWorker
    Private WithEvents BackgroundWorker_IndexPrint As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Recent-album list shown in the File menu; entry 1 is the most recently added path, used for
    ''' the startup prompt and as the Save As start location.
    ''' </summary>
    Private WithEvents m_MruList As MruList
    ''' <summary>
    ''' Used by UpdateLog to re-enter itself on the UI thread when called from a worker.
    ''' </summary>
    Delegate Sub UpdateLog_CallBack(ByVal newlogstring As String)
    Private Sub DA_DigiAlbumMDIMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Setting both limits to the current size keeps the window at its designed size.
        MinimumSize = Size
        MaximumSize = Size

        ' The window is registered with init before DigiAlbumInit runs.
        init.theDAMainWindow = Me

        ' The list must exist before DigiAlbumInit, the GetEntry calls below and any load_album
        ' call.
        m_MruList = New MruList("DigiAlbum", mnuFile, 10)

        init.DigiAlbumInit()
        ' In command-line mode no prompt is shown; otherwise the last album is offered only if the
        ' list has a first entry.
        If init.commandLineMode = False Then
            If m_MruList.GetEntry(1) <> "" Then
                ' MsgBox returns 6 for Yes, so only a Yes answer loads the album.
                If 6 = MsgBox("Letztes gespeichertes Album " & m_MruList.GetEntry(1) & " laden?", MsgBoxStyle.YesNo) Then
                    load_album(m_MruList.GetEntry(1))
                End If

            End If

        End If
        ' Runs whether or not an album was loaded, so the boxes show whatever curDigiAlbum holds
        ' after DigiAlbumInit.
        redraw_maindialog()
    End Sub

    ''' <summary>
    ''' Setting a box's text raises its TextChanged handler when the text changes, which writes the
    ''' value back; TextBoxGenHTMLSrc shows ImportMediaFilesDestPath but its handler stores
    ''' GenAlbumSourcePath, so a redraw copies the import destination into the album source path.
    ''' </summary>
    Private Sub redraw_maindialog()
        TextBoxImportMediaSrc.Text = init.curDigiAlbum.ImportMediaFilesSourcePath
        TextBoxGenHTMLSrc.Text = init.curDigiAlbum.ImportMediaFilesDestPath
        TextBoxGenHTMLDest.Text = init.curDigiAlbum.GenAlbumDestPath
        TextBoxAlbumName.Text = init.curDigiAlbum.Albumname
    End Sub

    ''' <summary>
    ''' Runs on a worker thread; the argument is the T_ExifAdjustDateTimeParam built in
    ''' mnuAEXIF_Click.
    ''' </summary>
    Private Sub BackgroundWorkerAdjustExif_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_AdjustExif.DoWork
        Dim param As T_ExifAdjustDateTimeParam
        Dim arg As Object = e.Argument
        param = arg
        AdjustExifFiles(param)
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started the worker, so the message box and
    ''' the closing of the modal progress dialog happen on the UI thread; an exception thrown in
    ''' DoWork arrives here as e.Error.
    ''' </summary>
    Private Sub BackgroundWorkerAdjustExif_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_AdjustExif.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(e.Error.Message)
        End If
        theDAProgressDialog.ForceClose()

    End Sub
    ''' <summary>
    ''' Does nothing until DigiAlbumInitialized is set; the import dialog may change album paths, so
    ''' the window is redrawn before checking its result.
    ''' </summary>
    Public Sub do_import()
        If DigiAlbumInitialized = False Then
            Exit Sub
        End If

        Dim DA_ImportMediaFilesWindow As New DA_ImportMediaFiles
        DA_ImportMediaFilesWindow.ShowDialog()

        redraw_maindialog()

        ' The dialog reports its outcome through the shared DigiAlbumImportMediaFilesRet string;
        ' only "OK" starts the import.
        If DigiAlbumImportMediaFilesRet = "OK" Then
            do_import_work()
        End If
    End Sub
    ''' <summary>
    ''' Source and destination are read from the album at call time, so values typed into the boxes
    ''' or chosen in the dialog are used.
    ''' </summary>
    Public Sub do_import_work()

        Dim pathsrcdst As GenAlbum.T_PathSrcDst
        pathsrcdst.src = init.curDigiAlbum.ImportMediaFilesSourcePath
        pathsrcdst.dst = init.curDigiAlbum.ImportMediaFilesDestPath

        BackgroundWorker_ImportMedia = New System.ComponentModel.BackgroundWorker
        ' The worker is started before ShowDialog because ShowDialog blocks until the completion
        ' handler calls ForceClose.
        BackgroundWorker_ImportMedia.RunWorkerAsync(pathsrcdst)
        theDAProgressDialog = New DAProgress
        theDAProgressDialog.ShowDialog()


    End Sub
    ''' <summary>
    ''' Runs ImportMediaFiles off the UI thread; any log updates from it must go through UpdateLog.
    ''' </summary>
    Private Sub BackgroundWorkerImportMedia_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_ImportMedia.DoWork
        Dim PathSrcDstParam As GenAlbum.T_PathSrcDst
        Dim arg As Object = e.Argument
        PathSrcDstParam = arg
        ImportMediaFiles(PathSrcDstParam)

    End Sub
    Private Sub BackgroundWorkerImportMedia_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_ImportMedia.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(e.Error.Message)
        End If
        theDAProgressDialog.ForceClose()

    End Sub

    Public Sub mnuIAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuIAbout.Click

        Dim aboutwindow As New DA_About
        aboutwindow.ShowDialog()

    End Sub

    Public Sub mnuIHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuIHelp.Click
        do_help()
    End Sub


    Private Sub PictureAddDesc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If DigiAlbumInitialized = False Then
            Return
        End If
        do_adddesc()

    End Sub

    ''' <summary>
    ''' Same path as the Generate button: init check, settings dialog, then generation only on "OK".
    ''' </summary>
    Private Sub PictureGenHTML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        do_genalbum()

    End Sub

    Private Sub PictureHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        do_help()

    End Sub
    Private Sub do_help()
        ShellOpen.Start(DigiAlbumDocDir & "digialbum.chm")
    End Sub
    ''' <summary>
    ''' The description dialog edits the album directly, so the main window is redrawn afterwards.
    ''' </summary>
    Private Sub do_adddesc()

        If DigiAlbumInitialized = False Then
            Exit Sub
        End If


        Dim desc_window As New DA_Desc
        desc_window.ShowDialog()

        redraw_maindialog()


    End Sub
    Private Sub do_genalbum()
        If DigiAlbumInitialized = False Then
            Exit Sub
        End If


        ' Passing False clears indexMode on the album before the settings dialog opens, so a
        ' normal album is generated even after an index print.
        Dim ret As String = StartGenAlbumDialog(False)

        redraw_maindialog()

        If ret = "OK" Then
            do_genalbum_work()
        End If

    End Sub
    ''' <summary>
    ''' Same worker and progress-dialog sequence as do_import_work, using GenAlbumParam as the
    ''' argument.
    ''' </summary>
    Public Function do_genalbum_work() As Integer

        GenAlbumParam.CheckAndFillFromCurAlbum()

        BackgroundWorker_GenAlbum = New System.ComponentModel.BackgroundWorker
        BackgroundWorker_GenAlbum.RunWorkerAsync(GenAlbumParam)
        theDAProgressDialog = New DAProgress
        theDAProgressDialog.ShowDialog()

    End Function

    ''' <summary>
    ''' Stores the mode flag on the current album, shows the modal generation dialog, and returns
    ''' the result string the dialog leaves in init.GenAlbumRet.
    ''' </summary>
    Private Function StartGenAlbumDialog(ByRef indexmode As Boolean) As String
        init.curDigiAlbum.indexMode = indexmode
        Dim retstring As String = ""

        Dim genalbumwindow As New DA_GenAlbum

        genalbumwindow.ShowDialog()

        retstring = init.GenAlbumRet

        StartGenAlbumDialog = retstring

    End Function

    ''' <summary>
    ''' Runs the same GenerateAlbum as do_genalbum_work, after setting index mode on curDigiAlbum.
    ''' </summary>
    Public Function do_indexprint_work() As Integer

        ' Set again here because this method can be called without StartGenAlbumDialog(True)
        ' having run first.
        init.curDigiAlbum.indexMode = True
        GenAlbumParam.CheckAndFillFromCurAlbum()

        BackgroundWorker_IndexPrint = New System.ComponentModel.BackgroundWorker
        BackgroundWorker_IndexPrint.RunWorkerAsync(GenAlbumParam)
        theDAProgressDialog = New DAProgress
        theDAProgressDialog.ShowDialog()

    End Function
    ''' <summary>
    ''' Same work as BackgroundWorkerGenAlbum_DoWork; the index behaviour comes from the indexMode
    ''' flag read by CheckAndFillFromCurAlbum.
    ''' </summary>
    Private Sub BackgroundWorker_IndexPrint_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_IndexPrint.DoWork
        Dim param As init.T_GenAlbum
        Dim arg As Object = e.Argument
        param = arg
        GenAlbum.GenerateAlbum(param)
    End Sub

    Private Sub BackgroundWorkerIndexPrint_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_IndexPrint.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(e.Error.Message)
        End If
        theDAProgressDialog.ForceClose()
    End Sub

    ''' <summary>
    ''' Writes 1, 2 and 3 to the log with a one-second pause after each, about three seconds in all.
    ''' </summary>
    Private Sub test_do_work()
        Dim i As Integer
        For i = 1 To 3

            init.Log.Write(StrInt(i))
            ExecAndWait.Sleep(1000)

        Next i
    End Sub
    Private Sub BackgroundWorkerGenAlbum_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_GenAlbum.DoWork
        Dim param As init.T_GenAlbum
        Dim arg As Object = e.Argument
        param = arg
        GenAlbum.GenerateAlbum(param)

    End Sub
    Private Sub BackgroundWorkerGenAlbum_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_GenAlbum.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(e.Error.Message)
        End If
        theDAProgressDialog.ForceClose()
    End Sub

    ''' <summary>
    ''' Fires on user typing and on redraw_maindialog; see the note at redraw_maindialog for why
    ''' this box feeds GenAlbumSourcePath.
    ''' </summary>
    Private Sub TextBoxGenHTMLSrc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxGenHTMLSrc.TextChanged
        init.curDigiAlbum.GenAlbumSourcePath = TextBoxGenHTMLSrc.Text
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImport.Click
        do_import()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddDesc.Click

        do_adddesc()


    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGenHTML.Click

        do_genalbum()
    End Sub

    Public Sub ResetLog()
        TextLog.Text = ""

    End Sub

    ''' <summary>
    ''' Safe to call from worker threads: if not on the UI thread it calls itself through Invoke,
    ''' which waits until the UI thread has applied the update.
    ''' </summary>
    Public Sub UpdateLog(ByVal newlogstring As String)
        If Me.InvokeRequired Then
            Dim d As New UpdateLog_CallBack(AddressOf UpdateLog)
            Me.Invoke(d, New Object() {newlogstring})
        Else
            ' The whole log text is replaced, not appended, so callers pass the full log each
            ' time.
            TextLog.Text = newlogstring
            ' Putting the caret at the end and scrolling to it keeps the newest log lines visible.
            TextLog.SelectionStart = Len(newlogstring)

            TextBoxAlbumName.TabIndex = 0
            TextLog.ScrollToCaret()
        End If
    End Sub

    Private Sub mnuFEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFEnd.Click
        ' End skips FormClosing, so the album is checked and saved here first.
        checksave_album()
        End
    End Sub

    Private Sub TextBoxGenHTMLDest_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxGenHTMLDest.TextChanged
        init.curDigiAlbum.GenAlbumDestPath = TextBoxGenHTMLDest.Text
    End Sub


    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        do_help()

    End Sub

    Private Sub DA_DigiAlbumMDIMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Opens the EXIF date-time dialog; on "OK" the adjustment runs on a worker with the folder and
    ''' offset the dialog stored on the album.
    ''' </summary>
    Private Sub mnuAEXIF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAEXIF.Click

        If DigiAlbumInitialized = False Then
            Exit Sub
        End If

        Dim ExifAdjustDateTimeWindow As New DA_ExifAdjustDateTime

        ExifAdjustDateTimeWindow.ShowDialog()

        redraw_maindialog()
        If DigiAlbumExifAdjustDateTimeRet = "OK" Then
            Dim PathOffsetParam As T_ExifAdjustDateTimeParam
            PathOffsetParam.path = curDigiAlbum.ExifAdjustDateTimePath
            PathOffsetParam.offset = curDigiAlbum.ExifDateTimeOffset
            BackgroundWorker_AdjustExif = New System.ComponentModel.BackgroundWorker
            BackgroundWorker_AdjustExif.RunWorkerAsync(PathOffsetParam)
            theDAProgressDialog = New DAProgress
            theDAProgressDialog.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Opens the folder picker at the current import source path; the album is only changed when
    ''' the user confirms with OK.
    ''' </summary>
    Private Sub ButtonImportMediaSrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImportMediaSrc.Click
        Dim f_browser As New FolderBrowserDialog

        f_browser.Description = "Quell-Verzeichnis für Import von Media-Dateien (Speicherkarte etc.)"
        f_browser.ShowNewFolderButton = False
        f_browser.RootFolder = Environment.SpecialFolder.MyComputer
        f_browser.SelectedPath = init.curDigiAlbum.ImportMediaFilesSourcePath
        If f_browser.ShowDialog = Windows.Forms.DialogResult.OK Then
            curDigiAlbum.ImportMediaFilesSourcePath = f_browser.SelectedPath
            TextBoxImportMediaSrc.Text = f_browser.SelectedPath

        End If

    End Sub

    ''' <summary>
    ''' This box holds the import destination, which also serves as the album source (see
    ''' redraw_maindialog); new folders may be created.
    ''' </summary>
    Private Sub ButtonGenHTMLSrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGenHTMLSrc.Click
        Dim f_browser As New FolderBrowserDialog

        f_browser.Description = "Ziel-Verzeichnis für Import von Media-Dateien (= Ablage für Mediendateien)"
        f_browser.ShowNewFolderButton = True
        f_browser.RootFolder = Environment.SpecialFolder.MyComputer
        f_browser.SelectedPath = init.curDigiAlbum.ImportMediaFilesDestPath
        If f_browser.ShowDialog = Windows.Forms.DialogResult.OK Then
            curDigiAlbum.ImportMediaFilesDestPath = f_browser.SelectedPath
            TextBoxGenHTMLSrc.Text = f_browser.SelectedPath

        End If
    End Sub

    ''' <summary>
    ''' Chooses the output folder for the generated HTML album; the chosen path is stored on the
    ''' album and shown in the box.
    ''' </summary>
    Private Sub ButtonGenHTMLDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGenHTMLDest.Click
        Dim f_browser As New FolderBrowserDialog

        f_browser.Description = "Ziel-Verzeichnis für das HTML-Album:"
        f_browser.ShowNewFolderButton = True
        f_browser.RootFolder = Environment.SpecialFolder.MyComputer
        f_browser.SelectedPath = init.curDigiAlbum.GenAlbumDestPath

        If f_browser.ShowDialog = Windows.Forms.DialogResult.OK Then
            curDigiAlbum.GenAlbumDestPath = f_browser.SelectedPath
            TextBoxGenHTMLDest.Text = f_browser.SelectedPath

        End If

    End Sub

    Private Sub TextBoxImportMediaSrc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxImportMediaSrc.TextChanged
        init.curDigiAlbum.ImportMediaFilesSourcePath = TextBoxImportMediaSrc.Text
    End Sub

    Private Sub mnuFAlbumNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBoxAlbumName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxAlbumName.TextChanged
        init.curDigiAlbum.Albumname = TextBoxAlbumName.Text
    End Sub

    ''' <summary>
    ''' Runs on every normal close so unsaved changes are offered for saving.
    ''' </summary>
    Private Sub DA_DigiAlbumMDIMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        checksave_album()
    End Sub

    Private Sub NeuesAlbumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuesAlbumToolStripMenuItem.Click
        do_new_album()
    End Sub

    ''' <summary>
    ''' The previous album is checked first; the new album is saved at once under the default
    ''' project path, so later checks save it without asking.
    ''' </summary>
    Private Sub do_new_album()
        checksave_album()
        curDigiAlbum = New Album
        curDigiAlbum.setFilePath(DigiAlbumDefaultProjPathFileName)
        curDigiAlbum.Save()
        redraw_maindialog()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
    End Sub

    Private Sub mnuFAlbumoeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFAlbumoeffnen.Click
        Dim file_name As String
        ' An empty result means the dialog was cancelled, so nothing is loaded.
        file_name = OpenFile("Neues Album wählen", "c:\", "Alle Digi-Alben (*.digialbum)|*.digialbum")
        If file_name <> "" Then
            load_album(file_name)
        End If

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string if the dialog was cancelled; CheckFileExists is
    ''' off, so a typed name of a missing file is returned too.
    ''' </summary>
    Public Function OpenFile(ByRef msg As String, ByRef initDir As String, ByVal filter As String) As String
        OpenFile = ""
        Dim retval As Int32

        Dim filechooser As New OpenFileDialog
        filechooser.InitialDirectory = initDir
        filechooser.FileName = ""
        filechooser.Title = msg
        filechooser.Filter = filter
        filechooser.CheckFileExists = False
        filechooser.RestoreDirectory = True
        retval = filechooser.ShowDialog()
        If retval = Windows.Forms.DialogResult.Cancel Then
        Else
            OpenFile = filechooser.FileName
        End If

    End Function

    Private Sub mnuFAlbumSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFAlbumSpeichern.Click
        ' An album still on the default project path has no file of its own yet, so Save becomes
        ' Save As.
        If curDigiAlbum.getFilePath() <> DigiAlbumDefaultProjPathFileName Then
            save_album()
        Else
            ' Kein Albumspeicherpfadname vorhanden, also SpeicherUnter - Dialog aufrufen
            do_saveas()
        End If

    End Sub

    ''' <summary>
    ''' Same contract as OpenFile: the chosen name, or an empty string on Cancel.
    ''' </summary>
    Private Function SaveFileDialog(ByRef msg As String, ByRef initDir As String, ByVal filter As String) As String
        SaveFileDialog = ""
        Dim retval As Int32

        Dim filechooser As New SaveFileDialog
        filechooser.InitialDirectory = initDir
        filechooser.FileName = ""
        filechooser.Title = msg
        filechooser.Filter = filter
        filechooser.CheckFileExists = False
        filechooser.RestoreDirectory = True
        retval = filechooser.ShowDialog()
        If retval = Windows.Forms.DialogResult.Cancel Then
        Else
            SaveFileDialog = filechooser.FileName
        End If

    End Function

    Private Sub mnuFAlbumSpeicherUnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFAlbumSpeicherUnter.Click

        do_saveas()
    End Sub

    Private Sub do_saveas()
        ' The dialog is seeded with the most recent list entry as its starting location.
        Dim curfilepathname As String = m_MruList.GetEntry(1)
        Dim file_name As String
        file_name = SaveFileDialog("Album speichern unter ...", curfilepathname, "Alle Digi-Alben (*.digialbum)|*.digialbum")
        If file_name <> "" Then
            ' The new path is set before saving, so save_album writes to it and adds it to the
            ' recent list.
            curDigiAlbum.setFilePath(file_name)
            save_album()
        End If
    End Sub

    Private Sub m_MruList_OpenFile(ByVal file_name As String) Handles m_MruList.OpenFile
        load_album(file_name)
    End Sub

    Public Sub show_message(ByVal msgtext As String)
        MsgBox(msgtext)
    End Sub

    ''' <summary>
    ''' Returns 0 on success or -1 if the file cannot be read; reading into a separate Album keeps
    ''' the current album unchanged when the read fails.
    ''' </summary>
    Public Function load_album(ByVal albumfilepath As String) As Int32

        Dim retval As Int32

        ' Checked before the current album is replaced, so its changes can be saved first.
        checksave_album()

        retval = 0
        Dim albumthisdigialbum As New Album
        albumthisdigialbum.setFilePath(albumfilepath)
        If (albumthisdigialbum.Read()) < 0 Then
            show_message("Kann Album """ & albumfilepath & """ nicht öffnen!")
            ' A file that cannot be read is dropped from the recent list so it is not offered
            ' again.
            m_MruList.Remove(albumfilepath)

            retval = -1
        Else
            curDigiAlbum = albumthisdigialbum
            m_MruList.Add(albumfilepath)
        End If
        ' Redrawn in both cases; after a failure it shows the unchanged current album.
        redraw_maindialog()
        load_album = retval
    End Function

    ''' <summary>
    ''' Save returns a negative value on failure; on success the path joins the recent list unless
    ''' it is the default project path.
    ''' </summary>
    Private Sub save_album()
        If curDigiAlbum.Save() < 0 Then
            MsgBox("Konnte Album """ & curDigiAlbum.getFilePath() & """ nicht speichern!")
        Else
            If curDigiAlbum.getFilePath() <> DigiAlbumDefaultProjPathFileName Then
                m_MruList.Add(curDigiAlbum.getFilePath())
            End If
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)


        End If


    End Sub

    ''' <summary>
    ''' Decides whether the current album needs saving: an album on the default path is always saved
    ''' without asking; otherwise it is saved to a temporary file and compared with its own file,
    ''' and the user is asked only when the two differ.
    ''' </summary>
    Private Sub checksave_album()
        Dim dosave As Boolean = False
        Dim ask As Boolean = False
        Dim dirsep As Int32
        Dim filename As String = ""

        ask = False

        If curDigiAlbum.getFilePath() = DigiAlbumDefaultProjPathFileName Then
            dosave = True
            ask = False
        Else
            Dim curfilepathname As String
            Dim saveret As Int32

            curfilepathname = curDigiAlbum.getFilePath()
            ' The path is switched to the temporary file only for this one Save and restored right
            ' after, so the album keeps pointing at its real file.
            curDigiAlbum.setFilePath(init.DigiAlbumTmpProjPathFileName)
            saveret = curDigiAlbum.Save()
            curDigiAlbum.setFilePath(curfilepathname)
            ' If the temporary save fails, no comparison is made and nothing is saved or asked.
            If saveret >= 0 Then
                If ImgLib_CompareFiles(DigiAlbumTmpProjPathFileName, curfilepathname) <> 0 Then
                    dosave = True
                    ask = True
                End If
            End If
            filename = curfilepathname
            ' Only the file name is shown in the prompt: for C:\Alben\Urlaub.digialbum the last
            ' backslash is at position 9, so Mid from 10 gives Urlaub.digialbum; a path without a
            ' backslash is shown whole.
            dirsep = InStrRev(curfilepathname, "\")
            If dirsep > 0 Then filename = Mid(curfilepathname, dirsep + 1)

        End If
        If ask Then
            If MsgBox("Aktuelles Album '" & filename & "' speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                dosave = False
            End If
        End If

        ' Saves to the album's own path, which was restored above.
        If dosave = True Then
            curDigiAlbum.Save()
        End If

    End Sub

    ''' <summary>
    ''' Index print uses the album generation dialog with index mode switched on, then the
    ''' index-print worker on "OK".
    ''' </summary>
    Private Sub IndexPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndexPrintToolStripMenuItem.Click
        If DigiAlbumInitialized = False Then
            Exit Sub
        End If

        Dim ret As String = StartGenAlbumDialog(True)

        redraw_maindialog()

        If ret = "OK" Then
            do_indexprint_work()
        End If

    End Sub
End Class
