<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DA_Desc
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
	Public WithEvents CommandUpDir As System.Windows.Forms.Button
	Public WithEvents CommandNextDir As System.Windows.Forms.Button
	Public WithEvents CommandPrevDir As System.Windows.Forms.Button
	Public WithEvents Dir1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents CommandScrollUp As System.Windows.Forms.Button
	Public WithEvents CommandScrollDown As System.Windows.Forms.Button
	Public WithEvents Drive1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public WithEvents CommandTab3OK As System.Windows.Forms.Button
	Public WithEvents CommandTab3PictureClear As System.Windows.Forms.Button
	Public WithEvents CommandTab3PictureView As System.Windows.Forms.Button
	Public WithEvents CommandTab3PictureSet As System.Windows.Forms.Button
	Public WithEvents LabelTab3PictureName As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents TextTab3Description As System.Windows.Forms.TextBox
	Public WithEvents TextTab3Title As System.Windows.Forms.TextBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents TextTab2AddLink As System.Windows.Forms.TextBox
	Public WithEvents CommandTab2Launch As System.Windows.Forms.Button
	Public WithEvents CommandTab2ChooseFile As System.Windows.Forms.Button
	Public WithEvents Frame7 As System.Windows.Forms.GroupBox
	Public WithEvents CommandTab2OK As System.Windows.Forms.Button
	Public WithEvents CommandTab2ResetValues As System.Windows.Forms.Button
	Public WithEvents OptionQ6 As System.Windows.Forms.RadioButton
	Public WithEvents OptionQ5 As System.Windows.Forms.RadioButton
	Public WithEvents OptionQ4 As System.Windows.Forms.RadioButton
	Public WithEvents OptionQ3 As System.Windows.Forms.RadioButton
	Public WithEvents OptionQ2 As System.Windows.Forms.RadioButton
	Public WithEvents OptionQ1 As System.Windows.Forms.RadioButton
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Frame6 As System.Windows.Forms.Panel
	Public WithEvents OptionO6 As System.Windows.Forms.RadioButton
	Public WithEvents OptionO5 As System.Windows.Forms.RadioButton
	Public WithEvents OptionO4 As System.Windows.Forms.RadioButton
	Public WithEvents OptionO3 As System.Windows.Forms.RadioButton
	Public WithEvents OptionO2 As System.Windows.Forms.RadioButton
	Public WithEvents OptionO1 As System.Windows.Forms.RadioButton
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.Panel
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents OptionR180 As System.Windows.Forms.RadioButton
	Public WithEvents OptionRM90 As System.Windows.Forms.RadioButton
	Public WithEvents OptionRP90 As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents CheckTakeDateFromFilename As System.Windows.Forms.CheckBox
	Public WithEvents TextTab1Title As System.Windows.Forms.TextBox
	Public WithEvents CommandTab1OK As System.Windows.Forms.Button
	Public WithEvents TextTab1Description As System.Windows.Forms.TextBox
	Public WithEvents TextTab1Keys As System.Windows.Forms.TextBox
	Public WithEvents TextTab1ExifData As System.Windows.Forms.TextBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents LabelExif As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents ImageShowThumbnails As System.Windows.Forms.PictureBox
	Public WithEvents LabelImageDesc As System.Windows.Forms.Label
	Public WithEvents LabelDirTitle As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DA_Desc))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CommandUpDir = New System.Windows.Forms.Button()
        Me.CommandNextDir = New System.Windows.Forms.Button()
        Me.CommandPrevDir = New System.Windows.Forms.Button()
        Me.CommandScrollUp = New System.Windows.Forms.Button()
        Me.CommandScrollDown = New System.Windows.Forms.Button()
        Me.CommandTab3PictureSet = New System.Windows.Forms.Button()
        Me.TextTab3Title = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextTab1Title = New System.Windows.Forms.TextBox()
        Me.TextTab1Description = New System.Windows.Forms.TextBox()
        Me.TextTab1Keys = New System.Windows.Forms.TextBox()
        Me.TextTab1ExifData = New System.Windows.Forms.TextBox()
        Me.ImageShowThumbnails = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CommandTab2ResetValues = New System.Windows.Forms.Button()
        Me.Dir1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Drive1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox()
        Me.CommandTab3OK = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.CommandTab3PictureClear = New System.Windows.Forms.Button()
        Me.CommandTab3PictureView = New System.Windows.Forms.Button()
        Me.LabelTab3PictureName = New System.Windows.Forms.Label()
        Me.TextTab3Description = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.TextTab2AddLink = New System.Windows.Forms.TextBox()
        Me.CommandTab2Launch = New System.Windows.Forms.Button()
        Me.CommandTab2ChooseFile = New System.Windows.Forms.Button()
        Me.CommandTab2OK = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame6 = New System.Windows.Forms.Panel()
        Me.OptionQ6 = New System.Windows.Forms.RadioButton()
        Me.OptionQ5 = New System.Windows.Forms.RadioButton()
        Me.OptionQ4 = New System.Windows.Forms.RadioButton()
        Me.OptionQ3 = New System.Windows.Forms.RadioButton()
        Me.OptionQ2 = New System.Windows.Forms.RadioButton()
        Me.OptionQ1 = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Frame5 = New System.Windows.Forms.Panel()
        Me.OptionO6 = New System.Windows.Forms.RadioButton()
        Me.OptionO5 = New System.Windows.Forms.RadioButton()
        Me.OptionO4 = New System.Windows.Forms.RadioButton()
        Me.OptionO3 = New System.Windows.Forms.RadioButton()
        Me.OptionO2 = New System.Windows.Forms.RadioButton()
        Me.OptionO1 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.OptionR180 = New System.Windows.Forms.RadioButton()
        Me.OptionRM90 = New System.Windows.Forms.RadioButton()
        Me.OptionRP90 = New System.Windows.Forms.RadioButton()
        Me.CheckTakeDateFromFilename = New System.Windows.Forms.CheckBox()
        Me.CommandTab1OK = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabelExif = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelImageDesc = New System.Windows.Forms.Label()
        Me.LabelDirTitle = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ListBoxXLinks = New System.Windows.Forms.ListBox()
        Me.ButtonAddXLink = New System.Windows.Forms.Button()
        Me.ButtonDelXLinkList = New System.Windows.Forms.Button()
        CType(Me.ImageShowThumbnails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CommandUpDir
        '
        Me.CommandUpDir.BackColor = System.Drawing.SystemColors.Control
        Me.CommandUpDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandUpDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandUpDir.Location = New System.Drawing.Point(168, 224)
        Me.CommandUpDir.Name = "CommandUpDir"
        Me.CommandUpDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandUpDir.Size = New System.Drawing.Size(25, 17)
        Me.CommandUpDir.TabIndex = 34
        Me.CommandUpDir.Text = "^"
        Me.ToolTip1.SetToolTip(Me.CommandUpDir, "Go one directory up")
        Me.CommandUpDir.UseVisualStyleBackColor = False
        '
        'CommandNextDir
        '
        Me.CommandNextDir.BackColor = System.Drawing.SystemColors.Control
        Me.CommandNextDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandNextDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandNextDir.Location = New System.Drawing.Point(312, 224)
        Me.CommandNextDir.Name = "CommandNextDir"
        Me.CommandNextDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandNextDir.Size = New System.Drawing.Size(25, 33)
        Me.CommandNextDir.TabIndex = 33
        Me.CommandNextDir.Text = ">"
        Me.ToolTip1.SetToolTip(Me.CommandNextDir, "Go to next directory on same level")
        Me.CommandNextDir.UseVisualStyleBackColor = False
        '
        'CommandPrevDir
        '
        Me.CommandPrevDir.BackColor = System.Drawing.SystemColors.Control
        Me.CommandPrevDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandPrevDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandPrevDir.Location = New System.Drawing.Point(24, 224)
        Me.CommandPrevDir.Name = "CommandPrevDir"
        Me.CommandPrevDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandPrevDir.Size = New System.Drawing.Size(25, 33)
        Me.CommandPrevDir.TabIndex = 32
        Me.CommandPrevDir.Text = "<"
        Me.ToolTip1.SetToolTip(Me.CommandPrevDir, "Go to previous directory on same level")
        Me.CommandPrevDir.UseVisualStyleBackColor = False
        '
        'CommandScrollUp
        '
        Me.CommandScrollUp.BackColor = System.Drawing.SystemColors.Control
        Me.CommandScrollUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandScrollUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandScrollUp.Location = New System.Drawing.Point(343, 465)
        Me.CommandScrollUp.Name = "CommandScrollUp"
        Me.CommandScrollUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandScrollUp.Size = New System.Drawing.Size(26, 33)
        Me.CommandScrollUp.TabIndex = 4
        Me.CommandScrollUp.Text = ">"
        Me.ToolTip1.SetToolTip(Me.CommandScrollUp, "Go to next image in same directory")
        Me.CommandScrollUp.UseVisualStyleBackColor = False
        '
        'CommandScrollDown
        '
        Me.CommandScrollDown.BackColor = System.Drawing.SystemColors.Control
        Me.CommandScrollDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandScrollDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandScrollDown.Location = New System.Drawing.Point(2, 465)
        Me.CommandScrollDown.Name = "CommandScrollDown"
        Me.CommandScrollDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandScrollDown.Size = New System.Drawing.Size(27, 33)
        Me.CommandScrollDown.TabIndex = 3
        Me.CommandScrollDown.Text = "<"
        Me.ToolTip1.SetToolTip(Me.CommandScrollDown, "Go to previous image in same directory")
        Me.CommandScrollDown.UseVisualStyleBackColor = False
        '
        'CommandTab3PictureSet
        '
        Me.CommandTab3PictureSet.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab3PictureSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab3PictureSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab3PictureSet.Location = New System.Drawing.Point(16, 56)
        Me.CommandTab3PictureSet.Name = "CommandTab3PictureSet"
        Me.CommandTab3PictureSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab3PictureSet.Size = New System.Drawing.Size(89, 25)
        Me.CommandTab3PictureSet.TabIndex = 29
        Me.CommandTab3PictureSet.Text = "Setzen"
        Me.ToolTip1.SetToolTip(Me.CommandTab3PictureSet, "Set here the main chapter picture")
        Me.CommandTab3PictureSet.UseVisualStyleBackColor = False
        '
        'TextTab3Title
        '
        Me.TextTab3Title.AcceptsReturn = True
        Me.TextTab3Title.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab3Title.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab3Title.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab3Title.Location = New System.Drawing.Point(9, 35)
        Me.TextTab3Title.MaxLength = 0
        Me.TextTab3Title.Multiline = True
        Me.TextTab3Title.Name = "TextTab3Title"
        Me.TextTab3Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab3Title.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextTab3Title.Size = New System.Drawing.Size(361, 48)
        Me.TextTab3Title.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.TextTab3Title, "Enter here a (short) Title of the current Chapter")
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(97, 17)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Beschreibung"
        Me.ToolTip1.SetToolTip(Me.Label10, "Enter here the description of the current Chapter")
        '
        'TextTab1Title
        '
        Me.TextTab1Title.AcceptsReturn = True
        Me.TextTab1Title.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab1Title.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab1Title.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab1Title.Location = New System.Drawing.Point(11, 194)
        Me.TextTab1Title.MaxLength = 0
        Me.TextTab1Title.Multiline = True
        Me.TextTab1Title.Name = "TextTab1Title"
        Me.TextTab1Title.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab1Title.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextTab1Title.Size = New System.Drawing.Size(361, 41)
        Me.TextTab1Title.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.TextTab1Title, "Enter a (short) Title for the current Picture")
        '
        'TextTab1Description
        '
        Me.TextTab1Description.AcceptsReturn = True
        Me.TextTab1Description.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab1Description.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab1Description.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab1Description.Location = New System.Drawing.Point(9, 266)
        Me.TextTab1Description.MaxLength = 0
        Me.TextTab1Description.Multiline = True
        Me.TextTab1Description.Name = "TextTab1Description"
        Me.TextTab1Description.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab1Description.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextTab1Description.Size = New System.Drawing.Size(361, 97)
        Me.TextTab1Description.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TextTab1Description, "Enter a Descrption for the current Picture")
        '
        'TextTab1Keys
        '
        Me.TextTab1Keys.AcceptsReturn = True
        Me.TextTab1Keys.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab1Keys.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab1Keys.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab1Keys.Location = New System.Drawing.Point(9, 397)
        Me.TextTab1Keys.MaxLength = 0
        Me.TextTab1Keys.Multiline = True
        Me.TextTab1Keys.Name = "TextTab1Keys"
        Me.TextTab1Keys.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab1Keys.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextTab1Keys.Size = New System.Drawing.Size(273, 42)
        Me.TextTab1Keys.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.TextTab1Keys, "Enter Keywords which describe the current Picture")
        '
        'TextTab1ExifData
        '
        Me.TextTab1ExifData.AcceptsReturn = True
        Me.TextTab1ExifData.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab1ExifData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab1ExifData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab1ExifData.Location = New System.Drawing.Point(9, 30)
        Me.TextTab1ExifData.MaxLength = 0
        Me.TextTab1ExifData.Multiline = True
        Me.TextTab1ExifData.Name = "TextTab1ExifData"
        Me.TextTab1ExifData.ReadOnly = True
        Me.TextTab1ExifData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab1ExifData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextTab1ExifData.Size = New System.Drawing.Size(361, 121)
        Me.TextTab1ExifData.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.TextTab1ExifData, "This field shows informations coming from a Digitial Camera")
        Me.TextTab1ExifData.WordWrap = False
        '
        'ImageShowThumbnails
        '
        Me.ImageShowThumbnails.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageShowThumbnails.Image = CType(resources.GetObject("ImageShowThumbnails.Image"), System.Drawing.Image)
        Me.ImageShowThumbnails.Location = New System.Drawing.Point(312, 368)
        Me.ImageShowThumbnails.Name = "ImageShowThumbnails"
        Me.ImageShowThumbnails.Size = New System.Drawing.Size(16, 16)
        Me.ImageShowThumbnails.TabIndex = 56
        Me.ImageShowThumbnails.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ImageShowThumbnails, "Start Browser")
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(312, 400)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(57, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, "Doubleclick to Re-Read current Directory")
        '
        'CommandTab2ResetValues
        '
        Me.CommandTab2ResetValues.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab2ResetValues.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab2ResetValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab2ResetValues.Location = New System.Drawing.Point(153, 376)
        Me.CommandTab2ResetValues.Name = "CommandTab2ResetValues"
        Me.CommandTab2ResetValues.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab2ResetValues.Size = New System.Drawing.Size(153, 33)
        Me.CommandTab2ResetValues.TabIndex = 25
        Me.CommandTab2ResetValues.Text = "Einstellungen zurücksetzen"
        Me.ToolTip1.SetToolTip(Me.CommandTab2ResetValues, "Alle gesetzten Radiobuttons löschen")
        Me.CommandTab2ResetValues.UseVisualStyleBackColor = False
        '
        'Dir1
        '
        Me.Dir1.BackColor = System.Drawing.SystemColors.Window
        Me.Dir1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Dir1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Dir1.FormattingEnabled = True
        Me.Dir1.IntegralHeight = False
        Me.Dir1.Location = New System.Drawing.Point(24, 40)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(313, 156)
        Me.Dir1.TabIndex = 0
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(35, 472)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(302, 21)
        Me.Combo1.TabIndex = 5
        '
        'Drive1
        '
        Me.Drive1.BackColor = System.Drawing.SystemColors.Window
        Me.Drive1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Drive1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Drive1.FormattingEnabled = True
        Me.Drive1.Location = New System.Drawing.Point(24, 200)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(313, 21)
        Me.Drive1.TabIndex = 1
        '
        'CommandTab3OK
        '
        Me.CommandTab3OK.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab3OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab3OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab3OK.Location = New System.Drawing.Point(25, 396)
        Me.CommandTab3OK.Name = "CommandTab3OK"
        Me.CommandTab3OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab3OK.Size = New System.Drawing.Size(73, 33)
        Me.CommandTab3OK.TabIndex = 51
        Me.CommandTab3OK.Text = "OK"
        Me.CommandTab3OK.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.CommandTab3PictureClear)
        Me.Frame4.Controls.Add(Me.CommandTab3PictureView)
        Me.Frame4.Controls.Add(Me.CommandTab3PictureSet)
        Me.Frame4.Controls.Add(Me.LabelTab3PictureName)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(11, 282)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(361, 97)
        Me.Frame4.TabIndex = 27
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Vorschaubild"
        '
        'CommandTab3PictureClear
        '
        Me.CommandTab3PictureClear.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab3PictureClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab3PictureClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab3PictureClear.Location = New System.Drawing.Point(112, 56)
        Me.CommandTab3PictureClear.Name = "CommandTab3PictureClear"
        Me.CommandTab3PictureClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab3PictureClear.Size = New System.Drawing.Size(89, 25)
        Me.CommandTab3PictureClear.TabIndex = 53
        Me.CommandTab3PictureClear.Text = "Löschen"
        Me.CommandTab3PictureClear.UseVisualStyleBackColor = False
        '
        'CommandTab3PictureView
        '
        Me.CommandTab3PictureView.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab3PictureView.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab3PictureView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab3PictureView.Location = New System.Drawing.Point(208, 56)
        Me.CommandTab3PictureView.Name = "CommandTab3PictureView"
        Me.CommandTab3PictureView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab3PictureView.Size = New System.Drawing.Size(89, 25)
        Me.CommandTab3PictureView.TabIndex = 30
        Me.CommandTab3PictureView.Text = "Vorschau"
        Me.CommandTab3PictureView.UseVisualStyleBackColor = False
        '
        'LabelTab3PictureName
        '
        Me.LabelTab3PictureName.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTab3PictureName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelTab3PictureName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTab3PictureName.Location = New System.Drawing.Point(16, 20)
        Me.LabelTab3PictureName.Name = "LabelTab3PictureName"
        Me.LabelTab3PictureName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTab3PictureName.Size = New System.Drawing.Size(321, 25)
        Me.LabelTab3PictureName.TabIndex = 28
        Me.LabelTab3PictureName.Text = "<Keines>"
        '
        'TextTab3Description
        '
        Me.TextTab3Description.AcceptsReturn = True
        Me.TextTab3Description.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab3Description.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab3Description.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab3Description.Location = New System.Drawing.Point(9, 119)
        Me.TextTab3Description.MaxLength = 0
        Me.TextTab3Description.Multiline = True
        Me.TextTab3Description.Name = "TextTab3Description"
        Me.TextTab3Description.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab3Description.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextTab3Description.Size = New System.Drawing.Size(361, 71)
        Me.TextTab3Description.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(81, 17)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Titel"
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.TextTab2AddLink)
        Me.Frame7.Controls.Add(Me.CommandTab2Launch)
        Me.Frame7.Controls.Add(Me.CommandTab2ChooseFile)
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(17, 22)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(345, 105)
        Me.Frame7.TabIndex = 60
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Zusätzliche Verknüpfung (Datei)"
        '
        'TextTab2AddLink
        '
        Me.TextTab2AddLink.AcceptsReturn = True
        Me.TextTab2AddLink.BackColor = System.Drawing.SystemColors.Window
        Me.TextTab2AddLink.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTab2AddLink.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTab2AddLink.Location = New System.Drawing.Point(16, 24)
        Me.TextTab2AddLink.MaxLength = 0
        Me.TextTab2AddLink.Name = "TextTab2AddLink"
        Me.TextTab2AddLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTab2AddLink.Size = New System.Drawing.Size(321, 20)
        Me.TextTab2AddLink.TabIndex = 63
        '
        'CommandTab2Launch
        '
        Me.CommandTab2Launch.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab2Launch.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab2Launch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab2Launch.Location = New System.Drawing.Point(241, 72)
        Me.CommandTab2Launch.Name = "CommandTab2Launch"
        Me.CommandTab2Launch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab2Launch.Size = New System.Drawing.Size(96, 25)
        Me.CommandTab2Launch.TabIndex = 62
        Me.CommandTab2Launch.Text = "Datei öffnen"
        Me.CommandTab2Launch.UseVisualStyleBackColor = False
        '
        'CommandTab2ChooseFile
        '
        Me.CommandTab2ChooseFile.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab2ChooseFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab2ChooseFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab2ChooseFile.Location = New System.Drawing.Point(125, 72)
        Me.CommandTab2ChooseFile.Name = "CommandTab2ChooseFile"
        Me.CommandTab2ChooseFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab2ChooseFile.Size = New System.Drawing.Size(97, 25)
        Me.CommandTab2ChooseFile.TabIndex = 61
        Me.CommandTab2ChooseFile.Text = "Datei wählen"
        Me.CommandTab2ChooseFile.UseVisualStyleBackColor = False
        '
        'CommandTab2OK
        '
        Me.CommandTab2OK.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab2OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab2OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab2OK.Location = New System.Drawing.Point(41, 376)
        Me.CommandTab2OK.Name = "CommandTab2OK"
        Me.CommandTab2OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab2OK.Size = New System.Drawing.Size(73, 33)
        Me.CommandTab2OK.TabIndex = 52
        Me.CommandTab2OK.Text = "OK"
        Me.CommandTab2OK.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(17, 146)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(345, 105)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Bewertung"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.OptionQ6)
        Me.Frame6.Controls.Add(Me.OptionQ5)
        Me.Frame6.Controls.Add(Me.OptionQ4)
        Me.Frame6.Controls.Add(Me.OptionQ3)
        Me.Frame6.Controls.Add(Me.OptionQ2)
        Me.Frame6.Controls.Add(Me.OptionQ1)
        Me.Frame6.Controls.Add(Me.Label6)
        Me.Frame6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(16, 16)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(273, 29)
        Me.Frame6.TabIndex = 43
        Me.Frame6.Text = "Frame6"
        '
        'OptionQ6
        '
        Me.OptionQ6.BackColor = System.Drawing.SystemColors.Control
        Me.OptionQ6.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionQ6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionQ6.Location = New System.Drawing.Point(240, 0)
        Me.OptionQ6.Name = "OptionQ6"
        Me.OptionQ6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionQ6.Size = New System.Drawing.Size(25, 25)
        Me.OptionQ6.TabIndex = 50
        Me.OptionQ6.TabStop = True
        Me.OptionQ6.Text = "6"
        Me.OptionQ6.UseVisualStyleBackColor = False
        '
        'OptionQ5
        '
        Me.OptionQ5.BackColor = System.Drawing.SystemColors.Control
        Me.OptionQ5.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionQ5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionQ5.Location = New System.Drawing.Point(200, 0)
        Me.OptionQ5.Name = "OptionQ5"
        Me.OptionQ5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionQ5.Size = New System.Drawing.Size(25, 25)
        Me.OptionQ5.TabIndex = 49
        Me.OptionQ5.TabStop = True
        Me.OptionQ5.Text = "5"
        Me.OptionQ5.UseVisualStyleBackColor = False
        '
        'OptionQ4
        '
        Me.OptionQ4.BackColor = System.Drawing.SystemColors.Control
        Me.OptionQ4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionQ4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionQ4.Location = New System.Drawing.Point(160, 0)
        Me.OptionQ4.Name = "OptionQ4"
        Me.OptionQ4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionQ4.Size = New System.Drawing.Size(25, 25)
        Me.OptionQ4.TabIndex = 48
        Me.OptionQ4.TabStop = True
        Me.OptionQ4.Text = "4"
        Me.OptionQ4.UseVisualStyleBackColor = False
        '
        'OptionQ3
        '
        Me.OptionQ3.BackColor = System.Drawing.SystemColors.Control
        Me.OptionQ3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionQ3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionQ3.Location = New System.Drawing.Point(120, 0)
        Me.OptionQ3.Name = "OptionQ3"
        Me.OptionQ3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionQ3.Size = New System.Drawing.Size(25, 25)
        Me.OptionQ3.TabIndex = 47
        Me.OptionQ3.TabStop = True
        Me.OptionQ3.Text = "3"
        Me.OptionQ3.UseVisualStyleBackColor = False
        '
        'OptionQ2
        '
        Me.OptionQ2.BackColor = System.Drawing.SystemColors.Control
        Me.OptionQ2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionQ2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionQ2.Location = New System.Drawing.Point(80, 0)
        Me.OptionQ2.Name = "OptionQ2"
        Me.OptionQ2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionQ2.Size = New System.Drawing.Size(25, 25)
        Me.OptionQ2.TabIndex = 46
        Me.OptionQ2.TabStop = True
        Me.OptionQ2.Text = "2"
        Me.OptionQ2.UseVisualStyleBackColor = False
        '
        'OptionQ1
        '
        Me.OptionQ1.BackColor = System.Drawing.SystemColors.Control
        Me.OptionQ1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionQ1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionQ1.Location = New System.Drawing.Point(40, 0)
        Me.OptionQ1.Name = "OptionQ1"
        Me.OptionQ1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionQ1.Size = New System.Drawing.Size(25, 25)
        Me.OptionQ1.TabIndex = 45
        Me.OptionQ1.TabStop = True
        Me.OptionQ1.Text = "1"
        Me.OptionQ1.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(33, 17)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Qual."
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptionO6)
        Me.Frame5.Controls.Add(Me.OptionO5)
        Me.Frame5.Controls.Add(Me.OptionO4)
        Me.Frame5.Controls.Add(Me.OptionO3)
        Me.Frame5.Controls.Add(Me.OptionO2)
        Me.Frame5.Controls.Add(Me.OptionO1)
        Me.Frame5.Controls.Add(Me.Label7)
        Me.Frame5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(16, 51)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(273, 38)
        Me.Frame5.TabIndex = 35
        '
        'OptionO6
        '
        Me.OptionO6.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO6.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO6.Location = New System.Drawing.Point(240, 8)
        Me.OptionO6.Name = "OptionO6"
        Me.OptionO6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO6.Size = New System.Drawing.Size(25, 25)
        Me.OptionO6.TabIndex = 42
        Me.OptionO6.TabStop = True
        Me.OptionO6.Text = "6"
        Me.OptionO6.UseVisualStyleBackColor = False
        '
        'OptionO5
        '
        Me.OptionO5.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO5.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO5.Location = New System.Drawing.Point(200, 8)
        Me.OptionO5.Name = "OptionO5"
        Me.OptionO5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO5.Size = New System.Drawing.Size(25, 25)
        Me.OptionO5.TabIndex = 41
        Me.OptionO5.TabStop = True
        Me.OptionO5.Text = "5"
        Me.OptionO5.UseVisualStyleBackColor = False
        '
        'OptionO4
        '
        Me.OptionO4.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO4.Location = New System.Drawing.Point(160, 7)
        Me.OptionO4.Name = "OptionO4"
        Me.OptionO4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO4.Size = New System.Drawing.Size(25, 25)
        Me.OptionO4.TabIndex = 40
        Me.OptionO4.TabStop = True
        Me.OptionO4.Text = "4"
        Me.OptionO4.UseVisualStyleBackColor = False
        '
        'OptionO3
        '
        Me.OptionO3.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO3.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO3.Location = New System.Drawing.Point(120, 8)
        Me.OptionO3.Name = "OptionO3"
        Me.OptionO3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO3.Size = New System.Drawing.Size(25, 25)
        Me.OptionO3.TabIndex = 39
        Me.OptionO3.TabStop = True
        Me.OptionO3.Text = "3"
        Me.OptionO3.UseVisualStyleBackColor = False
        '
        'OptionO2
        '
        Me.OptionO2.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO2.Location = New System.Drawing.Point(80, 8)
        Me.OptionO2.Name = "OptionO2"
        Me.OptionO2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO2.Size = New System.Drawing.Size(25, 25)
        Me.OptionO2.TabIndex = 38
        Me.OptionO2.TabStop = True
        Me.OptionO2.Text = "2"
        Me.OptionO2.UseVisualStyleBackColor = False
        '
        'OptionO1
        '
        Me.OptionO1.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO1.Location = New System.Drawing.Point(41, 8)
        Me.OptionO1.Name = "OptionO1"
        Me.OptionO1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO1.Size = New System.Drawing.Size(25, 25)
        Me.OptionO1.TabIndex = 37
        Me.OptionO1.TabStop = True
        Me.OptionO1.Text = "1"
        Me.OptionO1.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(5, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(33, 17)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "Orig."
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Check1)
        Me.Frame3.Controls.Add(Me.OptionR180)
        Me.Frame3.Controls.Add(Me.OptionRM90)
        Me.Frame3.Controls.Add(Me.OptionRP90)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(17, 265)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(345, 65)
        Me.Frame3.TabIndex = 16
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Rotieren"
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(224, 8)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(118, 54)
        Me.Check1.TabIndex = 54
        Me.Check1.Text = "Verlustlose Rotation der urspr. Datei"
        Me.Check1.UseVisualStyleBackColor = False
        '
        'OptionR180
        '
        Me.OptionR180.BackColor = System.Drawing.SystemColors.Control
        Me.OptionR180.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionR180.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionR180.Location = New System.Drawing.Point(144, 24)
        Me.OptionR180.Name = "OptionR180"
        Me.OptionR180.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionR180.Size = New System.Drawing.Size(57, 25)
        Me.OptionR180.TabIndex = 19
        Me.OptionR180.TabStop = True
        Me.OptionR180.Text = "180"
        Me.OptionR180.UseVisualStyleBackColor = False
        '
        'OptionRM90
        '
        Me.OptionRM90.BackColor = System.Drawing.SystemColors.Control
        Me.OptionRM90.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionRM90.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionRM90.Location = New System.Drawing.Point(88, 24)
        Me.OptionRM90.Name = "OptionRM90"
        Me.OptionRM90.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionRM90.Size = New System.Drawing.Size(57, 25)
        Me.OptionRM90.TabIndex = 18
        Me.OptionRM90.TabStop = True
        Me.OptionRM90.Text = "-90"
        Me.OptionRM90.UseVisualStyleBackColor = False
        '
        'OptionRP90
        '
        Me.OptionRP90.BackColor = System.Drawing.SystemColors.Control
        Me.OptionRP90.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionRP90.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionRP90.Location = New System.Drawing.Point(24, 24)
        Me.OptionRP90.Name = "OptionRP90"
        Me.OptionRP90.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionRP90.Size = New System.Drawing.Size(49, 25)
        Me.OptionRP90.TabIndex = 17
        Me.OptionRP90.TabStop = True
        Me.OptionRP90.Text = "+90"
        Me.OptionRP90.UseVisualStyleBackColor = False
        '
        'CheckTakeDateFromFilename
        '
        Me.CheckTakeDateFromFilename.BackColor = System.Drawing.SystemColors.Control
        Me.CheckTakeDateFromFilename.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckTakeDateFromFilename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckTakeDateFromFilename.Location = New System.Drawing.Point(9, 6)
        Me.CheckTakeDateFromFilename.Name = "CheckTakeDateFromFilename"
        Me.CheckTakeDateFromFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckTakeDateFromFilename.Size = New System.Drawing.Size(361, 145)
        Me.CheckTakeDateFromFilename.TabIndex = 59
        Me.CheckTakeDateFromFilename.Text = "Verwende Datum bei Dateinamen mit Format JJMMTT_ YYMMDD_HHMMSS"
        Me.CheckTakeDateFromFilename.UseVisualStyleBackColor = False
        '
        'CommandTab1OK
        '
        Me.CommandTab1OK.BackColor = System.Drawing.SystemColors.Control
        Me.CommandTab1OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandTab1OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandTab1OK.Location = New System.Drawing.Point(297, 406)
        Me.CommandTab1OK.Name = "CommandTab1OK"
        Me.CommandTab1OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandTab1OK.Size = New System.Drawing.Size(73, 33)
        Me.CommandTab1OK.TabIndex = 26
        Me.CommandTab1OK.Text = "OK"
        Me.CommandTab1OK.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 174)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(97, 17)
        Me.Label9.TabIndex = 56
        Me.Label9.Text = "Titel"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 379)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(138, 15)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Schlüsselwörter"
        '
        'LabelExif
        '
        Me.LabelExif.BackColor = System.Drawing.SystemColors.Control
        Me.LabelExif.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelExif.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelExif.Location = New System.Drawing.Point(6, 15)
        Me.LabelExif.Name = "LabelExif"
        Me.LabelExif.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelExif.Size = New System.Drawing.Size(73, 12)
        Me.LabelExif.TabIndex = 14
        Me.LabelExif.Text = "Exif Daten"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 246)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(82, 17)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Beschreibung"
        '
        'LabelImageDesc
        '
        Me.LabelImageDesc.BackColor = System.Drawing.SystemColors.Control
        Me.LabelImageDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelImageDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelImageDesc.Location = New System.Drawing.Point(72, 440)
        Me.LabelImageDesc.Name = "LabelImageDesc"
        Me.LabelImageDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelImageDesc.Size = New System.Drawing.Size(209, 33)
        Me.LabelImageDesc.TabIndex = 31
        Me.LabelImageDesc.Text = "Label8"
        Me.LabelImageDesc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelDirTitle
        '
        Me.LabelDirTitle.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDirTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDirTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDirTitle.Location = New System.Drawing.Point(8, 8)
        Me.LabelDirTitle.Name = "LabelDirTitle"
        Me.LabelDirTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDirTitle.Size = New System.Drawing.Size(345, 33)
        Me.LabelDirTitle.TabIndex = 6
        Me.LabelDirTitle.Text = "Label8"
        Me.LabelDirTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(56, 248)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(249, 185)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.TabIndex = 57
        Me.Image1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(375, 29)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(386, 478)
        Me.TabControl1.TabIndex = 58
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TextTab1Keys)
        Me.TabPage1.Controls.Add(Me.TextTab1Title)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.CheckTakeDateFromFilename)
        Me.TabPage1.Controls.Add(Me.CommandTab1OK)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.TextTab1Description)
        Me.TabPage1.Controls.Add(Me.LabelExif)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TextTab1ExifData)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(378, 452)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Bild-Info"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CommandTab2OK)
        Me.TabPage2.Controls.Add(Me.Frame7)
        Me.TabPage2.Controls.Add(Me.CommandTab2ResetValues)
        Me.TabPage2.Controls.Add(Me.Frame3)
        Me.TabPage2.Controls.Add(Me.Frame1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(378, 452)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Erweiterte Bild-Info"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.CommandTab3OK)
        Me.TabPage3.Controls.Add(Me.Frame4)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.TextTab3Description)
        Me.TabPage3.Controls.Add(Me.TextTab3Title)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(378, 452)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Verzeichnis-Info"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleRole = System.Windows.Forms.AccessibleRole.Caret
        Me.GroupBox1.Controls.Add(Me.ListBoxXLinks)
        Me.GroupBox1.Controls.Add(Me.ButtonAddXLink)
        Me.GroupBox1.Controls.Add(Me.ButtonDelXLinkList)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 196)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(361, 80)
        Me.GroupBox1.TabIndex = 59
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Weitere Unterverzeichnisse"
        '
        'ListBoxXLinks
        '
        Me.ListBoxXLinks.FormattingEnabled = True
        Me.ListBoxXLinks.Location = New System.Drawing.Point(6, 15)
        Me.ListBoxXLinks.Name = "ListBoxXLinks"
        Me.ListBoxXLinks.Size = New System.Drawing.Size(268, 56)
        Me.ListBoxXLinks.TabIndex = 3
        '
        'ButtonAddXLink
        '
        Me.ButtonAddXLink.Location = New System.Drawing.Point(280, 19)
        Me.ButtonAddXLink.Name = "ButtonAddXLink"
        Me.ButtonAddXLink.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAddXLink.TabIndex = 2
        Me.ButtonAddXLink.Text = "Hinzufügen"
        Me.ButtonAddXLink.UseVisualStyleBackColor = True
        '
        'ButtonDelXLinkList
        '
        Me.ButtonDelXLinkList.Location = New System.Drawing.Point(280, 48)
        Me.ButtonDelXLinkList.Name = "ButtonDelXLinkList"
        Me.ButtonDelXLinkList.Size = New System.Drawing.Size(75, 21)
        Me.ButtonDelXLinkList.TabIndex = 1
        Me.ButtonDelXLinkList.Text = "Löschen"
        Me.ButtonDelXLinkList.UseVisualStyleBackColor = True
        '
        'DA_Desc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(771, 519)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CommandUpDir)
        Me.Controls.Add(Me.CommandNextDir)
        Me.Controls.Add(Me.CommandPrevDir)
        Me.Controls.Add(Me.Dir1)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.CommandScrollUp)
        Me.Controls.Add(Me.CommandScrollDown)
        Me.Controls.Add(Me.Drive1)
        Me.Controls.Add(Me.ImageShowThumbnails)
        Me.Controls.Add(Me.LabelImageDesc)
        Me.Controls.Add(Me.LabelDirTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(137, 102)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DA_Desc"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DigiAlbum -  Hinzufügen von Bildbeschreibungen"
        CType(Me.ImageShowThumbnails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDelXLinkList As System.Windows.Forms.Button
    Friend WithEvents ButtonAddXLink As System.Windows.Forms.Button
    Friend WithEvents ListBoxXLinks As System.Windows.Forms.ListBox
#End Region
End Class
