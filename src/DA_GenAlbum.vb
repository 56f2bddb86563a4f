Option Strict Off
Option Explicit On
Partial Friend Class DA_GenAlbum
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True only while Load positions the drive and folder controls. The Dir and Drive change
    ''' handlers check it, so that setting those controls in code neither overwrites the paths in
    ''' curDigiAlbum nor sets off drive-to-folder updates.
    ''' </summary>
    Private InitalizingFileBoxParms As Boolean

    ' Relatively simple form to collect source and destination and HTML config. names. 
    Private formHandler As Boolean 'True if data is being shared between controls and variables
    ''' <summary>
    ''' Combo positions start at 0 and configuration indices start at 1, hence the +1. Picking the
    ''' third entry (SelectedIndex 2) makes configuration 3 current. The guard stops this from
    ''' running while Load fills the list with formHandler set.
    ''' </summary>
    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
        Dim i As Integer
        If formHandler Then
            Exit Sub
        End If
        formHandler = True
        i = Combo1.SelectedIndex + 1
        DigiAlbumConfigs.setCurrentAlbumConfigIndex(i)
        Text1.Text = DigiAlbumConfigs.getAC(i).desc + vbNewLine + EvalAlbumConfigContent(DigiAlbumConfigs.getAC(i))
        formHandler = False
    End Sub
    ''' <summary>
    ''' Handles the OK button by copying every control value into curDigiAlbum, then closing the
    ''' form.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandOK.Click
        If formHandler Then
            Exit Sub
        End If
        formHandler = True
        ' The path is the folder the directory list shows, for example "d:\Fotos\2010".
        curDigiAlbum.GenAlbumSourcePath = Dir1.DirList(Dir1.DirListIndex)
        ' Adds a trailing backslash only when one is missing. "d:\Fotos\2010" becomes
        ' "d:\Fotos\2010\", while a root such as "d:\" is left unchanged.
        If Microsoft.VisualBasic.Right(curDigiAlbum.GenAlbumSourcePath, 1) <> "\" Then curDigiAlbum.GenAlbumSourcePath = curDigiAlbum.GenAlbumSourcePath & "\"

        curDigiAlbum.GenAlbumDestPath = Dir2.DirList(Dir2.DirListIndex)
        If Microsoft.VisualBasic.Right(curDigiAlbum.GenAlbumDestPath, 1) <> "\" Then curDigiAlbum.GenAlbumDestPath = curDigiAlbum.GenAlbumDestPath & "\"

        ' 9999 stays in place when no quality option is checked, for example after the ratings
        ' reset. Load then checks none of the buttons.
        curDigiAlbum.GenAlbumMinQual = 9999
        If OptionQ1.Checked Then
            curDigiAlbum.GenAlbumMinQual = 1
        ElseIf OptionQ2.Checked Then
            curDigiAlbum.GenAlbumMinQual = 2
        ElseIf OptionQ3.Checked Then
            curDigiAlbum.GenAlbumMinQual = 3
        ElseIf OptionQ4.Checked Then
            curDigiAlbum.GenAlbumMinQual = 4
        ElseIf OptionQ5.Checked Then
            curDigiAlbum.GenAlbumMinQual = 5
        ElseIf OptionQ6.Checked Then
            curDigiAlbum.GenAlbumMinQual = 6
        End If

        ' Same scheme as the quality rating: 9999 unless one of the six original-rating buttons is
        ' checked.
        curDigiAlbum.GenAlbumMinOrig = 9999
        If OptionO1.Checked Then
            curDigiAlbum.GenAlbumMinOrig = 1
        ElseIf OptionO2.Checked Then
            curDigiAlbum.GenAlbumMinOrig = 2
        ElseIf OptionO3.Checked Then
            curDigiAlbum.GenAlbumMinOrig = 3
        ElseIf OptionO4.Checked Then
            curDigiAlbum.GenAlbumMinOrig = 4
        ElseIf OptionO5.Checked Then
            curDigiAlbum.GenAlbumMinOrig = 5
        ElseIf OptionO6.Checked Then
            curDigiAlbum.GenAlbumMinOrig = 6
        End If

        curDigiAlbum.Copyright = TextBoxCopyright.Text()
        ' Line breaks from the multi-line box are stored as "<br>", so the value stays on one line
        ' for the HTML pages. Load turns them back into vbCrLf.
        curDigiAlbum.Copyright = Replace(curDigiAlbum.Copyright, vbNewLine, "<br>")
        curDigiAlbum.Author = TextBoxAuthor.Text()
        curDigiAlbum.Author = Replace(curDigiAlbum.Author, vbNewLine, "<br>")

        curDigiAlbum.indexprint_background_color_rgb = TextBox_IP_BG_RGB.Text
        curDigiAlbum.indexprint_font_color_rgb = TextBox_IP_FC_RGB.Text
        ' Val reads only the leading number and returns 0 for text without one, so "800px" gives
        ' 800 and "abc" gives 0. CInt rounds halves to even, so "12.5" gives 12, and it throws
        ' when the value is outside the Integer range.
        curDigiAlbum.indexprint_dst_width = CInt(Val(TextBox_IP_PW.Text))
        curDigiAlbum.indexprint_dst_height = CInt(Val(TextBox_IP_PH.Text))
        curDigiAlbum.indexprint_image_border = CInt(Val(TextBox_IP_IB.Text))
        curDigiAlbum.indexprint_rel_dst_to_src = CInt(Val(TextBox_IP_PPP.Text))

        curDigiAlbum.indexprint_fontsize_pagination = CInt(Val(TextBox_IP_FP_PN.Text))
        curDigiAlbum.indexprint_fontsize_chaptertitle = CInt(Val(TextBox_IP_FP_CT.Text))
        curDigiAlbum.indexprint_fontsize_chapterdesc = CInt(Val(TextBox_IP_FP_CD.Text))
        curDigiAlbum.indexprint_fontsize_imagedesc = CInt(Val(TextBox_IP_FP_ID.Text))

        ' inform the user (Developer) ...
        If (curDAIni.GenDebug > 0) Then
            MsgBox("Info: Debug Info Generated in HTML Pages!")
        End If

        ' Set before Close so the caller sees "OK" once the dialog returns.
        GenAlbumRet = "OK"
        Me.Close()
        formHandler = False
    End Sub
    ''' <summary>
    ''' Closes without copying control values, so GenAlbumRet keeps the "" set by Load. Folder
    ''' choices already written by Dir1_Change and Dir2_Change stay in curDigiAlbum.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Me.Close()
    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        ' Takes the source folder and positions the destination drive and folder controls on it.
        ' The Dir2 change that follows then updates GenAlbumDestPath, because
        ' InitalizingFileBoxParms is false by then.
        curDigiAlbum.GenAlbumSourcePath = Dir1.DirList(Dir1.DirListIndex)
        If Microsoft.VisualBasic.Right(curDigiAlbum.GenAlbumSourcePath, 1) <> "\" Then curDigiAlbum.GenAlbumSourcePath = curDigiAlbum.GenAlbumSourcePath & "\"
        SetDirAndDriveControl(curDigiAlbum.GenAlbumSourcePath, Dir2, Drive2)
    End Sub
    Private Sub CommandDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandDelete.Click
        ' After deleting, FillConfigList rebuilds the combo box and lets DigiAlbumConfigs work out
        ' the current index again.
        DigiAlbumConfigs.DeleteCurrentAlbumConfig()
        FillConfigList()
    End Sub
    Private Sub Commandedit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandEdit.Click
        Dim inpAlbumCfgName As String ' hold name of the album configuration
        Dim editAlbumCfg As DA_EditAlbumConfig
        ' Copies the current configuration into the shared EditAlbumConfig, which the edit dialog
        ' works on. As the call further down shows, the first argument is the target.
        DA_AlbumConfig.T_AlbumConfig.clone(EditAlbumConfig, DigiAlbumConfigs.getAC(DigiAlbumConfigs.getCurrentAlbumConfigIndex()))
        editAlbumCfg = New DA_EditAlbumConfig()
        ' Runs modally; the dialog reports its outcome through EditAlbumRetVal.
        editAlbumCfg.ShowDialog()
        ' The file name comes from the configuration key. Key "userdef3" gives DigiAlbumConfigDir
        ' & "config_userdef3.ini".
        inpAlbumCfgName = DigiAlbumConfigDir & "config_" & DigiAlbumConfigs.getAC(DigiAlbumConfigs.getCurrentAlbumConfigIndex()).filenamekey & ".ini"
        If EditAlbumRetVal = "OK" Then
            ' Only on OK are the edits copied back into the list. The old file is then kept as
            ' ".bak", the new one is written, and everything is read in again so memory matches
            ' the files.
            DA_AlbumConfig.T_AlbumConfig.clone(DigiAlbumConfigs.getAC(DigiAlbumConfigs.getCurrentAlbumConfigIndex()), EditAlbumConfig)
            FileLib.CopyFile(inpAlbumCfgName, inpAlbumCfgName & ".bak")
            WriteAlbumConfig(EditAlbumConfig, inpAlbumCfgName)
            FillConfigList()
            Log.Write("Schema und Konfigurationseinstellungen werden erneut eingelesen ...")
            ReadAlbumSchemeAndConfigs()
        End If
    End Sub
    Private Sub CommandNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandNew.Click
        Dim inpAlbumCfgName As String ' hold name of the album configuration
        Dim inpAlbumCfgNumber As Integer
        Dim prevAlbumCfg As Integer
        Dim FoundEmptyCfgNumber As Boolean

        ' Caps the list at 20 configurations, the same range Load searches for "Standard".
        If DigiAlbumConfigs.getAlbumConfigCount() >= 20 Then
            MsgBox("Too much Configuration Files")
            Exit Sub
        End If

        FoundEmptyCfgNumber = False
        ' Picks the lowest unused number from 1 to 99. If config_userdef1.ini and
        ' config_userdef2.ini exist, 3 is chosen. If all 99 exist, the loop finds nothing and the
        ' handler exits without any message.
        For inpAlbumCfgNumber = 1 To 99
            inpAlbumCfgName = DigiAlbumConfigDir & "config_userdef" & StrInt(inpAlbumCfgNumber, 0) & ".ini"
            If Not FileLib.FileExists(inpAlbumCfgName) Then
                FoundEmptyCfgNumber = True
                Exit For
            End If
        Next inpAlbumCfgNumber

        If Not FoundEmptyCfgNumber Then Exit Sub

        EditAlbumConfig.filenamekey = "userdef" & StrInt(inpAlbumCfgNumber, 0)
        EditAlbumConfig.name = "UserConfig #" & StrInt(inpAlbumCfgNumber, 0)
        EditAlbumConfig.desc = "< Beschreibung von " & EditAlbumConfig.name & " >"
        EditAlbumConfig.actScaledSchemeCount = 0
        EditAlbumConfig.mainschemeindex = 1
        EditAlbumConfig.actScaledSchemeCount = 0
        EditAlbumConfig.differentAlbumSchemes = 0

        prevAlbumCfg = DigiAlbumConfigs.getCurrentAlbumConfigIndex()

        ' The new entry is appended, so its index equals the new count. Making it current means
        ' Commandedit_Click edits and saves this entry.
        DigiAlbumConfigs.AddNewAlbumConfig(EditAlbumConfig)
        DigiAlbumConfigs.setCurrentAlbumConfigIndex(DigiAlbumConfigs.getAlbumConfigCount())
        Commandedit_Click(CommandEdit, New System.EventArgs())
        ' On cancel no file was written, so the appended entry is removed and the previous
        ' selection is restored.
        If EditAlbumRetVal <> "OK" Then
            DigiAlbumConfigs.DeleteCurrentAlbumConfig()
            DigiAlbumConfigs.setCurrentAlbumConfigIndex(prevAlbumCfg)
        End If

        FillConfigList()
    End Sub
    Private Sub CommandRatingsReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandRatingsReset.Click
        ' Clears every rating option, which makes the next OK store 9999 for both minimums.
        OptionReset()
    End Sub
    Private Sub Dir1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir1.Change
        If InitalizingFileBoxParms Then
            Exit Sub
        End If
        ' Writes the path straight into curDigiAlbum on each folder change, not only on OK.
        curDigiAlbum.GenAlbumSourcePath = Dir1.DirList(Dir1.DirListIndex)
        If Microsoft.VisualBasic.Right(curDigiAlbum.GenAlbumSourcePath, 1) <> "\" Then curDigiAlbum.GenAlbumSourcePath = curDigiAlbum.GenAlbumSourcePath & "\"
    End Sub
    Private Sub Dir2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir2.Change
        If InitalizingFileBoxParms Then Exit Sub
        curDigiAlbum.GenAlbumDestPath = Dir2.DirList(Dir2.DirListIndex)
        If Microsoft.VisualBasic.Right(curDigiAlbum.GenAlbumDestPath, 1) <> "\" Then curDigiAlbum.GenAlbumDestPath = curDigiAlbum.GenAlbumDestPath & "\"
    End Sub
    Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
        ' Refreshes the folder list for the new drive, except while Load is setting the controls.
        If Not InitalizingFileBoxParms Then UpdateDirFromDriveControl(Dir1, Drive1)
    End Sub
    Private Sub OptionReset()
        ' Resetet die Radio-Buttons bei Wertung
        OptionQ1.Checked = False
        OptionQ2.Checked = False
        OptionQ3.Checked = False
        OptionQ4.Checked = False
        OptionQ5.Checked = False
        OptionQ6.Checked = False

        OptionO1.Checked = False
        OptionO2.Checked = False
        OptionO3.Checked = False
        OptionO4.Checked = False
        OptionO5.Checked = False
        OptionO6.Checked = False
    End Sub
    Private Sub drive2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive2.SelectedIndexChanged
        If Not InitalizingFileBoxParms Then UpdateDirFromDriveControl(Dir2, Drive2)
    End Sub
    Private Sub DA_GenHTML_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Index mode shows TabPage4 and TabPage2; otherwise TabPage1, TabPage2 and TabPage3 are
        ' shown, in that order.
        TabControl1.TabPages.Clear()
        If curDigiAlbum.indexMode Then
            TabControl1.TabPages.Add(TabPage4)
            TabControl1.TabPages.Add(TabPage2)
        Else
            TabControl1.TabPages.Add(TabPage1)
            TabControl1.TabPages.Add(TabPage2)
            TabControl1.TabPages.Add(TabPage3)
        End If

        Log.Write("Schema und Konfigurationseinstellungen werden erneut eingelesen ...")
        ReadAlbumSchemeAndConfigs()

        If curDigiAlbum.indexMode Then
            Me.Text = "DigiAlbum - Erzeuge Vorschaubild-Index"
        Else
            Me.Text = "DigiAlbum - Erzeuge HTML-Seiten"
        End If
        ' Keeps the combo handler idle while FillConfigList sets the selection below.
        formHandler = True
        GenAlbumRet = ""
        ' An index outside 1 to count is replaced by 1, or by the first of slots 1 to 20 whose
        ' name is "Standard".
        If ((DigiAlbumConfigs.getCurrentAlbumConfigIndex() < 1) Or _
            (DigiAlbumConfigs.getCurrentAlbumConfigIndex() > DigiAlbumConfigs.getAlbumConfigCount())) Then
            DigiAlbumConfigs.setCurrentAlbumConfigIndex(1)
            For I As Integer = 1 To 20
                Dim tmpAC As DA_AlbumConfig.T_AlbumConfig = DigiAlbumConfigs.getAC(I)
                If tmpAC.name = "Standard" Then
                    DigiAlbumConfigs.setCurrentAlbumConfigIndex(I)
                    Exit For
                End If
            Next I
        End If
        ' A stored value outside 1 to 6, such as 9999, checks no button here.
        If curDigiAlbum.GenAlbumMinQual = 1 Then
            OptionQ1.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinQual = 2 Then
            OptionQ2.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinQual = 3 Then
            OptionQ3.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinQual = 4 Then
            OptionQ4.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinQual = 5 Then
            OptionQ5.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinQual = 6 Then
            OptionQ6.Checked = True
        End If

        If curDigiAlbum.GenAlbumMinOrig = 1 Then
            OptionO1.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinOrig = 2 Then
            OptionO2.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinOrig = 3 Then
            OptionO3.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinOrig = 4 Then
            OptionO4.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinOrig = 5 Then
            OptionO5.Checked = True
        ElseIf curDigiAlbum.GenAlbumMinOrig = 6 Then
            OptionO6.Checked = True
        End If

        TextBoxCopyright.Text = Replace(curDigiAlbum.Copyright, "<br>", vbCrLf)
        TextBoxAuthor.Text = Replace(curDigiAlbum.Author, "<br>", vbCrLf)

        ' Set before the drive and folder controls are positioned and cleared at the end of Load,
        ' so the change handlers triggered meanwhile return at once.
        InitalizingFileBoxParms = True
        SetDirAndDriveControl(curDigiAlbum.GenAlbumSourcePath, Dir1, Drive1)
        SetDirAndDriveControl(curDigiAlbum.GenAlbumDestPath, Dir2, Drive2)
        ' initialize the config file list box
        FillConfigList()
        formHandler = False
        TextBox_IP_BG_RGB.Text = curDigiAlbum.indexprint_background_color_rgb
        TextBox_IP_FC_RGB.Text = curDigiAlbum.indexprint_font_color_rgb
        TextBox_IP_PW.Text = CStr(curDigiAlbum.indexprint_dst_width)
        TextBox_IP_PH.Text = CStr(curDigiAlbum.indexprint_dst_height)
        TextBox_IP_IB.Text = CStr(curDigiAlbum.indexprint_image_border)
        TextBox_IP_PPP.Text = CStr(curDigiAlbum.indexprint_rel_dst_to_src)
        TextBox_IP_FP_PN.Text = CStr(curDigiAlbum.indexprint_fontsize_pagination)
        TextBox_IP_FP_CT.Text = CStr(curDigiAlbum.indexprint_fontsize_chaptertitle)
        TextBox_IP_FP_CD.Text = CStr(curDigiAlbum.indexprint_fontsize_chapterdesc)
        TextBox_IP_FP_ID.Text = CStr(curDigiAlbum.indexprint_fontsize_imagedesc)

        InitalizingFileBoxParms = False
    End Sub
    ''' <summary>
    ''' Rebuilds the combo box from the configurations in list order, so combo position i-1 matches
    ''' configuration i. It then lets DigiAlbumConfigs set the current index again from
    ''' curDigiAlbum.GenHTMLConfigName.
    ''' </summary>
    Public Sub FillConfigList()
        Combo1.Items.Clear()
        For I As Integer = 1 To DigiAlbumConfigs.getAlbumConfigCount()
            Combo1.Items.Add(DigiAlbumConfigs.getAC(I).name)
        Next I

        DigiAlbumConfigs.updateCurrentAlbumConfigIndex(curDigiAlbum.GenHTMLConfigName)

        ' With 5 entries and current index 3, SelectedIndex becomes 2 and Text1 shows that
        ' configuration. An index beyond the count is set to 0 and both boxes are cleared.
        If Combo1.Items.Count >= DigiAlbumConfigs.getCurrentAlbumConfigIndex() Then
            Combo1.SelectedIndex = DigiAlbumConfigs.getCurrentAlbumConfigIndex() - 1
            Text1.Text = DigiAlbumConfigs.getAC(DigiAlbumConfigs.getCurrentAlbumConfigIndex()).desc + vbNewLine + EvalAlbumConfigContent(DigiAlbumConfigs.getAC(DigiAlbumConfigs.getCurrentAlbumConfigIndex()))
        Else
            DigiAlbumConfigs.setCurrentAlbumConfigIndex(0)
            Combo1.Text = ""
            Text1.Text = ""
        End If
    End Sub

End Class
