Option Strict Off
Option Explicit On
''' <summary>
''' Hilfe -> Info: the program's name and version; OK closes it.
''' </summary>
Friend Class DA_About
    Inherits System.Windows.Forms.Form

    Private Sub DA_About_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LabelVersion.Text = "Version " & DigiAlbumVersionExt
    End Sub

    Private Sub CommandOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandOK.Click
        Me.Close()
    End Sub
End Class
