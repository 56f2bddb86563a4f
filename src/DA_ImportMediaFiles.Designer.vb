<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DA_ImportMediaFiles
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public WithEvents LabelSource As System.Windows.Forms.Label
    Public WithEvents TextSource As System.Windows.Forms.TextBox
    Public WithEvents LabelDest As System.Windows.Forms.Label
    Public WithEvents TextDest As System.Windows.Forms.TextBox
    Public WithEvents LabelBackupDir As System.Windows.Forms.Label
    Public WithEvents TextBackupDir As System.Windows.Forms.TextBox
    Public WithEvents CheckLogFile As System.Windows.Forms.CheckBox
    Public WithEvents CheckAddOrigFilename As System.Windows.Forms.CheckBox
    Public WithEvents CheckEXIFJPEGOnly As System.Windows.Forms.CheckBox
    Public WithEvents CheckMoveOriginals As System.Windows.Forms.CheckBox
    Public WithEvents CheckAutoRotate As System.Windows.Forms.CheckBox
    Public WithEvents CommandOK As System.Windows.Forms.Button
    Public WithEvents CommandCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelSource = New System.Windows.Forms.Label
        Me.TextSource = New System.Windows.Forms.TextBox
        Me.LabelDest = New System.Windows.Forms.Label
        Me.TextDest = New System.Windows.Forms.TextBox
        Me.LabelBackupDir = New System.Windows.Forms.Label
        Me.TextBackupDir = New System.Windows.Forms.TextBox
        Me.CheckLogFile = New System.Windows.Forms.CheckBox
        Me.CheckAddOrigFilename = New System.Windows.Forms.CheckBox
        Me.CheckEXIFJPEGOnly = New System.Windows.Forms.CheckBox
        Me.CheckMoveOriginals = New System.Windows.Forms.CheckBox
        Me.CheckAutoRotate = New System.Windows.Forms.CheckBox
        Me.CommandOK = New System.Windows.Forms.Button
        Me.CommandCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelSource
        '
        Me.LabelSource.Location = New System.Drawing.Point(12, 12)
        Me.LabelSource.Name = "LabelSource"
        Me.LabelSource.Size = New System.Drawing.Size(400, 16)
        Me.LabelSource.TabIndex = 0
        Me.LabelSource.Text = "Quell-Verzeichnis (Speicherkarte):"
        '
        'TextSource
        '
        Me.TextSource.Location = New System.Drawing.Point(12, 30)
        Me.TextSource.Name = "TextSource"
        Me.TextSource.Size = New System.Drawing.Size(400, 20)
        Me.TextSource.TabIndex = 1
        '
        'LabelDest
        '
        Me.LabelDest.Location = New System.Drawing.Point(12, 60)
        Me.LabelDest.Name = "LabelDest"
        Me.LabelDest.Size = New System.Drawing.Size(400, 16)
        Me.LabelDest.TabIndex = 2
        Me.LabelDest.Text = "Ziel-Verzeichnis (Ablage für Mediendateien):"
        '
        'TextDest
        '
        Me.TextDest.Location = New System.Drawing.Point(12, 78)
        Me.TextDest.Name = "TextDest"
        Me.TextDest.Size = New System.Drawing.Size(400, 20)
        Me.TextDest.TabIndex = 3
        '
        'LabelBackupDir
        '
        Me.LabelBackupDir.Location = New System.Drawing.Point(12, 108)
        Me.LabelBackupDir.Name = "LabelBackupDir"
        Me.LabelBackupDir.Size = New System.Drawing.Size(400, 16)
        Me.LabelBackupDir.TabIndex = 4
        Me.LabelBackupDir.Text = "Sicherungs-Verzeichnis für Originaldateien:"
        '
        'TextBackupDir
        '
        Me.TextBackupDir.Location = New System.Drawing.Point(12, 126)
        Me.TextBackupDir.Name = "TextBackupDir"
        Me.TextBackupDir.Size = New System.Drawing.Size(400, 20)
        Me.TextBackupDir.TabIndex = 5
        '
        'CheckLogFile
        '
        Me.CheckLogFile.Location = New System.Drawing.Point(12, 156)
        Me.CheckLogFile.Name = "CheckLogFile"
        Me.CheckLogFile.Size = New System.Drawing.Size(400, 20)
        Me.CheckLogFile.TabIndex = 6
        Me.CheckLogFile.Text = "Protokolldatei im Ziel-Verzeichnis schreiben"
        '
        'CheckAddOrigFilename
        '
        Me.CheckAddOrigFilename.Location = New System.Drawing.Point(12, 180)
        Me.CheckAddOrigFilename.Name = "CheckAddOrigFilename"
        Me.CheckAddOrigFilename.Size = New System.Drawing.Size(400, 20)
        Me.CheckAddOrigFilename.TabIndex = 7
        Me.CheckAddOrigFilename.Text = "Originalnamen an den Dateinamen anhängen"
        '
        'CheckEXIFJPEGOnly
        '
        Me.CheckEXIFJPEGOnly.Location = New System.Drawing.Point(12, 204)
        Me.CheckEXIFJPEGOnly.Name = "CheckEXIFJPEGOnly"
        Me.CheckEXIFJPEGOnly.Size = New System.Drawing.Size(400, 20)
        Me.CheckEXIFJPEGOnly.TabIndex = 8
        Me.CheckEXIFJPEGOnly.Text = "Nur JPEG-Dateien mit EXIF-Datum importieren"
        '
        'CheckMoveOriginals
        '
        Me.CheckMoveOriginals.Location = New System.Drawing.Point(12, 228)
        Me.CheckMoveOriginals.Name = "CheckMoveOriginals"
        Me.CheckMoveOriginals.Size = New System.Drawing.Size(400, 20)
        Me.CheckMoveOriginals.TabIndex = 9
        Me.CheckMoveOriginals.Text = "Originaldateien ins Sicherungs-Verzeichnis verschieben"
        '
        'CheckAutoRotate
        '
        Me.CheckAutoRotate.Location = New System.Drawing.Point(12, 252)
        Me.CheckAutoRotate.Name = "CheckAutoRotate"
        Me.CheckAutoRotate.Size = New System.Drawing.Size(400, 20)
        Me.CheckAutoRotate.TabIndex = 10
        Me.CheckAutoRotate.Text = "Hochformat-Bilder nach EXIF-Ausrichtung verlustfrei drehen"
        '
        'CommandOK
        '
        Me.CommandOK.Location = New System.Drawing.Point(224, 284)
        Me.CommandOK.Name = "CommandOK"
        Me.CommandOK.Size = New System.Drawing.Size(92, 25)
        Me.CommandOK.TabIndex = 11
        Me.CommandOK.Text = "OK"
        '
        'CommandCancel
        '
        Me.CommandCancel.Location = New System.Drawing.Point(320, 284)
        Me.CommandCancel.Name = "CommandCancel"
        Me.CommandCancel.Size = New System.Drawing.Size(92, 25)
        Me.CommandCancel.TabIndex = 12
        Me.CommandCancel.Text = "Abbruch"
        '
        'DA_ImportMediaFiles
        '
        Me.AcceptButton = Me.CommandOK
        Me.CancelButton = Me.CommandCancel
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 321)
        Me.Controls.Add(Me.LabelSource)
        Me.Controls.Add(Me.TextSource)
        Me.Controls.Add(Me.LabelDest)
        Me.Controls.Add(Me.TextDest)
        Me.Controls.Add(Me.LabelBackupDir)
        Me.Controls.Add(Me.TextBackupDir)
        Me.Controls.Add(Me.CheckLogFile)
        Me.Controls.Add(Me.CheckAddOrigFilename)
        Me.Controls.Add(Me.CheckEXIFJPEGOnly)
        Me.Controls.Add(Me.CheckMoveOriginals)
        Me.Controls.Add(Me.CheckAutoRotate)
        Me.Controls.Add(Me.CommandOK)
        Me.Controls.Add(Me.CommandCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DA_ImportMediaFiles"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DigiAlbum - Neue Dateien importieren"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
