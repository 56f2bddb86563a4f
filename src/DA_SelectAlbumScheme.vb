' Lets the user pick an album scheme from a list and returns the choice in the shared
' SelectAlbumSchemeIndex, as the zero-based list index or -1 when Escape is pressed. formHandler
' keeps the double-click handler from acting while the list is filled and during closing.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Friend Class DA_SelectAlbumScheme
	Inherits System.Windows.Forms.Form
	
    Dim formHandler As Boolean ' when change data in form do not activate event handler
	Dim selindex As Short


	Private Sub DA_SelectAlbumScheme_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
		formHandler = True
		
		' Schemes are numbered from 1, so scheme i lands at list index i - 1.
		For i = 1 To actAlbumSchemeCount
			List1.Items.Add(DigiAlbumSchemes(i).name)
		Next 
		' A previous Escape leaves -1 here, which is reset to the first entry before selecting.
		If SelectAlbumSchemeIndex < 0 Then SelectAlbumSchemeIndex = 0
		List1.SelectedIndex = SelectAlbumSchemeIndex
		List1.SetSelected(SelectAlbumSchemeIndex, True)
		formHandler = False
	End Sub
	Private Sub DA_SelectAlbumScheme_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
	End Sub
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        If formHandler Then Exit Sub
        ' Set before closing so a further double-click during closing is ignored.
        formHandler = True
        SelectAlbumSchemeIndex = List1.SelectedIndex
        Me.Close()
        formHandler = False
    End Sub

	Private Sub List1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles List1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Escape cancels with -1, while Enter takes the current selection like a double-click.
		If KeyAscii = 27 Then
			SelectAlbumSchemeIndex = -1
			Me.Close()
		ElseIf KeyAscii = 13 Then 
			SelectAlbumSchemeIndex = List1.SelectedIndex
			Me.Close()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
		
	End Sub
End Class
