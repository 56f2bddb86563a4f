' Edits one album's settings held in the shared EditAlbumConfig record: its name and description,
' its main scheme, and an ordered list of at most ten scaled schemes with sizes, per-row counts
' and quality. List row n-1 always shows array entry scaledSchemes(n), and curScaledSchemeIndex
' names the entry currently shown in the editors. Before switching, reordering, adding or
' confirming, ReadScaledAlbumScheme writes the on-screen size boxes back into that entry, and then
' UpdateScaledAlbumScheme loads the next one. The scroll bars write their counts straight into the
' entry. Handlers check and hold formHandler, so text and selection changes made by code don't
' re-enter other handlers, and the result goes back through EditAlbumRetVal.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class DA_EditAlbumConfig
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Re-entry guard for the whole form. A handler that finds it True returns at once, so control
    ''' values set by code (Load, UpdateScaledAlbumScheme, list edits) don't trigger the user-input
    ''' handlers.
    ''' </summary>
    Private formHandler As Boolean
    ''' <summary>
    ''' 1-based position in EditAlbumConfig.scaledSchemes of the entry shown in the editors, or 0
    ''' when the list is empty; the matching list row is this minus one.
    ''' </summary>
    Private curScaledSchemeIndex As Short

    ''' <summary>
    ''' Picking a preset and typing both arrive here and run the same width logic.
    ''' </summary>
    Private Sub ComboImageWidth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboImageWidth.SelectedIndexChanged
        If formHandler Then Exit Sub
        formHandler = True
        ChangeImageWidthEvent()
        formHandler = False
    End Sub

    Private Sub ComboImageWidth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboImageWidth.TextChanged
        If formHandler Then Exit Sub
        formHandler = True
        ChangeImageWidthEvent()
        formHandler = False
    End Sub
    Private Sub ChangeImageWidthEvent()
        Dim int_ptr As Short
        Dim str_val As String

        ' Held because assigning ComboImageHeight.Text below raises that box's TextChanged; with
        ' the flag set, that handler returns without running the height logic back at this box.
        formHandler = True
        str_val = ComboImageWidth.Text
        int_ptr = convertPixelSizeStringToInteger(str_val, True)
        ' A non-positive parse result is mirrored into the height box as its string form, so width
        ' and height show the same non-pixel entry; positive pixel values leave the other box
        ' alone.
        If int_ptr <= 0 Then
            ComboImageHeight.Text = convertPixelSizeIntegerToString(int_ptr, False)
        End If
        formHandler = False
    End Sub
    Private Sub ComboImageHeight_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboImageHeight.SelectedIndexChanged
        If formHandler Then Exit Sub
        formHandler = True
        ChangeImageHeightEvent()
        formHandler = False
    End Sub

    Private Sub ComboImageHeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboImageHeight.TextChanged

        If formHandler Then Exit Sub
        formHandler = True
        ChangeImageHeightEvent()
        formHandler = False
    End Sub

    Private Sub ChangeImageHeightEvent()
        Dim int_ptr As Short
        Dim str_val As String

        ' Same mirroring as the width case, in the other direction: a non-positive height is
        ' copied into the width box while the flag blocks the echo.
        formHandler = True
        str_val = ComboImageHeight.Text
        int_ptr = convertPixelSizeStringToInteger(str_val, True)
        If int_ptr <= 0 Then
            ComboImageWidth.Text = convertPixelSizeIntegerToString(int_ptr, False)
        End If
        formHandler = False
    End Sub

    Private Sub ComboThumbnailWidth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboThumbnailWidth.SelectedIndexChanged
        If formHandler Then Exit Sub
        formHandler = True
        ChangeThumbnailWidthEvent()
        formHandler = False
    End Sub

    Private Sub ComboThumbnailWidth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboThumbnailWidth.TextChanged

        If formHandler Then Exit Sub
        formHandler = True
        ChangeThumbnailWidthEvent()
        formHandler = False
    End Sub

    Private Sub ChangeThumbnailWidthEvent()
        Dim int_ptr As Short
        Dim str_val As String
        If formHandler Then Exit Sub
        formHandler = True
        str_val = ComboThumbnailWidth.Text
        int_ptr = convertPixelSizeStringToInteger(str_val, False)
        formHandler = False
    End Sub
    Private Sub ComboThumbnailHeight_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboThumbnailHeight.SelectedIndexChanged
        If formHandler Then Exit Sub
        formHandler = True
        ChangeThumbnailHeightEvent()
        formHandler = False
    End Sub

    Private Sub ComboThumbnailHeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboThumbnailHeight.TextChanged

        If formHandler Then Exit Sub
        formHandler = True
        ChangeThumbnailHeightEvent()
        formHandler = False
    End Sub

    Private Sub ChangeThumbnailHeightEvent()
        Dim int_ptr As Short
        Dim str_val As String
        If formHandler Then Exit Sub
        formHandler = True
        str_val = ComboThumbnailHeight.Text
        int_ptr = convertPixelSizeStringToInteger(str_val, False)
        formHandler = False
    End Sub
    ''' <summary>
    ''' Closes without touching EditAlbumRetVal, which Load preset to "Cancel"; values other
    ''' handlers already wrote into EditAlbumConfig are not undone here.
    ''' </summary>
    Private Sub CommandCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandCancel.Click
        If formHandler Then Exit Sub
        formHandler = True
        Me.Close()
        formHandler = False
    End Sub

    Private Sub CommandChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandChange.Click
        Dim dlg As DA_SelectAlbumScheme
        If formHandler Then Exit Sub
        formHandler = True
        ' DA_SelectAlbumScheme works with a 0-based index through the shared
        ' SelectAlbumSchemeIndex, while mainschemeindex is 1-based.
        SelectAlbumSchemeIndex = EditAlbumConfig.mainschemeindex - 1
        dlg = New DA_SelectAlbumScheme
        ' Places the dialog at the Change button by adding the form, frame and button offsets; the
        ' twips round trip leaves pixel values as they were.
        dlg.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Left) + VB6.PixelsToTwipsX(FrameSelectMainScheme.Left) + VB6.PixelsToTwipsX(CommandChange.Left)))
        dlg.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Top) + VB6.PixelsToTwipsY(FrameSelectMainScheme.Top) + VB6.PixelsToTwipsY(CommandChange.Top)))
        dlg.ShowDialog()
        ' Only an index inside 0..actAlbumSchemeCount-1 is applied, converted back to 1-based; any
        ' other value left by the dialog keeps the current main scheme.
        If SelectAlbumSchemeIndex >= 0 And SelectAlbumSchemeIndex < actAlbumSchemeCount Then
            UpdateMainIndexScheme(CShort(SelectAlbumSchemeIndex + 1))
        End If
        formHandler = False
    End Sub

    Private Sub CommandDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandDelete.Click
        Dim i As Short

        If formHandler Then Exit Sub
        formHandler = True
        ' Deletion closes the gap: for count 3 and current 1, entries 2 and 3 move to 1 and 2 and
        ' the count drops to 2. Pending box edits are not saved first, since that entry is being
        ' removed.
        If EditAlbumConfig.actScaledSchemeCount > 0 Then
            For i = curScaledSchemeIndex To EditAlbumConfig.actScaledSchemeCount - 1
                EditAlbumConfig.scaledSchemes(i) = EditAlbumConfig.scaledSchemes(i + 1)
            Next
            EditAlbumConfig.actScaledSchemeCount = EditAlbumConfig.actScaledSchemeCount - 1
            ' The list is 0-based, so row current-1 is the deleted entry.
            ListScaledAlbumSchemes.Items.RemoveAt(curScaledSchemeIndex - 1)
            ' Deleting the last entry moves the selection to the new last one; with nothing left
            ' it becomes 0.
            If curScaledSchemeIndex > EditAlbumConfig.actScaledSchemeCount Then curScaledSchemeIndex = EditAlbumConfig.actScaledSchemeCount
            If ListScaledAlbumSchemes.Items.Count > 0 Then
                ListScaledAlbumSchemes.SetSelected(curScaledSchemeIndex - 1, True)
            End If
            ' With curScaledSchemeIndex 0 this clears all editor fields; otherwise it shows the
            ' entry that now fills the position.
            UpdateScaledAlbumScheme(curScaledSchemeIndex)
        End If
        formHandler = False
    End Sub

    Private Sub CommandListDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandListDown.Click
        Dim tempscaledscheme As T_ScaledAlbumScheme

        If formHandler Then Exit Sub
        formHandler = True
        ' Saves pending box edits into the current entry before it moves, so they travel with it.
        ReadScaledAlbumScheme()
        ' Swaps the entry with the one below it in the array. Example with current 2 of 3: rows
        ' hold s1, s2, s3. Row 2 (s3) is removed and s3's text is reinserted at row 1, giving s1,
        ' s3, s2, and row 2 (s2) is selected.
        If curScaledSchemeIndex < EditAlbumConfig.actScaledSchemeCount Then
            tempscaledscheme = EditAlbumConfig.scaledSchemes(curScaledSchemeIndex)
            EditAlbumConfig.scaledSchemes(curScaledSchemeIndex) = EditAlbumConfig.scaledSchemes(curScaledSchemeIndex + 1)
            EditAlbumConfig.scaledSchemes(curScaledSchemeIndex + 1) = tempscaledscheme
            curScaledSchemeIndex = curScaledSchemeIndex + 1
            ListScaledAlbumSchemes.Items.RemoveAt(curScaledSchemeIndex - 1)
            ListScaledAlbumSchemes.Items.Insert(curScaledSchemeIndex - 1 - 1, GetScaledSchemeListEntryString(CShort(curScaledSchemeIndex - 1)))
            ListScaledAlbumSchemes.SetSelected(curScaledSchemeIndex - 1, True)
        End If
        formHandler = False
    End Sub

    Private Sub CommandListUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandListUp.Click
        Dim tempscaledscheme As T_ScaledAlbumScheme

        If formHandler Then Exit Sub
        formHandler = True
        ' Saves pending edits first so they move with the entry.
        ReadScaledAlbumScheme()
        ' Swaps the entry with the one above it. Example with current 2: after the swap current is
        ' 1, row 1 (old s2) is removed and its text is reinserted at row 0, and row 0 is selected.
        If curScaledSchemeIndex > 1 Then
            tempscaledscheme = EditAlbumConfig.scaledSchemes(curScaledSchemeIndex)
            EditAlbumConfig.scaledSchemes(curScaledSchemeIndex) = EditAlbumConfig.scaledSchemes(curScaledSchemeIndex - 1)
            EditAlbumConfig.scaledSchemes(curScaledSchemeIndex - 1) = tempscaledscheme
            curScaledSchemeIndex = curScaledSchemeIndex - 1
            ListScaledAlbumSchemes.Items.RemoveAt(curScaledSchemeIndex)
            ListScaledAlbumSchemes.Items.Insert(curScaledSchemeIndex - 1, GetScaledSchemeListEntryString(curScaledSchemeIndex))
            ListScaledAlbumSchemes.SetSelected(curScaledSchemeIndex - 1, True)
        End If
        formHandler = False
    End Sub

    Private Sub CommandNew_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CommandNew.MouseDown
        Dim type_ As Short
        Dim kindKey_S As Short 'SHIFT, STRG und ALT Taste
        Dim MouseX As Single, MouseY As Single 'Position des Mauszeigers während MouseDown-Ereignis
        Dim idx As Short
        Dim dlg As DA_SelectAlbumScheme

        type_ = eventArgs.Button \ &H100000
        kindKey_S = System.Windows.Forms.Control.ModifierKeys \ &H10000
        MouseX = VB6.PixelsToTwipsX(eventArgs.X)
        MouseY = VB6.PixelsToTwipsY(eventArgs.Y)
        If formHandler Then Exit Sub
        formHandler = True
        ' Saves edits to the current entry before a new one becomes current.
        ReadScaledAlbumScheme()
        ' Preselects the first scheme in the picker.
        SelectAlbumSchemeIndex = 0
        dlg = New DA_SelectAlbumScheme
        dlg.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Left) + VB6.PixelsToTwipsX(FrameScaledAlbumSchemeList.Left) + VB6.PixelsToTwipsX(CommandNew.Left)))
        dlg.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Top) + VB6.PixelsToTwipsY(FrameScaledAlbumSchemeList.Top) + VB6.PixelsToTwipsY(CommandNew.Top)))
        ' Shown modally (style 1) with this form as owner, so the code below runs only after the
        ' picker closes.
        VB6.ShowForm(dlg, 1, Me)
        If SelectAlbumSchemeIndex >= 0 And SelectAlbumSchemeIndex < actAlbumSchemeCount Then
            ' The list is capped at ten entries; when it is full, the picked scheme is ignored
            ' without a message.
            If EditAlbumConfig.actScaledSchemeCount < 10 Then
                ' Appends after the last entry and fills the preset values: 800 x 600 images, 140
                ' x 140 thumbnails, 3 links and 5 thumbnails per row, quality 90, black background
                ' and zero margins.
                idx = EditAlbumConfig.actScaledSchemeCount + 1
                EditAlbumConfig.scaledSchemes(idx).LinksPerRow = 3
                EditAlbumConfig.scaledSchemes(idx).ThumbnailsPerRow = 5
                EditAlbumConfig.scaledSchemes(idx).imgsetting.imageBackColor.r = 0
                EditAlbumConfig.scaledSchemes(idx).imgsetting.imageBackColor.g = 0
                EditAlbumConfig.scaledSchemes(idx).imgsetting.imageBackColor.b = 0
                EditAlbumConfig.scaledSchemes(idx).imgsetting.imagequality = 90
                EditAlbumConfig.scaledSchemes(idx).imgsetting.minimizeTile = True
                EditAlbumConfig.scaledSchemes(idx).ScaledImageSize.width = 800
                EditAlbumConfig.scaledSchemes(idx).ScaledImageSize.height = 600
                EditAlbumConfig.scaledSchemes(idx).thumbnailsize.width = 140
                EditAlbumConfig.scaledSchemes(idx).thumbnailsize.height = 140
                EditAlbumConfig.scaledSchemes(idx).IsOrigImage = False
                EditAlbumConfig.scaledSchemes(idx).Margin_X = 0
                EditAlbumConfig.scaledSchemes(idx).Margin_y = 0
                EditAlbumConfig.scaledSchemes(idx).schemeindex = SelectAlbumSchemeIndex + 1
                ' The count is raised before the list text is built, because
                ' GetScaledSchemeListEntryString reads the new entry from the array.
                EditAlbumConfig.actScaledSchemeCount = idx
                ListScaledAlbumSchemes.Items.Add(GetScaledSchemeListEntryString(idx))
                ListScaledAlbumSchemes.SetSelected(idx - 1, True)
                UpdateScaledAlbumScheme(CShort(idx))
            End If
        End If
        formHandler = False
    End Sub

    Private Sub CommandOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandOK.Click
        If formHandler Then Exit Sub
        formHandler = True
        ' Writes the last box edits into the current entry before closing; the scroll-bar values
        ' are already stored.
        ReadScaledAlbumScheme()
        EditAlbumConfig.name = TextName.Text
        EditAlbumConfig.desc = TextDesc.Text
        Me.Close()
        ' Only this handler sets "OK"; any other way of closing leaves Load's "Cancel".
        EditAlbumRetVal = "OK"
        formHandler = False
    End Sub
    Private Sub DA_EditAlbumConfig_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Runs on each activation, so focus returns to the name box whenever the form comes back
        ' to the front.
        TextName.Focus()
    End Sub

    ''' <summary>
    ''' Builds one list row from array entry Index: the scheme name, a tab, then "width x height" of
    ''' the scaled image, as in "name&lt;TAB&gt;800 x 600".
    ''' </summary>
    Private Function GetScaledSchemeListEntryString(ByRef Index As Short) As String
        Dim schemename, width, height As String

        schemename = DigiAlbumSchemes(EditAlbumConfig.scaledSchemes(Index).schemeindex).name
        width = convertPixelSizeIntegerToString(EditAlbumConfig.scaledSchemes(Index).ScaledImageSize.width, False)
        height = convertPixelSizeIntegerToString(EditAlbumConfig.scaledSchemes(Index).ScaledImageSize.height, False)
        GetScaledSchemeListEntryString = schemename & vbTab & width & " x " & height
    End Function

    Private Sub DA_EditAlbumConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Short

        ' Held for the whole load so the combo and list changes below don't run the input
        ' handlers.
        formHandler = True
        TextName.Text = EditAlbumConfig.name
        TextDesc.Text = EditAlbumConfig.desc
        VScrollLinksPerRow.SmallChange = 1
        ' Reachable values on a WinForms scroll bar end at Maximum - LargeChange + 1; with
        ' LargeChange 1 the user can reach Maximum itself, so the net range here is 0..99.
        VScrollLinksPerRow.Maximum = VScrollLinksPerRow.Maximum + 1 - VScrollLinksPerRow.LargeChange
        VScrollLinksPerRow.LargeChange = 1
        VScrollLinksPerRow.Minimum = 0
        VScrollLinksPerRow.Maximum = 99 + VScrollLinksPerRow.LargeChange - 1

        VScrollThumbnailsPerRow.SmallChange = 1
        VScrollThumbnailsPerRow.Maximum = VScrollThumbnailsPerRow.Maximum + 1 - VScrollThumbnailsPerRow.LargeChange
        VScrollThumbnailsPerRow.LargeChange = 1
        VScrollThumbnailsPerRow.Minimum = 0
        VScrollThumbnailsPerRow.Maximum = 99 + VScrollThumbnailsPerRow.LargeChange - 1

        VScrollImageQuality.SmallChange = 1
        VScrollImageQuality.Maximum = VScrollImageQuality.Maximum + 1 - VScrollImageQuality.LargeChange
        VScrollImageQuality.LargeChange = 1
        VScrollImageQuality.Minimum = 1
        ' Quality range is 1..100, matching the 101 - quality mapping used for this bar.
        VScrollImageQuality.Maximum = 100 + VScrollImageQuality.LargeChange - 1

        VScrollThumbnailRowsPerPage.SmallChange = 1
        VScrollThumbnailRowsPerPage.Maximum = VScrollThumbnailRowsPerPage.Maximum + 1 - VScrollThumbnailRowsPerPage.LargeChange
        VScrollThumbnailRowsPerPage.LargeChange = 1
        VScrollThumbnailRowsPerPage.Minimum = 0
        VScrollThumbnailRowsPerPage.Maximum = 99 + VScrollThumbnailRowsPerPage.LargeChange - 1

        ComboImageWidth.Items.Clear()
        ComboImageWidth.Items.Add("640")
        ComboImageWidth.Items.Add("800")
        ComboImageWidth.Items.Add("1024")
        ComboImageWidth.Items.Add("1280")
        ComboImageWidth.Items.Add("ORIGLINK")
        ComboImageWidth.Items.Add("ORIGSIZE")

        ComboImageHeight.Items.Clear()
        ComboImageHeight.Items.Add("480")
        ComboImageHeight.Items.Add("600")
        ComboImageHeight.Items.Add("768")
        ComboImageHeight.Items.Add("1024")
        ComboImageHeight.Items.Add("ORIGLINK")
        ComboImageHeight.Items.Add("ORIGSIZE")

        ComboThumbnailWidth.Items.Clear()
        ComboThumbnailWidth.Items.Add("80")
        ComboThumbnailWidth.Items.Add("100")
        ComboThumbnailWidth.Items.Add("140")
        ComboThumbnailWidth.Items.Add("200")

        ComboThumbnailHeight.Items.Clear()
        ComboThumbnailHeight.Items.Add("80")
        ComboThumbnailHeight.Items.Add("100")
        ComboThumbnailHeight.Items.Add("140")
        ComboThumbnailHeight.Items.Add("200")

        ' Loads the main scheme name and preview and writes the same index back into the config.
        UpdateMainIndexScheme(CShort(EditAlbumConfig.mainschemeindex))
        ListScaledAlbumSchemes.Items.Clear()
        For i = 1 To EditAlbumConfig.actScaledSchemeCount
            ListScaledAlbumSchemes.Items.Add(GetScaledSchemeListEntryString(i))
        Next i
        ' Selects the first entry when there is one; otherwise 0 makes UpdateScaledAlbumScheme
        ' clear the editors.
        If EditAlbumConfig.actScaledSchemeCount > 0 Then
            curScaledSchemeIndex = 1
            ListScaledAlbumSchemes.SetSelected(curScaledSchemeIndex - 1, True)
        Else
            curScaledSchemeIndex = 0
        End If
        UpdateScaledAlbumScheme(CShort(curScaledSchemeIndex))
        ' Default result; only CommandOK_Click replaces it.
        EditAlbumRetVal = "Cancel"
        formHandler = False
    End Sub

    ''' <summary>
    ''' Shows entry scaledAlbumSchemeIndex in the editors and makes it current. Callers in this form
    ''' hold formHandler, so the Text assignments don't reach the combo handlers.
    ''' </summary>
    Public Sub UpdateScaledAlbumScheme(ByRef scaledAlbumSchemeIndex As Short)
        Dim schemeindex As Short

        ' An index outside 1..count blanks every field and leaves curScaledSchemeIndex unchanged.
        If scaledAlbumSchemeIndex < 1 Or scaledAlbumSchemeIndex > EditAlbumConfig.actScaledSchemeCount Then
            ComboImageWidth.Text = ""
            ComboImageHeight.Text = ""
            ComboThumbnailWidth.Text = ""
            ComboThumbnailHeight.Text = ""

            TextLinksPerRow.Text = ""
            TextThumbnailsPerRow.Text = ""
            TextImageQuality.Text = ""
            TextThumbnailRowsPerPage.Text = ""
        Else
            ComboImageWidth.Text = convertPixelSizeIntegerToString(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).ScaledImageSize.width, False)
            ComboImageHeight.Text = convertPixelSizeIntegerToString(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).ScaledImageSize.height, False)
            ComboThumbnailWidth.Text = convertPixelSizeIntegerToString(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).thumbnailsize.width, False)
            ComboThumbnailHeight.Text = convertPixelSizeIntegerToString(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).thumbnailsize.height, False)

            TextLinksPerRow.Text = Misc.StrInt(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).LinksPerRow, 0)
            ' The vertical bars run inverted so that moving the thumb up increases the count: 3
            ' links per row puts the bar at 96. Values outside 0..99 would fall outside the bar's
            ' range.
            VScrollLinksPerRow.Value = 99 - EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).LinksPerRow

            TextThumbnailsPerRow.Text = Misc.StrInt(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).ThumbnailsPerRow, 0)
            VScrollThumbnailsPerRow.Value = 99 - EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).ThumbnailsPerRow

            TextImageQuality.Text = Misc.StrInt(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).imgsetting.imagequality, 0)
            ' Quality maps as 101 - quality onto the 1..100 bar: 90 gives 11, 100 gives 1 and 1
            ' gives 100.
            VScrollImageQuality.Value = 100 - EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).imgsetting.imagequality + 1

            TextThumbnailRowsPerPage.Text = Misc.StrInt(EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).MaxThumbnailRowsPerPage, 0)
            VScrollThumbnailRowsPerPage.Value = 99 - EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).MaxThumbnailRowsPerPage

            schemeindex = EditAlbumConfig.scaledSchemes(scaledAlbumSchemeIndex).schemeindex
            SetPreviewImage(ImageCurAlbumSchemePreview, DigiAlbumSchemes(schemeindex))
            ' Set last, so the entry only becomes current once its values are on screen.
            curScaledSchemeIndex = scaledAlbumSchemeIndex
        End If
    End Sub

    ''' <summary>
    ''' Writes the size combos into the current entry and refreshes its list row. It does nothing
    ''' when no entry is current, and it must run before curScaledSchemeIndex changes, or the edits
    ''' land in the wrong entry.
    ''' </summary>
    Public Sub ReadScaledAlbumScheme()
        Dim width, height, th_width, th_height, idx As Short
        Dim width_s, height_s, th_width_s, th_height_s As String
        If curScaledSchemeIndex = 0 Then Exit Sub
        width_s = ComboImageWidth.Text
        width = convertPixelSizeStringToInteger(width_s, True)
        height_s = ComboImageHeight.Text
        height = convertPixelSizeStringToInteger(height_s, True)
        ' When exactly one of the scaled sizes is non-positive, both take that value. For example,
        ' a positive width with a non-positive height stores the height value in both fields.
        If width <= 0 And height > 0 Then
            height = width
        End If
        If width > 0 And height <= 0 Then
            width = height
        End If
        th_width_s = ComboThumbnailWidth.Text
        th_width = convertPixelSizeStringToInteger(th_width_s, True)
        th_height_s = ComboThumbnailHeight.Text
        th_height = convertPixelSizeStringToInteger(th_height_s, True)
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).ScaledImageSize.width = width
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).ScaledImageSize.height = height
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).thumbnailsize.width = th_width
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).thumbnailsize.height = th_height
        ' Derived from the stored width, so it follows whichever value the rule above kept.
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).IsOrigImage = checkIsOrigImage(width)
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).Margin_X = 0
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).Margin_y = 0

        ' Tile, background and margin settings are reset to fixed values on every save rather than
        ' read from the form.
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).imgsetting.minimizeTile = True
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).imgsetting.imageBackColor.r = 0
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).imgsetting.imageBackColor.g = 0
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).imgsetting.imageBackColor.b = 0
        ' Kept within the scroll bar's 1..100; Val of an empty box gives 0, which is stored as 1.
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).imgsetting.imagequality = Math.Max(1, Math.Min(100, CInt(Val(TextImageQuality.Text))))

        ' Removing the row clears the list selection, so the selected row is saved first and
        ' restored afterwards. When called from the selection handler, this is the newly picked
        ' row, not the entry being rewritten.
        idx = ListScaledAlbumSchemes.SelectedIndex
        ListScaledAlbumSchemes.Items.RemoveAt(curScaledSchemeIndex - 1)
        ListScaledAlbumSchemes.Items.Insert(curScaledSchemeIndex - 1, GetScaledSchemeListEntryString(curScaledSchemeIndex))
        ListScaledAlbumSchemes.SetSelected(idx, True)
    End Sub

    ''' <summary>
    ''' Shows the chosen main scheme and stores its 1-based index in the config, so every caller
    ''' changes the saved choice as well as the display.
    ''' </summary>
    Public Sub UpdateMainIndexScheme(ByRef albumschemeindex As Short)
        TextMainSchemeName.Text = DigiAlbumSchemes(albumschemeindex).name
        SetPreviewImage(ImageMainSchemePreview, DigiAlbumSchemes(albumschemeindex))
        EditAlbumConfig.mainschemeindex = albumschemeindex
    End Sub

    ''' <summary>
    ''' Converts the inverted bar position back to quality and stores it directly in the current
    ''' entry; bar value 11 gives 90.
    ''' </summary>
    Private Sub VScrollImageQuality_Change(ByVal newScrollValue As Integer)
        Dim IQ As Short

        If formHandler Then Exit Sub
        formHandler = True
        IQ = 100 - newScrollValue + 1
        If IQ < 1 Then IQ = 1
        If IQ > 100 Then IQ = 100
        TextImageQuality.Text = Misc.StrInt(IQ, 0)
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).imgsetting.imagequality = IQ
        formHandler = False
    End Sub

    Private Sub ImageCurAlbumSchemePreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImageCurAlbumSchemePreview.Click
        Dim i As Short

        If formHandler Then Exit Sub
        formHandler = True
        ' Rebuilds every row from the array, reselects the current one, then saves and reloads it
        ' so the editors and its row agree with the stored data.
        ListScaledAlbumSchemes.Items.Clear()
        For i = 1 To EditAlbumConfig.actScaledSchemeCount
            ListScaledAlbumSchemes.Items.Add(GetScaledSchemeListEntryString(i))
        Next i
        If curScaledSchemeIndex > 0 Then
            ListScaledAlbumSchemes.SetSelected(curScaledSchemeIndex - 1, True)
        End If
        ReadScaledAlbumScheme()
        UpdateScaledAlbumScheme(curScaledSchemeIndex)
        formHandler = False
    End Sub

    Private Sub ListScaledAlbumSchemes_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListScaledAlbumSchemes.SelectedIndexChanged
        If formHandler Then Exit Sub
        formHandler = True
        ' The selection has already moved, but curScaledSchemeIndex still names the previous
        ' entry, so this saves the boxes into that entry before the newly selected one (row + 1)
        ' is loaded.
        ReadScaledAlbumScheme()
        UpdateScaledAlbumScheme(CShort(ListScaledAlbumSchemes.SelectedIndex + 1))
        formHandler = False
    End Sub
    ''' <summary>
    ''' Loads the scheme's preview image from its folder, with backslashes turned into forward
    ''' slashes; any error while loading leaves the box empty instead of failing.
    ''' </summary>
    Private Sub SetPreviewImage(ByRef imageControl As System.Windows.Forms.PictureBox, ByRef albumscheme As T_AlbumScheme)
        Dim imgf As String

        imgf = albumscheme.dir_ & "\" & albumscheme.previewimage
        On Error GoTo L0
        imageControl.Image = System.Drawing.Image.FromFile(Replace(imgf, "\", "/"))
        Exit Sub
L0:     imageControl.Image = Nothing
    End Sub

    Private Sub VScrollLinksPerRow_Change(ByVal newScrollValue As Integer)
        Dim LPR As Short

        If formHandler Then Exit Sub
        formHandler = True
        ' Inverted bar mapping: bar value 96 gives 3 links per row, clamped to 0..99 and stored
        ' directly in the current entry.
        LPR = 99 - newScrollValue
        If LPR < 0 Then LPR = 0
        If LPR > 99 Then LPR = 99
        TextLinksPerRow.Text = Misc.StrInt(LPR, 0)
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).LinksPerRow = LPR
        formHandler = False
    End Sub


    Private Sub VScrollThumbnailRowsPerPage_Change(ByVal newScrollValue As Integer)
        Dim TRPP As Short

        If formHandler Then Exit Sub
        formHandler = True
        ' Same inverted mapping for the maximum thumbnail rows per page, clamped to 0..99.
        TRPP = 99 - newScrollValue
        If TRPP < 0 Then TRPP = 0
        If TRPP > 99 Then TRPP = 99
        TextThumbnailRowsPerPage.Text = Misc.StrInt(TRPP, 0)
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).MaxThumbnailRowsPerPage = TRPP
        formHandler = False
    End Sub

    Private Sub VScrollThumbnailsPerRow_Change(ByVal newScrollValue As Integer)
        Dim TPR As Short

        If formHandler Then Exit Sub
        formHandler = True
        ' Same inverted mapping for thumbnails per row, clamped to 0..99.
        TPR = 99 - newScrollValue
        If TPR < 0 Then TPR = 0
        If TPR > 99 Then TPR = 99
        TextThumbnailsPerRow.Text = Misc.StrInt(TPR, 0)
        EditAlbumConfig.scaledSchemes(curScaledSchemeIndex).ThumbnailsPerRow = TPR
        formHandler = False
    End Sub

    ''' <summary>
    ''' Acts only on EndScroll, so the value is stored once when the user releases the thumb or
    ''' finishes a click. Scroll is raised by user input, so values set by code in
    ''' UpdateScaledAlbumScheme don't come through here.
    ''' </summary>
    Private Sub VScrollImageQuality_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollImageQuality.Scroll
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                VScrollImageQuality_Change(eventArgs.NewValue)
        End Select
    End Sub


    ''' <summary>
    ''' Same commit-on-EndScroll rule for the links-per-row bar.
    ''' </summary>
    Private Sub VScrollLinksPerRow_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollLinksPerRow.Scroll
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                VScrollLinksPerRow_Change(eventArgs.NewValue)
        End Select
    End Sub

    ''' <summary>
    ''' Same commit-on-EndScroll rule for the rows-per-page bar.
    ''' </summary>
    Private Sub VScrollThumbnailRowsPerPage_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollThumbnailRowsPerPage.Scroll
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                VScrollThumbnailRowsPerPage_Change(eventArgs.NewValue)
        End Select
    End Sub

    ''' <summary>
    ''' Same commit-on-EndScroll rule for the thumbnails-per-row bar.
    ''' </summary>
    Private Sub VScrollThumbnailsPerRow_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollThumbnailsPerRow.Scroll
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                VScrollThumbnailsPerRow_Change(eventArgs.NewValue)
        End Select
    End Sub
End Class
