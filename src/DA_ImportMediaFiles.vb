Option Strict Off
Option Explicit On
''' <summary>
''' Edits the album's import settings. OK writes them back and sets
''' DigiAlbumImportMediaFilesRet to "OK"; Abbruch or closing the window leaves it empty.
''' </summary>
Friend Class DA_ImportMediaFiles
    Inherits System.Windows.Forms.Form

    Private Sub DA_ImportMediaFiles_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        DigiAlbumImportMediaFilesRet = ""
        TextSource.Text = curDigiAlbum.ImportMediaFilesSourcePath
        TextDest.Text = curDigiAlbum.ImportMediaFilesDestPath
        TextBackupDir.Text = curDigiAlbum.ImportOriginalFilesBackupDir
        ' Any nonzero stored flag shows as checked. OK writes back only 1 or 0, so a stored value
        ' of 2 comes back as 1.
        CheckLogFile.Checked = (curDigiAlbum.ImportMediaFilesLogFile <> 0)
        CheckAddOrigFilename.Checked = (curDigiAlbum.ImportMediaFilesAddOrigFilename <> 0)
        CheckEXIFJPEGOnly.Checked = (curDigiAlbum.ImportMediaFilesEXIFJPEGOnly <> 0)
        CheckMoveOriginals.Checked = (curDigiAlbum.ImportMoveOriginalFiles <> 0)
        CheckAutoRotate.Checked = (curDigiAlbum.ImportAutoRotate <> 0)
    End Sub

    ''' <summary>
    ''' Folders are stored ending in "\", since the import appends the file names to them.
    ''' </summary>
    Private Function WithTailSeparator(ByVal path As String) As String
        ' For example, "C:\Bilder" becomes "C:\Bilder\" and "C:\Bilder\" stays unchanged. An empty
        ' field becomes "\".
        If Microsoft.VisualBasic.Right(path, 1) <> "\" Then path = path & "\"
        Return path
    End Function

    Private Sub CommandOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandOK.Click
        ' All three folders go through WithTailSeparator before they are stored, so a blank text
        ' box is saved as "\".
        curDigiAlbum.ImportMediaFilesSourcePath = WithTailSeparator(TextSource.Text)
        curDigiAlbum.ImportMediaFilesDestPath = WithTailSeparator(TextDest.Text)
        curDigiAlbum.ImportOriginalFilesBackupDir = WithTailSeparator(TextBackupDir.Text)
        ' With Option Strict Off, the Object from IIf is converted implicitly to the integer
        ' field.
        curDigiAlbum.ImportMediaFilesLogFile = IIf(CheckLogFile.Checked, 1, 0)
        curDigiAlbum.ImportMediaFilesAddOrigFilename = IIf(CheckAddOrigFilename.Checked, 1, 0)
        curDigiAlbum.ImportMediaFilesEXIFJPEGOnly = IIf(CheckEXIFJPEGOnly.Checked, 1, 0)
        curDigiAlbum.ImportMoveOriginalFiles = IIf(CheckMoveOriginals.Checked, 1, 0)
        curDigiAlbum.ImportAutoRotate = IIf(CheckAutoRotate.Checked, 1, 0)
        ' The marker is set only after every field is written, so a caller seeing "OK" knows the
        ' album settings were replaced.
        DigiAlbumImportMediaFilesRet = "OK"
        Me.Close()
    End Sub

    ''' <summary>
    ''' curDigiAlbum is left untouched, and the return value cleared in Load stays empty.
    ''' </summary>
    Private Sub CommandCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandCancel.Click
        Me.Close()
    End Sub
End Class
