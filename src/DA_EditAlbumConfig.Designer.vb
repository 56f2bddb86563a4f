<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DA_EditAlbumConfig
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents VScrollThumbnailRowsPerPage As System.Windows.Forms.VScrollBar
    Public WithEvents TextThumbnailRowsPerPage As System.Windows.Forms.TextBox
    Public WithEvents VScrollThumbnailsPerRow As System.Windows.Forms.VScrollBar
    Public WithEvents TextThumbnailsPerRow As System.Windows.Forms.TextBox
    Public WithEvents VScrollImageQuality As System.Windows.Forms.VScrollBar
    Public WithEvents TextImageQuality As System.Windows.Forms.TextBox
    Public WithEvents VScrollLinksPerRow As System.Windows.Forms.VScrollBar
    Public WithEvents TextLinksPerRow As System.Windows.Forms.TextBox
    Public WithEvents ComboThumbnailHeight As System.Windows.Forms.ComboBox
    Public WithEvents ComboThumbnailWidth As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents ComboImageHeight As System.Windows.Forms.ComboBox
    Public WithEvents ComboImageWidth As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents TextName As System.Windows.Forms.TextBox
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents TextDesc As System.Windows.Forms.TextBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents CommandDelete As System.Windows.Forms.Button
    Public WithEvents CommandNew As System.Windows.Forms.Button
    Public WithEvents CommandListUp As System.Windows.Forms.Button
    Public WithEvents CommandListDown As System.Windows.Forms.Button
    Public WithEvents ListScaledAlbumSchemes As System.Windows.Forms.ListBox
    Public WithEvents ImageCurAlbumSchemePreview As System.Windows.Forms.PictureBox
    Public WithEvents FrameScaledAlbumSchemeList As System.Windows.Forms.GroupBox
    Public WithEvents CommandChange As System.Windows.Forms.Button
    Public WithEvents TextMainSchemeName As System.Windows.Forms.TextBox
    Public WithEvents ImageMainSchemePreview As System.Windows.Forms.PictureBox
    Public WithEvents FrameSelectMainScheme As System.Windows.Forms.GroupBox
    Public WithEvents CommandCancel As System.Windows.Forms.Button
    Public WithEvents CommandOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DA_EditAlbumConfig))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextImageQuality = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextThumbnailsPerRow = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.VScrollThumbnailRowsPerPage = New System.Windows.Forms.VScrollBar
        Me.TextThumbnailRowsPerPage = New System.Windows.Forms.TextBox
        Me.VScrollThumbnailsPerRow = New System.Windows.Forms.VScrollBar
        Me.VScrollImageQuality = New System.Windows.Forms.VScrollBar
        Me.VScrollLinksPerRow = New System.Windows.Forms.VScrollBar
        Me.TextLinksPerRow = New System.Windows.Forms.TextBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.ComboThumbnailHeight = New System.Windows.Forms.ComboBox
        Me.ComboThumbnailWidth = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.ComboImageHeight = New System.Windows.Forms.ComboBox
        Me.ComboImageWidth = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame8 = New System.Windows.Forms.GroupBox
        Me.TextName = New System.Windows.Forms.TextBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.TextDesc = New System.Windows.Forms.TextBox
        Me.FrameScaledAlbumSchemeList = New System.Windows.Forms.GroupBox
        Me.CommandDelete = New System.Windows.Forms.Button
        Me.CommandNew = New System.Windows.Forms.Button
        Me.CommandListUp = New System.Windows.Forms.Button
        Me.CommandListDown = New System.Windows.Forms.Button
        Me.ListScaledAlbumSchemes = New System.Windows.Forms.ListBox
        Me.ImageCurAlbumSchemePreview = New System.Windows.Forms.PictureBox
        Me.FrameSelectMainScheme = New System.Windows.Forms.GroupBox
        Me.CommandChange = New System.Windows.Forms.Button
        Me.TextMainSchemeName = New System.Windows.Forms.TextBox
        Me.ImageMainSchemePreview = New System.Windows.Forms.PictureBox
        Me.CommandCancel = New System.Windows.Forms.Button
        Me.CommandOK = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.FrameScaledAlbumSchemeList.SuspendLayout()
        CType(Me.ImageCurAlbumSchemePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameSelectMainScheme.SuspendLayout()
        CType(Me.ImageMainSchemePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextImageQuality
        '
        Me.TextImageQuality.AcceptsReturn = True
        Me.TextImageQuality.BackColor = System.Drawing.SystemColors.Window
        Me.TextImageQuality.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextImageQuality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextImageQuality.Location = New System.Drawing.Point(216, 32)
        Me.TextImageQuality.MaxLength = 0
        Me.TextImageQuality.Name = "TextImageQuality"
        Me.TextImageQuality.ReadOnly = True
        Me.TextImageQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextImageQuality.Size = New System.Drawing.Size(25, 20)
        Me.TextImageQuality.TabIndex = 26
        Me.TextImageQuality.TabStop = False
        Me.TextImageQuality.Text = "x"
        Me.ToolTip1.SetToolTip(Me.TextImageQuality, "1 am niedrisgsten 100 am höchsten")
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(272, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(145, 25)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Bild-Qualität (100 = Beste)"
        Me.ToolTip1.SetToolTip(Me.Label3, "1 am niedrisgsten 100 am höchsten")
        '
        'TextThumbnailsPerRow
        '
        Me.TextThumbnailsPerRow.AcceptsReturn = True
        Me.TextThumbnailsPerRow.BackColor = System.Drawing.SystemColors.Window
        Me.TextThumbnailsPerRow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextThumbnailsPerRow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextThumbnailsPerRow.Location = New System.Drawing.Point(216, 96)
        Me.TextThumbnailsPerRow.MaxLength = 0
        Me.TextThumbnailsPerRow.Name = "TextThumbnailsPerRow"
        Me.TextThumbnailsPerRow.ReadOnly = True
        Me.TextThumbnailsPerRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextThumbnailsPerRow.Size = New System.Drawing.Size(25, 20)
        Me.TextThumbnailsPerRow.TabIndex = 29
        Me.TextThumbnailsPerRow.TabStop = False
        Me.TextThumbnailsPerRow.Text = "x"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(272, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(145, 39)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Max. Anzahl Zeilen von Vorschaubilder pro Seite (0 = beliebig)"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.VScrollThumbnailRowsPerPage)
        Me.Frame1.Controls.Add(Me.TextThumbnailRowsPerPage)
        Me.Frame1.Controls.Add(Me.VScrollThumbnailsPerRow)
        Me.Frame1.Controls.Add(Me.TextThumbnailsPerRow)
        Me.Frame1.Controls.Add(Me.VScrollImageQuality)
        Me.Frame1.Controls.Add(Me.TextImageQuality)
        Me.Frame1.Controls.Add(Me.VScrollLinksPerRow)
        Me.Frame1.Controls.Add(Me.TextLinksPerRow)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(272, 136)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(425, 209)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Parameter für das gewählte Design"
        '
        'VScrollThumbnailRowsPerPage
        '
        Me.VScrollThumbnailRowsPerPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollThumbnailRowsPerPage.LargeChange = 1
        Me.VScrollThumbnailRowsPerPage.Location = New System.Drawing.Point(248, 128)
        Me.VScrollThumbnailRowsPerPage.Maximum = 32767
        Me.VScrollThumbnailRowsPerPage.Name = "VScrollThumbnailRowsPerPage"
        Me.VScrollThumbnailRowsPerPage.Size = New System.Drawing.Size(17, 25)
        Me.VScrollThumbnailRowsPerPage.TabIndex = 32
        '
        'TextThumbnailRowsPerPage
        '
        Me.TextThumbnailRowsPerPage.AcceptsReturn = True
        Me.TextThumbnailRowsPerPage.BackColor = System.Drawing.SystemColors.Window
        Me.TextThumbnailRowsPerPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextThumbnailRowsPerPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextThumbnailRowsPerPage.Location = New System.Drawing.Point(216, 128)
        Me.TextThumbnailRowsPerPage.MaxLength = 0
        Me.TextThumbnailRowsPerPage.Name = "TextThumbnailRowsPerPage"
        Me.TextThumbnailRowsPerPage.ReadOnly = True
        Me.TextThumbnailRowsPerPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextThumbnailRowsPerPage.Size = New System.Drawing.Size(25, 20)
        Me.TextThumbnailRowsPerPage.TabIndex = 31
        Me.TextThumbnailRowsPerPage.Text = "x"
        '
        'VScrollThumbnailsPerRow
        '
        Me.VScrollThumbnailsPerRow.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollThumbnailsPerRow.LargeChange = 1
        Me.VScrollThumbnailsPerRow.Location = New System.Drawing.Point(248, 96)
        Me.VScrollThumbnailsPerRow.Maximum = 32767
        Me.VScrollThumbnailsPerRow.Name = "VScrollThumbnailsPerRow"
        Me.VScrollThumbnailsPerRow.Size = New System.Drawing.Size(17, 25)
        Me.VScrollThumbnailsPerRow.TabIndex = 30
        '
        'VScrollImageQuality
        '
        Me.VScrollImageQuality.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollImageQuality.LargeChange = 1
        Me.VScrollImageQuality.Location = New System.Drawing.Point(248, 32)
        Me.VScrollImageQuality.Maximum = 32767
        Me.VScrollImageQuality.Name = "VScrollImageQuality"
        Me.VScrollImageQuality.Size = New System.Drawing.Size(17, 25)
        Me.VScrollImageQuality.TabIndex = 27
        '
        'VScrollLinksPerRow
        '
        Me.VScrollLinksPerRow.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollLinksPerRow.LargeChange = 1
        Me.VScrollLinksPerRow.Location = New System.Drawing.Point(248, 64)
        Me.VScrollLinksPerRow.Maximum = 32767
        Me.VScrollLinksPerRow.Name = "VScrollLinksPerRow"
        Me.VScrollLinksPerRow.Size = New System.Drawing.Size(17, 25)
        Me.VScrollLinksPerRow.TabIndex = 25
        '
        'TextLinksPerRow
        '
        Me.TextLinksPerRow.AcceptsReturn = True
        Me.TextLinksPerRow.BackColor = System.Drawing.SystemColors.Window
        Me.TextLinksPerRow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextLinksPerRow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextLinksPerRow.Location = New System.Drawing.Point(216, 64)
        Me.TextLinksPerRow.MaxLength = 0
        Me.TextLinksPerRow.Name = "TextLinksPerRow"
        Me.TextLinksPerRow.ReadOnly = True
        Me.TextLinksPerRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextLinksPerRow.Size = New System.Drawing.Size(25, 20)
        Me.TextLinksPerRow.TabIndex = 24
        Me.TextLinksPerRow.TabStop = False
        Me.TextLinksPerRow.Text = "x"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.ComboThumbnailHeight)
        Me.Frame6.Controls.Add(Me.ComboThumbnailWidth)
        Me.Frame6.Controls.Add(Me.Label2)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(8, 96)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(201, 57)
        Me.Frame6.TabIndex = 16
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Vorschaubild (Größe in Pixel)"
        '
        'ComboThumbnailHeight
        '
        Me.ComboThumbnailHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboThumbnailHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboThumbnailHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboThumbnailHeight.Location = New System.Drawing.Point(112, 24)
        Me.ComboThumbnailHeight.Name = "ComboThumbnailHeight"
        Me.ComboThumbnailHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboThumbnailHeight.Size = New System.Drawing.Size(81, 21)
        Me.ComboThumbnailHeight.TabIndex = 19
        Me.ComboThumbnailHeight.Text = "ThumbnailHeight"
        '
        'ComboThumbnailWidth
        '
        Me.ComboThumbnailWidth.BackColor = System.Drawing.SystemColors.Window
        Me.ComboThumbnailWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboThumbnailWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboThumbnailWidth.Location = New System.Drawing.Point(8, 24)
        Me.ComboThumbnailWidth.Name = "ComboThumbnailWidth"
        Me.ComboThumbnailWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboThumbnailWidth.Size = New System.Drawing.Size(81, 21)
        Me.ComboThumbnailWidth.TabIndex = 18
        Me.ComboThumbnailWidth.Text = "ThumbnailWidth"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(96, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(9, 17)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "x"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ComboImageHeight)
        Me.Frame5.Controls.Add(Me.ComboImageWidth)
        Me.Frame5.Controls.Add(Me.Label1)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 24)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(201, 57)
        Me.Frame5.TabIndex = 12
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Vollbild (Größe in Pixel)"
        '
        'ComboImageHeight
        '
        Me.ComboImageHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboImageHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboImageHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboImageHeight.Location = New System.Drawing.Point(112, 24)
        Me.ComboImageHeight.Name = "ComboImageHeight"
        Me.ComboImageHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboImageHeight.Size = New System.Drawing.Size(81, 21)
        Me.ComboImageHeight.TabIndex = 15
        Me.ComboImageHeight.Text = "Height"
        '
        'ComboImageWidth
        '
        Me.ComboImageWidth.BackColor = System.Drawing.SystemColors.Window
        Me.ComboImageWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboImageWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboImageWidth.Location = New System.Drawing.Point(8, 24)
        Me.ComboImageWidth.Name = "ComboImageWidth"
        Me.ComboImageWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboImageWidth.Size = New System.Drawing.Size(81, 21)
        Me.ComboImageWidth.TabIndex = 13
        Me.ComboImageWidth.Text = "Width"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(96, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(17, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "x"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(272, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(145, 32)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Max. Anzahl Vorschaubilder pro Zeile"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(272, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(145, 32)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Max. Anz.  (Unter-)Kapitel- verweise pro Zeile"
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.TextName)
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(8, 16)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(249, 41)
        Me.Frame8.TabIndex = 22
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Name"
        '
        'TextName
        '
        Me.TextName.AcceptsReturn = True
        Me.TextName.BackColor = System.Drawing.SystemColors.Window
        Me.TextName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextName.Location = New System.Drawing.Point(8, 16)
        Me.TextName.MaxLength = 0
        Me.TextName.Name = "TextName"
        Me.TextName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextName.Size = New System.Drawing.Size(225, 20)
        Me.TextName.TabIndex = 23
        Me.TextName.Text = "Name"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.TextDesc)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 56)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(249, 73)
        Me.Frame3.TabIndex = 20
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Beschreibung"
        '
        'TextDesc
        '
        Me.TextDesc.AcceptsReturn = True
        Me.TextDesc.BackColor = System.Drawing.SystemColors.Window
        Me.TextDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextDesc.Location = New System.Drawing.Point(8, 16)
        Me.TextDesc.MaxLength = 0
        Me.TextDesc.Multiline = True
        Me.TextDesc.Name = "TextDesc"
        Me.TextDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextDesc.Size = New System.Drawing.Size(225, 49)
        Me.TextDesc.TabIndex = 21
        Me.TextDesc.Text = "Description"
        '
        'FrameScaledAlbumSchemeList
        '
        Me.FrameScaledAlbumSchemeList.BackColor = System.Drawing.SystemColors.Control
        Me.FrameScaledAlbumSchemeList.Controls.Add(Me.CommandDelete)
        Me.FrameScaledAlbumSchemeList.Controls.Add(Me.CommandNew)
        Me.FrameScaledAlbumSchemeList.Controls.Add(Me.CommandListUp)
        Me.FrameScaledAlbumSchemeList.Controls.Add(Me.CommandListDown)
        Me.FrameScaledAlbumSchemeList.Controls.Add(Me.ListScaledAlbumSchemes)
        Me.FrameScaledAlbumSchemeList.Controls.Add(Me.ImageCurAlbumSchemePreview)
        Me.FrameScaledAlbumSchemeList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameScaledAlbumSchemeList.Location = New System.Drawing.Point(8, 136)
        Me.FrameScaledAlbumSchemeList.Name = "FrameScaledAlbumSchemeList"
        Me.FrameScaledAlbumSchemeList.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameScaledAlbumSchemeList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameScaledAlbumSchemeList.Size = New System.Drawing.Size(249, 281)
        Me.FrameScaledAlbumSchemeList.TabIndex = 6
        Me.FrameScaledAlbumSchemeList.TabStop = False
        Me.FrameScaledAlbumSchemeList.Text = "Liste der Album-Designs"
        '
        'CommandDelete
        '
        Me.CommandDelete.BackColor = System.Drawing.SystemColors.Control
        Me.CommandDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandDelete.Location = New System.Drawing.Point(120, 128)
        Me.CommandDelete.Name = "CommandDelete"
        Me.CommandDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandDelete.Size = New System.Drawing.Size(65, 25)
        Me.CommandDelete.TabIndex = 11
        Me.CommandDelete.Text = "Löschen"
        Me.CommandDelete.UseVisualStyleBackColor = False
        '
        'CommandNew
        '
        Me.CommandNew.BackColor = System.Drawing.SystemColors.Control
        Me.CommandNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandNew.Location = New System.Drawing.Point(24, 128)
        Me.CommandNew.Name = "CommandNew"
        Me.CommandNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandNew.Size = New System.Drawing.Size(65, 25)
        Me.CommandNew.TabIndex = 10
        Me.CommandNew.Text = "Neu"
        Me.CommandNew.UseVisualStyleBackColor = False
        '
        'CommandListUp
        '
        Me.CommandListUp.BackColor = System.Drawing.SystemColors.Control
        Me.CommandListUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandListUp.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.CommandListUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandListUp.Location = New System.Drawing.Point(200, 24)
        Me.CommandListUp.Name = "CommandListUp"
        Me.CommandListUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandListUp.Size = New System.Drawing.Size(33, 33)
        Me.CommandListUp.TabIndex = 9
        Me.CommandListUp.Text = "ñ"
        Me.CommandListUp.UseVisualStyleBackColor = False
        '
        'CommandListDown
        '
        Me.CommandListDown.BackColor = System.Drawing.SystemColors.Control
        Me.CommandListDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandListDown.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.CommandListDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandListDown.Location = New System.Drawing.Point(200, 80)
        Me.CommandListDown.Name = "CommandListDown"
        Me.CommandListDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandListDown.Size = New System.Drawing.Size(33, 33)
        Me.CommandListDown.TabIndex = 8
        Me.CommandListDown.Text = "ò"
        Me.CommandListDown.UseVisualStyleBackColor = False
        '
        'ListScaledAlbumSchemes
        '
        Me.ListScaledAlbumSchemes.BackColor = System.Drawing.SystemColors.Window
        Me.ListScaledAlbumSchemes.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListScaledAlbumSchemes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListScaledAlbumSchemes.Location = New System.Drawing.Point(24, 24)
        Me.ListScaledAlbumSchemes.Name = "ListScaledAlbumSchemes"
        Me.ListScaledAlbumSchemes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListScaledAlbumSchemes.Size = New System.Drawing.Size(161, 82)
        Me.ListScaledAlbumSchemes.TabIndex = 7
        '
        'ImageCurAlbumSchemePreview
        '
        Me.ImageCurAlbumSchemePreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageCurAlbumSchemePreview.Location = New System.Drawing.Point(40, 168)
        Me.ImageCurAlbumSchemePreview.Name = "ImageCurAlbumSchemePreview"
        Me.ImageCurAlbumSchemePreview.Size = New System.Drawing.Size(161, 105)
        Me.ImageCurAlbumSchemePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageCurAlbumSchemePreview.TabIndex = 12
        Me.ImageCurAlbumSchemePreview.TabStop = False
        '
        'FrameSelectMainScheme
        '
        Me.FrameSelectMainScheme.BackColor = System.Drawing.SystemColors.Control
        Me.FrameSelectMainScheme.Controls.Add(Me.CommandChange)
        Me.FrameSelectMainScheme.Controls.Add(Me.TextMainSchemeName)
        Me.FrameSelectMainScheme.Controls.Add(Me.ImageMainSchemePreview)
        Me.FrameSelectMainScheme.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameSelectMainScheme.Location = New System.Drawing.Point(272, 16)
        Me.FrameSelectMainScheme.Name = "FrameSelectMainScheme"
        Me.FrameSelectMainScheme.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameSelectMainScheme.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameSelectMainScheme.Size = New System.Drawing.Size(425, 113)
        Me.FrameSelectMainScheme.TabIndex = 3
        Me.FrameSelectMainScheme.TabStop = False
        Me.FrameSelectMainScheme.Text = "Design für die Auswahlseite des aktuellen Designs"
        '
        'CommandChange
        '
        Me.CommandChange.BackColor = System.Drawing.SystemColors.Control
        Me.CommandChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandChange.Location = New System.Drawing.Point(72, 57)
        Me.CommandChange.Name = "CommandChange"
        Me.CommandChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandChange.Size = New System.Drawing.Size(73, 33)
        Me.CommandChange.TabIndex = 5
        Me.CommandChange.Text = "Ändern"
        Me.CommandChange.UseVisualStyleBackColor = False
        '
        'TextMainSchemeName
        '
        Me.TextMainSchemeName.AcceptsReturn = True
        Me.TextMainSchemeName.BackColor = System.Drawing.SystemColors.Window
        Me.TextMainSchemeName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextMainSchemeName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextMainSchemeName.Location = New System.Drawing.Point(40, 32)
        Me.TextMainSchemeName.MaxLength = 0
        Me.TextMainSchemeName.Name = "TextMainSchemeName"
        Me.TextMainSchemeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextMainSchemeName.Size = New System.Drawing.Size(145, 20)
        Me.TextMainSchemeName.TabIndex = 4
        Me.TextMainSchemeName.Text = "Text3"
        '
        'ImageMainSchemePreview
        '
        Me.ImageMainSchemePreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageMainSchemePreview.Location = New System.Drawing.Point(256, 16)
        Me.ImageMainSchemePreview.Name = "ImageMainSchemePreview"
        Me.ImageMainSchemePreview.Size = New System.Drawing.Size(105, 73)
        Me.ImageMainSchemePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageMainSchemePreview.TabIndex = 6
        Me.ImageMainSchemePreview.TabStop = False
        '
        'CommandCancel
        '
        Me.CommandCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CommandCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandCancel.Location = New System.Drawing.Point(536, 360)
        Me.CommandCancel.Name = "CommandCancel"
        Me.CommandCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandCancel.Size = New System.Drawing.Size(121, 41)
        Me.CommandCancel.TabIndex = 1
        Me.CommandCancel.Text = "Abbruch"
        Me.CommandCancel.UseVisualStyleBackColor = False
        '
        'CommandOK
        '
        Me.CommandOK.BackColor = System.Drawing.SystemColors.Control
        Me.CommandOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandOK.Location = New System.Drawing.Point(320, 360)
        Me.CommandOK.Name = "CommandOK"
        Me.CommandOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandOK.Size = New System.Drawing.Size(129, 41)
        Me.CommandOK.TabIndex = 0
        Me.CommandOK.Text = "OK"
        Me.CommandOK.UseVisualStyleBackColor = False
        '
        'DA_EditAlbumConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(707, 433)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.FrameScaledAlbumSchemeList)
        Me.Controls.Add(Me.FrameSelectMainScheme)
        Me.Controls.Add(Me.CommandCancel)
        Me.Controls.Add(Me.CommandOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DA_EditAlbumConfig"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Album-Konfiguration ändern"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.FrameScaledAlbumSchemeList.ResumeLayout(False)
        CType(Me.ImageCurAlbumSchemePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameSelectMainScheme.ResumeLayout(False)
        Me.FrameSelectMainScheme.PerformLayout()
        CType(Me.ImageMainSchemePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
