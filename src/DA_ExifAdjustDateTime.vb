' Shows a dialog where the user picks a folder and enters a signed date/time offset in years,
' weeks, days, hours, minutes and seconds, all kept on init.curDigiAlbum. Load copies the stored
' offset, sign and path into the controls and sets the scroll bar ranges. Each text box is
' mirrored by a vertical scroll bar whose scale is inverted. The shared formHandler flag stops a
' text box and its bar from re-triggering each other. OK writes the values back, sets
' init.DigiAlbumExifAdjustDateTimeRet to "OK" and makes the path end in a backslash, while the
' other close paths leave that flag empty as Load set it.
Imports VB = Microsoft.VisualBasic

Friend Class DA_ExifAdjustDateTime
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Load sets this to True only while it positions the drive and directory controls, so
	''' Drive1_SelectedIndexChanged ignores that programmatic change.
	''' </summary>
	Private InitalizingFileBoxParms As Boolean
	
	''' <summary>
	''' Called from Load, Dir1_Change and the drive handler, so the stored path always follows the
	''' entry the directory list has selected.
	''' </summary>
	Sub UpdatePath()
		
		' The path is the folder the directory list shows, for example "C:\Photos\Trip".
		init.curDigiAlbum.ExifAdjustDateTimePath = Dir1.DirList(Dir1.DirListIndex)
		
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		Dim answer As Short
		
		' Cancel returns before anything is written, leaving the stored offset, path and the empty
		' return flag unchanged.
		answer = MsgBox("Die Datums- bzw. Zeitstempel der Bild-Dateien im Ausgangsverzeichnis werden geändert." & Chr(13) & Chr(10) & "Sind Sie sicher?", MsgBoxStyle.OKCancel)
		
		If answer = MsgBoxResult.Cancel Then Exit Sub
		
		' The TextChanged handlers keep each box rewritten to a clamped integer, so CShort
		' receives values such as 0..99 for years or 0..59 for seconds. The amounts are stored as
		' non-negative magnitudes, and the direction is kept separately in sign.
		init.curDigiAlbum.ExifDateTimeOffset.year_ = CShort(TextEAYear.Text)
		init.curDigiAlbum.ExifDateTimeOffset.week = CShort(Texteaweek.Text)
		init.curDigiAlbum.ExifDateTimeOffset.day_ = CShort(TextEADay.Text)
		init.curDigiAlbum.ExifDateTimeOffset.hour_ = CShort(TextEAHour.Text)
		init.curDigiAlbum.ExifDateTimeOffset.min = CShort(TextEAMin.Text)
		init.curDigiAlbum.ExifDateTimeOffset.sec = CShort(TextEASec.Text)
		
		' The sign is stored as +1 or -1 only, taken from which option button is checked.
		If OptionEAPlus.Checked Then
			init.curDigiAlbum.ExifDateTimeOffset.sign = 1
		Else
			init.curDigiAlbum.ExifDateTimeOffset.sign = -1
		End If
		
		' Load cleared this flag to "", so "OK" here is the only way it signals a confirmed
		' dialog.
		init.DigiAlbumExifAdjustDateTimeRet = "OK"
		
		' A path without a trailing separator, for example "C:\Photos\Trip", becomes
		' "C:\Photos\Trip\", and a path already ending in "\" is left as it is.
		If VB.Right(init.curDigiAlbum.ExifAdjustDateTimePath, 1) <> "\" Then
			init.curDigiAlbum.ExifAdjustDateTimePath = init.curDigiAlbum.ExifAdjustDateTimePath & "\"
		End If
		
		Me.Close()
	End Sub
	
	''' <summary>
	''' Closes without writing anything, so the return flag keeps the "" that Load set.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        MsgBox("Passt das EXIF-Datum Ihrer JPEG-Dateien um einen festen Wert (Offset) an." & Chr(13) & Chr(10) & "Dies ist nützlich um z. B. eine verstellte Uhrzeit einer Digitalkamera auszugleichen.")
	End Sub
	
	Private Sub Dir1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir1.Change
		
		UpdatePath()
		
	End Sub
	
	''' <summary>
	''' Skipped while Load is placing the controls. Afterwards the directory list is moved to the
	''' new drive before the path is re-read from it.
	''' </summary>
	Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
        If (Not InitalizingFileBoxParms) Then
            init.UpdateDirFromDriveControl(Dir1, Drive1)
            UpdatePath()
        End If
    End Sub
	
	Private Sub DA_ExifAdjustDateTime_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Each Short offset is implicitly converted to text, which also runs the matching
		' TextChanged handler and so aligns its scroll bar.
		TextEAYear.Text = init.curDigiAlbum.ExifDateTimeOffset.year_
		Texteaweek.Text = init.curDigiAlbum.ExifDateTimeOffset.week
		TextEADay.Text = init.curDigiAlbum.ExifDateTimeOffset.day_
		TextEAHour.Text = init.curDigiAlbum.ExifDateTimeOffset.hour_
		TextEAMin.Text = init.curDigiAlbum.ExifDateTimeOffset.min
		TextEASec.Text = init.curDigiAlbum.ExifDateTimeOffset.sec
		
		' A sign of zero is treated like a positive offset.
		If (init.curDigiAlbum.ExifDateTimeOffset.sign >= 0) Then
			OptionEAPlus.Checked = True
			OptionEAMinus.Checked = False
		Else
			OptionEAPlus.Checked = False
			OptionEAMinus.Checked = True
		End If
		
		' For each bar, the reachable top value is Maximum - LargeChange + 1. With LargeChange set
		' to 1 and Maximum set to 99 + 1 - 1 = 99, the year bar covers exactly 0..99, matching the
		' text clamp.
		VScrollEAYear.SmallChange = 1
		VScrollEAYear.Maximum = VScrollEAYear.Maximum + 1 - VScrollEAYear.LargeChange
		VScrollEAYear.LargeChange = 1
		VScrollEAYear.Minimum = 0
		VScrollEAYear.Maximum = 99 + VScrollEAYear.LargeChange - 1
		
		VScrollEAWeek.SmallChange = 1
		VScrollEAWeek.Maximum = VScrollEAWeek.Maximum + 1 - VScrollEAWeek.LargeChange
		VScrollEAWeek.LargeChange = 1
		VScrollEAWeek.Minimum = 0
		' Weeks range 0..53.
		VScrollEAWeek.Maximum = 53 + VScrollEAWeek.LargeChange - 1
		
		VScrollEADay.SmallChange = 1
		VScrollEADay.Maximum = VScrollEADay.Maximum + 1 - VScrollEADay.LargeChange
		VScrollEADay.LargeChange = 1
		VScrollEADay.Minimum = 0
		' Days range 0..30.
		VScrollEADay.Maximum = 30 + VScrollEADay.LargeChange - 1
		
		VScrollEAHour.SmallChange = 1
		VScrollEAHour.Maximum = VScrollEAHour.Maximum + 1 - VScrollEAHour.LargeChange
		VScrollEAHour.LargeChange = 1
		VScrollEAHour.Minimum = 0
		' Hours range 0..23, and minutes and seconds below range 0..59.
		VScrollEAHour.Maximum = 23 + VScrollEAHour.LargeChange - 1
		
		VScrollEAMin.SmallChange = 1
		VScrollEAMin.Maximum = VScrollEAMin.Maximum + 1 - VScrollEAMin.LargeChange
		VScrollEAMin.LargeChange = 1
		VScrollEAMin.Minimum = 0
		VScrollEAMin.Maximum = 59 + VScrollEAMin.LargeChange - 1
		
		VScrollEASec.SmallChange = 1
		VScrollEASec.Maximum = VScrollEASec.Maximum + 1 - VScrollEASec.LargeChange
		VScrollEASec.LargeChange = 1
		VScrollEASec.Minimum = 0
		VScrollEASec.Maximum = 59 + VScrollEASec.LargeChange - 1
		
		' Cleared on every open, so a close by any path other than OK leaves "".
		init.DigiAlbumExifAdjustDateTimeRet = ""
		
		' The flag must be set before SetDirAndDriveControl changes Drive1, otherwise the drive
		' handler would run mid-initialisation.
		InitalizingFileBoxParms = True
		init.SetDirAndDriveControl((init.curDigiAlbum.ExifAdjustDateTimePath), Dir1, Drive1)
		
		' Stores the folder the list actually ends up showing, rather than trusting the saved path
		' unchanged.
		UpdatePath()
		InitalizingFileBoxParms = False
	End Sub
	
	''' <summary>
	''' Both option buttons raise CheckedChanged when the selection moves. Only the one becoming
	''' checked updates the label, so the unchecking event does nothing.
	''' </summary>
	Private Sub OptionEAMinus_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionEAMinus.CheckedChanged
		
		If eventSender.Checked Then
			LabelEASign.Text = "-"
		End If
		
	End Sub
	
	Private Sub OptionEAPlus_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionEAPlus.CheckedChanged
		
		If eventSender.Checked Then
			LabelEASign.Text = "+"
		End If
		
	End Sub
	
    ''' <summary>
    ''' A re-entrancy guard shared by all six TextChanged handlers and all six scroll Change
    ''' routines. Rewriting a text box inside a handler fires TextChanged again, and the guard makes
    ''' that nested call return at once.
    ''' </summary>
    Dim formHandler As Boolean

	Private Sub TextEADay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextEADay.TextChanged
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Double
		
		' Val reads the leading number and gives 0 for empty or non-numeric text. A fraction is
		' rounded before the clamp.
		value = Math.Round(Val(TextEADay.Text))
		
		' Out-of-range input is clamped and written back, for example "45" becomes "30" and "-3"
		' becomes "0".
		If value < 0 Then value = 0
		If value > 30 Then value = 30
		TextEADay.Text = StrInt(value, 0)
		
		' The bar is inverted so its top means the largest amount. For example, 10 days puts the
		' bar at 30 - 10 = 20, and 30 days puts it at 0.
		VScrollEADay.Value = 30 - value
		
		formHandler = False
	End Sub
	
	Private Sub TextEAHour_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextEAHour.TextChanged
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Double
		
		value = Math.Round(Val(TextEAHour.Text))
		
		If value < 0 Then value = 0
		If value > 23 Then value = 23
		TextEAHour.Text = StrInt(value, 0)
		
		' Same inverted mapping, for example 5 hours sets the bar to 18.
		VScrollEAHour.Value = 23 - value
		
		formHandler = False
	End Sub
	
	Private Sub TextEAMin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextEAMin.TextChanged
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Double
		
		value = Math.Round(Val(TextEAMin.Text))
		
		If value < 0 Then value = 0
		If value > 59 Then value = 59
		TextEAMin.Text = StrInt(value, 0)
		
		' For example, 15 minutes sets the bar to 44.
		VScrollEAMin.Value = 59 - value
		
		formHandler = False
	End Sub
	
	Private Sub Texteaweek_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Texteaweek.TextChanged
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Double
		
		value = Math.Round(Val(TextEAWeek.Text))
		
		If value < 0 Then value = 0
		If value > 53 Then value = 53
		TextEAWeek.Text = StrInt(value, 0)
		
		' For example, 53 weeks puts the bar at its top, position 0.
		VScrollEAWeek.Value = 53 - value
		
		formHandler = False
	End Sub
	
	Private Sub TextEASec_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextEASec.TextChanged
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Double
		
		value = Math.Round(Val(TextEASec.Text))
		
		If value < 0 Then value = 0
		If value > 59 Then value = 59
		TextEASec.Text = StrInt(value, 0)
		
		' For example, 59 seconds sets the bar to 0.
		VScrollEASec.Value = 59 - value
		
		formHandler = False
	End Sub
	
	Private Sub TextEAYear_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextEAYear.TextChanged
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Double
		
		value = Math.Round(Val(TextEAYear.Text))
		
		If value < 0 Then value = 0
		If value > 99 Then value = 99
		TextEAYear.Text = StrInt(value, 0)
		
		' For example, 1 year sets the bar to 98.
		VScrollEAYear.Value = 99 - value
		
		formHandler = False
	End Sub
	
	''' <summary>
	''' Converts a bar position back to an amount, for example position 20 gives 30 - 20 = 10 days.
	''' The text write re-enters TextEADay_TextChanged, which returns because formHandler is still
	''' True, so the bar is not reset.
	''' </summary>
	Private Sub VScrollEADay_Change(ByVal newScrollValue As Integer)
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Short
		
		value = 30 - newScrollValue
		
		' The clamp keeps the text within 0..30 even if a position outside the configured range
		' arrives.
		If value < 0 Then value = 0
		If value > 30 Then value = 30
		TextEADay.Text = StrInt(value, 0)
		
		formHandler = False
	End Sub
	
	Private Sub VScrollEAHour_Change(ByVal newScrollValue As Integer)
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Short
		
		' Position 18 gives 23 - 18 = 5 hours.
		value = 23 - newScrollValue
		
		If value < 0 Then value = 0
		If value > 23 Then value = 23
		TextEAHour.Text = StrInt(value, 0)
		
		formHandler = False
	End Sub
	
	Private Sub VScrollEAMin_Change(ByVal newScrollValue As Integer)
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Short
		
		' Position 44 gives 15 minutes.
		value = 59 - newScrollValue
		
		If value < 0 Then value = 0
		If value > 59 Then value = 59
		TextEAMin.Text = StrInt(value, 0)
		
		formHandler = False
	End Sub
	
	Private Sub VScrolleaweek_Change(ByVal newScrollValue As Integer)
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Short
		
		' Position 0 gives 53 weeks.
		value = 53 - newScrollValue
		
		If value < 0 Then value = 0
		If value > 53 Then value = 53
		Texteaweek.Text = StrInt(value, 0)
		
		formHandler = False
	End Sub
	
	Private Sub VScrollEASec_Change(ByVal newScrollValue As Integer)
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Short
		
		' Position 0 gives 59 seconds.
		value = 59 - newScrollValue
		
		If value < 0 Then value = 0
		If value > 59 Then value = 59
		TextEASec.Text = StrInt(value, 0)
		
		formHandler = False
	End Sub
	
	Private Sub VScrollEAYear_Change(ByVal newScrollValue As Integer)
		
		If formHandler Then Exit Sub
		formHandler = True
		
		Dim value As Short
		
		' Position 98 gives 1 year.
		value = 99 - newScrollValue
		
		If value < 0 Then value = 0
		If value > 99 Then value = 99
		TextEAYear.Text = StrInt(value, 0)
		
		formHandler = False
	End Sub
	
	''' <summary>
	''' Only EndScroll is acted on, so the text box is updated once when the user releases the bar
	''' or finishes a click, using the final NewValue.
	''' </summary>
	Private Sub VScrollEADay_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollEADay.Scroll
		Dim NewScrollValue As Integer = eventArgs.NewValue
		
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				VScrollEADay_Change(NewScrollValue)
		End Select
	End Sub
	
	Private Sub VScrollEAHour_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollEAHour.Scroll
		Dim NewScrollValue As Integer = eventArgs.NewValue
		
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				VScrollEAHour_Change(NewScrollValue)
		End Select
	End Sub
	
	Private Sub VScrollEAMin_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollEAMin.Scroll
		Dim NewScrollValue As Integer = eventArgs.NewValue
		
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				VScrollEAMin_Change(NewScrollValue)
		End Select
	End Sub
	
	Private Sub VScrolleaweek_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollEAWeek.Scroll
		Dim NewScrollValue As Integer = eventArgs.NewValue
		
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				VScrolleaweek_Change(NewScrollValue)
		End Select
	End Sub
	
	Private Sub VScrollEASec_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollEASec.Scroll
		Dim NewScrollValue As Integer = eventArgs.NewValue
		
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				VScrollEASec_Change(NewScrollValue)
		End Select
	End Sub
	
	''' <summary>
	''' Same as the other bars: the year text changes only when a scroll gesture ends.
	''' </summary>
	Private Sub VScrollEAYear_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles VScrollEAYear.Scroll
		Dim NewScrollValue As Integer = eventArgs.NewValue
		
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.EndScroll
				VScrollEAYear_Change(NewScrollValue)
		End Select
	End Sub
End Class
