<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DA_DigiAlbumMDIMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    Public WithEvents Panel1 As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DA_DigiAlbumMDIMain))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxAlbumName = New System.Windows.Forms.TextBox
        Me.ButtonImport = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextLog = New System.Windows.Forms.TextBox
        Me.ButtonGenHTMLDest = New System.Windows.Forms.Button
        Me.TextBoxGenHTMLDest = New System.Windows.Forms.TextBox
        Me.ButtonGenHTMLSrc = New System.Windows.Forms.Button
        Me.TextBoxImportMediaSrc = New System.Windows.Forms.TextBox
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonGenHTML = New System.Windows.Forms.Button
        Me.ButtonAddDesc = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonImportMediaSrc = New System.Windows.Forms.Button
        Me.TextBoxGenHTMLSrc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.NeuesAlbumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFAlbumoeffnen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFAlbumSpeichern = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFAlbumSpeicherUnter = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExtra = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAEXIF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.IndexPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.ButtonImport)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.ButtonGenHTMLDest)
        Me.Panel1.Controls.Add(Me.TextBoxGenHTMLDest)
        Me.Panel1.Controls.Add(Me.ButtonGenHTMLSrc)
        Me.Panel1.Controls.Add(Me.TextBoxImportMediaSrc)
        Me.Panel1.Controls.Add(Me.ButtonHelp)
        Me.Panel1.Controls.Add(Me.ButtonGenHTML)
        Me.Panel1.Controls.Add(Me.ButtonAddDesc)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ButtonImportMediaSrc)
        Me.Panel1.Controls.Add(Me.TextBoxGenHTMLSrc)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel1.Size = New System.Drawing.Size(631, 488)
        Me.Panel1.TabIndex = 0
        Me.Panel1.TabStop = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextBoxAlbumName)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(568, 46)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Album"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Albumname"
        '
        'TextBoxAlbumName
        '
        Me.TextBoxAlbumName.Location = New System.Drawing.Point(90, 21)
        Me.TextBoxAlbumName.Name = "TextBoxAlbumName"
        Me.TextBoxAlbumName.Size = New System.Drawing.Size(464, 20)
        Me.TextBoxAlbumName.TabIndex = 5
        '
        'ButtonImport
        '
        Me.ButtonImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonImport.Location = New System.Drawing.Point(15, 77)
        Me.ButtonImport.Name = "ButtonImport"
        Me.ButtonImport.Size = New System.Drawing.Size(183, 59)
        Me.ButtonImport.TabIndex = 13
        Me.ButtonImport.Text = "Neue Dateien importieren"
        Me.ButtonImport.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextLog)
        Me.GroupBox1.Location = New System.Drawing.Point(-2, 245)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(632, 157)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Log"
        '
        'TextLog
        '
        Me.TextLog.AcceptsReturn = True
        Me.TextLog.BackColor = System.Drawing.SystemColors.Window
        Me.TextLog.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextLog.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextLog.HideSelection = False
        Me.TextLog.Location = New System.Drawing.Point(0, 20)
        Me.TextLog.MaxLength = 0
        Me.TextLog.Multiline = True
        Me.TextLog.Name = "TextLog"
        Me.TextLog.ReadOnly = True
        Me.TextLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextLog.Size = New System.Drawing.Size(632, 137)
        Me.TextLog.TabIndex = 23
        Me.TextLog.WordWrap = False
        '
        'ButtonGenHTMLDest
        '
        Me.ButtonGenHTMLDest.Location = New System.Drawing.Point(568, 218)
        Me.ButtonGenHTMLDest.Name = "ButtonGenHTMLDest"
        Me.ButtonGenHTMLDest.Size = New System.Drawing.Size(34, 20)
        Me.ButtonGenHTMLDest.TabIndex = 21
        Me.ButtonGenHTMLDest.Text = "..."
        Me.ButtonGenHTMLDest.UseVisualStyleBackColor = True
        '
        'TextBoxGenHTMLDest
        '
        Me.TextBoxGenHTMLDest.Location = New System.Drawing.Point(209, 219)
        Me.TextBoxGenHTMLDest.Name = "TextBoxGenHTMLDest"
        Me.TextBoxGenHTMLDest.Size = New System.Drawing.Size(353, 20)
        Me.TextBoxGenHTMLDest.TabIndex = 20
        '
        'ButtonGenHTMLSrc
        '
        Me.ButtonGenHTMLSrc.Location = New System.Drawing.Point(568, 132)
        Me.ButtonGenHTMLSrc.Name = "ButtonGenHTMLSrc"
        Me.ButtonGenHTMLSrc.Size = New System.Drawing.Size(34, 20)
        Me.ButtonGenHTMLSrc.TabIndex = 19
        Me.ButtonGenHTMLSrc.Text = "..."
        Me.ButtonGenHTMLSrc.UseVisualStyleBackColor = True
        '
        'TextBoxImportMediaSrc
        '
        Me.TextBoxImportMediaSrc.Location = New System.Drawing.Point(205, 72)
        Me.TextBoxImportMediaSrc.Name = "TextBoxImportMediaSrc"
        Me.TextBoxImportMediaSrc.Size = New System.Drawing.Size(355, 20)
        Me.TextBoxImportMediaSrc.TabIndex = 18
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Image = CType(resources.GetObject("ButtonHelp.Image"), System.Drawing.Image)
        Me.ButtonHelp.Location = New System.Drawing.Point(583, 22)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(34, 30)
        Me.ButtonHelp.TabIndex = 17
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonGenHTML
        '
        Me.ButtonGenHTML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGenHTML.Location = New System.Drawing.Point(15, 167)
        Me.ButtonGenHTML.Name = "ButtonGenHTML"
        Me.ButtonGenHTML.Size = New System.Drawing.Size(183, 57)
        Me.ButtonGenHTML.TabIndex = 15
        Me.ButtonGenHTML.Text = "Erzeuge Digi-Album"
        Me.ButtonGenHTML.UseVisualStyleBackColor = True
        '
        'ButtonAddDesc
        '
        Me.ButtonAddDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddDesc.Image = CType(resources.GetObject("ButtonAddDesc.Image"), System.Drawing.Image)
        Me.ButtonAddDesc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAddDesc.Location = New System.Drawing.Point(300, 158)
        Me.ButtonAddDesc.Name = "ButtonAddDesc"
        Me.ButtonAddDesc.Size = New System.Drawing.Size(183, 35)
        Me.ButtonAddDesc.TabIndex = 14
        Me.ButtonAddDesc.Text = "Beschreibungen hinzufügen"
        Me.ButtonAddDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonAddDesc.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(206, 207)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(186, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Ziel-Verzeichnis für HTML-Album"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(202, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(476, 14)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Quelle für die Media-Dateien (Bilder, Videos ...) (z. B. von Speicherkarte)"
        '
        'ButtonImportMediaSrc
        '
        Me.ButtonImportMediaSrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonImportMediaSrc.Location = New System.Drawing.Point(566, 77)
        Me.ButtonImportMediaSrc.Name = "ButtonImportMediaSrc"
        Me.ButtonImportMediaSrc.Size = New System.Drawing.Size(34, 20)
        Me.ButtonImportMediaSrc.TabIndex = 10
        Me.ButtonImportMediaSrc.Text = "..."
        Me.ButtonImportMediaSrc.UseVisualStyleBackColor = True
        '
        'TextBoxGenHTMLSrc
        '
        Me.TextBoxGenHTMLSrc.Location = New System.Drawing.Point(207, 132)
        Me.TextBoxGenHTMLSrc.Name = "TextBoxGenHTMLSrc"
        Me.TextBoxGenHTMLSrc.Size = New System.Drawing.Size(355, 20)
        Me.TextBoxGenHTMLSrc.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(204, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(318, 18)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Verzeichnis für die Ablage der (sortierten) Media-Dateien"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuesAlbumToolStripMenuItem, Me.mnuFAlbumoeffnen, Me.mnuFAlbumSpeichern, Me.mnuFAlbumSpeicherUnter, Me.ToolStripSeparator2, Me.mnuFEnd, Me.ToolStripSeparator1})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(44, 20)
        Me.mnuFile.Text = "&Datei"
        '
        'NeuesAlbumToolStripMenuItem
        '
        Me.NeuesAlbumToolStripMenuItem.Name = "NeuesAlbumToolStripMenuItem"
        Me.NeuesAlbumToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.NeuesAlbumToolStripMenuItem.Text = "Neues Album"
        '
        'mnuFAlbumoeffnen
        '
        Me.mnuFAlbumoeffnen.Name = "mnuFAlbumoeffnen"
        Me.mnuFAlbumoeffnen.Size = New System.Drawing.Size(207, 22)
        Me.mnuFAlbumoeffnen.Text = "Album &öffnen"
        '
        'mnuFAlbumSpeichern
        '
        Me.mnuFAlbumSpeichern.Name = "mnuFAlbumSpeichern"
        Me.mnuFAlbumSpeichern.Size = New System.Drawing.Size(207, 22)
        Me.mnuFAlbumSpeichern.Text = "Album speichern"
        '
        'mnuFAlbumSpeicherUnter
        '
        Me.mnuFAlbumSpeicherUnter.Name = "mnuFAlbumSpeicherUnter"
        Me.mnuFAlbumSpeicherUnter.Size = New System.Drawing.Size(207, 22)
        Me.mnuFAlbumSpeicherUnter.Text = "Album speichern unter ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        'mnuFEnd
        '
        Me.mnuFEnd.Name = "mnuFEnd"
        Me.mnuFEnd.Size = New System.Drawing.Size(207, 22)
        Me.mnuFEnd.Text = "&Ende"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'mnuExtra
        '
        Me.mnuExtra.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAEXIF, Me.IndexPrintToolStripMenuItem})
        Me.mnuExtra.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuExtra.Name = "mnuExtra"
        Me.mnuExtra.Size = New System.Drawing.Size(50, 20)
        Me.mnuExtra.Text = "E&xtras"
        '
        'mnuAEXIF
        '
        Me.mnuAEXIF.Name = "mnuAEXIF"
        Me.mnuAEXIF.Size = New System.Drawing.Size(298, 22)
        Me.mnuAEXIF.Text = "&Anpassung von Exif-Datum und -Zeitstempel"
        '
        'mnuInfo
        '
        Me.mnuInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIHelp, Me.mnuIAbout})
        Me.mnuInfo.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Size = New System.Drawing.Size(40, 20)
        Me.mnuInfo.Text = "&Hilfe"
        '
        'mnuIHelp
        '
        Me.mnuIHelp.Name = "mnuIHelp"
        Me.mnuIHelp.Size = New System.Drawing.Size(155, 22)
        Me.mnuIHelp.Text = "DigiAlbum &Hilfe"
        '
        'mnuIAbout
        '
        Me.mnuIAbout.Name = "mnuIAbout"
        Me.mnuIAbout.Size = New System.Drawing.Size(155, 22)
        Me.mnuIAbout.Text = "&Info"
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuExtra, Me.mnuInfo})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(631, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'IndexPrintToolStripMenuItem
        '
        Me.IndexPrintToolStripMenuItem.Name = "IndexPrintToolStripMenuItem"
        Me.IndexPrintToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.IndexPrintToolStripMenuItem.Text = "Index-Print"
        '
        'DA_DigiAlbumMDIMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(631, 428)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 49)
        Me.MaximizeBox = False
        Me.Name = "DA_DigiAlbumMDIMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "DigiAlbum"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents TextBoxAlbumName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonImportMediaSrc As System.Windows.Forms.Button
    Friend WithEvents TextBoxGenHTMLSrc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonImport As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonAddDesc As System.Windows.Forms.Button
    Friend WithEvents ButtonGenHTML As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonGenHTMLSrc As System.Windows.Forms.Button
    Friend WithEvents TextBoxImportMediaSrc As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxGenHTMLDest As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGenHTMLDest As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents TextLog As System.Windows.Forms.TextBox
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFAlbumoeffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFAlbumSpeicherUnter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExtra As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInfo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuIHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuIAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFAlbumSpeichern As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAEXIF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents NeuesAlbumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
