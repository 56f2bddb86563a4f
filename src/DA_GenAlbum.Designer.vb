<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DA_GenAlbum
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
    Public WithEvents CommandNew As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Drive2 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Public WithEvents Dir2 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents CommandDelete As System.Windows.Forms.Button
    Public WithEvents CommandEdit As System.Windows.Forms.Button
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents CommandRatingsReset As System.Windows.Forms.Button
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
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents CommandOK As System.Windows.Forms.Button
    Public WithEvents Drive1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Public WithEvents Dir1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents TextBoxCopyright As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxAuthor As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_IP_BG_RGB As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_IP_PH As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_IP_PW As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_IP_FC_RGB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox_IP_FP_PN As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox_IP_FP_ID As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_IP_FP_CD As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_IP_FP_CT As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_IP_IB As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_IP_PPP As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DA_GenAlbum))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command3 = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Drive2 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
        Me.Dir2 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Drive1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
        Me.CommandNew = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CommandDelete = New System.Windows.Forms.Button
        Me.CommandEdit = New System.Windows.Forms.Button
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CommandRatingsReset = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Frame6 = New System.Windows.Forms.Panel
        Me.OptionQ6 = New System.Windows.Forms.RadioButton
        Me.OptionQ5 = New System.Windows.Forms.RadioButton
        Me.OptionQ4 = New System.Windows.Forms.RadioButton
        Me.OptionQ3 = New System.Windows.Forms.RadioButton
        Me.OptionQ2 = New System.Windows.Forms.RadioButton
        Me.OptionQ1 = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.Frame5 = New System.Windows.Forms.Panel
        Me.OptionO6 = New System.Windows.Forms.RadioButton
        Me.OptionO5 = New System.Windows.Forms.RadioButton
        Me.OptionO4 = New System.Windows.Forms.RadioButton
        Me.OptionO3 = New System.Windows.Forms.RadioButton
        Me.OptionO2 = New System.Windows.Forms.RadioButton
        Me.OptionO1 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TextBoxAuthor = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBoxCopyright = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TextBox_IP_PPP = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextBox_IP_FP_PN = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox_IP_FP_ID = New System.Windows.Forms.TextBox
        Me.TextBox_IP_FP_CT = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox_IP_FP_CD = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox_IP_IB = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox_IP_PH = New System.Windows.Forms.TextBox
        Me.TextBox_IP_PW = New System.Windows.Forms.TextBox
        Me.TextBox_IP_FC_RGB = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox_IP_BG_RGB = New System.Windows.Forms.TextBox
        Me.Command2 = New System.Windows.Forms.Button
        Me.CommandOK = New System.Windows.Forms.Button
        Me.Dir1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(329, 58)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(49, 33)
        Me.Command3.TabIndex = 29
        Me.Command3.Text = "=>"
        ToolTip1.SetToolTip(Me.Command3, "Set the destination directory equal to the source directory")
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.Drive2)
        Me.Frame4.Controls.Add(Me.Dir2)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(384, 8)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(313, 150)
        Me.Frame4.TabIndex = 24
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Zielverzeichnis für das Digi-Album"
        ToolTip1.SetToolTip(Me.Frame4, "Specifies the target directory of the generated HTML files")
        '
        'Drive2
        '
        Me.Drive2.BackColor = System.Drawing.SystemColors.Window
        Me.Drive2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Drive2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Drive2.FormattingEnabled = True
        Me.Drive2.Location = New System.Drawing.Point(8, 119)
        Me.Drive2.Name = "Drive2"
        Me.Drive2.Size = New System.Drawing.Size(289, 21)
        Me.Drive2.TabIndex = 27
        '
        'Dir2
        '
        Me.Dir2.BackColor = System.Drawing.SystemColors.Window
        Me.Dir2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Dir2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Dir2.FormattingEnabled = True
        Me.Dir2.IntegralHeight = False
        Me.Dir2.Location = New System.Drawing.Point(8, 32)
        Me.Dir2.Name = "Dir2"
        Me.Dir2.Size = New System.Drawing.Size(289, 81)
        Me.Dir2.TabIndex = 26
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Drive1)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 8)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(313, 150)
        Me.Frame3.TabIndex = 23
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Ausgangsverzeichnis (Bilderablage)"
        ToolTip1.SetToolTip(Me.Frame3, "Specifies the source image directory (including subdirectories) ")
        '
        'Drive1
        '
        Me.Drive1.BackColor = System.Drawing.SystemColors.Window
        Me.Drive1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Drive1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Drive1.FormattingEnabled = True
        Me.Drive1.Location = New System.Drawing.Point(8, 119)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(289, 21)
        Me.Drive1.TabIndex = 1
        '
        'CommandNew
        '
        Me.CommandNew.BackColor = System.Drawing.SystemColors.Control
        Me.CommandNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandNew.Location = New System.Drawing.Point(97, 138)
        Me.CommandNew.Name = "CommandNew"
        Me.CommandNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandNew.Size = New System.Drawing.Size(49, 21)
        Me.CommandNew.TabIndex = 32
        Me.CommandNew.Text = "Neu"
        Me.CommandNew.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.TabControl1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 164)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(487, 221)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Ausgabe-Optionen"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(8, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(466, 191)
        Me.TabControl1.TabIndex = 34
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CommandDelete)
        Me.TabPage1.Controls.Add(Me.CommandNew)
        Me.TabPage1.Controls.Add(Me.CommandEdit)
        Me.TabPage1.Controls.Add(Me.Combo1)
        Me.TabPage1.Controls.Add(Me.Text1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(458, 165)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Auswahl der Album-Konfiguration"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CommandDelete
        '
        Me.CommandDelete.BackColor = System.Drawing.SystemColors.Control
        Me.CommandDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandDelete.Location = New System.Drawing.Point(163, 138)
        Me.CommandDelete.Name = "CommandDelete"
        Me.CommandDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandDelete.Size = New System.Drawing.Size(73, 21)
        Me.CommandDelete.TabIndex = 33
        Me.CommandDelete.Text = "Löschen"
        Me.CommandDelete.UseVisualStyleBackColor = False
        '
        'CommandEdit
        '
        Me.CommandEdit.BackColor = System.Drawing.SystemColors.Control
        Me.CommandEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandEdit.Location = New System.Drawing.Point(6, 138)
        Me.CommandEdit.Name = "CommandEdit"
        Me.CommandEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandEdit.Size = New System.Drawing.Size(72, 21)
        Me.CommandEdit.TabIndex = 31
        Me.CommandEdit.Text = "Anpassen"
        Me.CommandEdit.UseVisualStyleBackColor = False
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(6, 19)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(433, 21)
        Me.Combo1.TabIndex = 28
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(6, 46)
        Me.Text1.MaxLength = 0
        Me.Text1.Multiline = True
        Me.Text1.Name = "Text1"
        Me.Text1.ReadOnly = True
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text1.Size = New System.Drawing.Size(433, 86)
        Me.Text1.TabIndex = 30
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CommandRatingsReset)
        Me.TabPage2.Controls.Add(Me.Frame2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(458, 165)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Wertung"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CommandRatingsReset
        '
        Me.CommandRatingsReset.BackColor = System.Drawing.SystemColors.Control
        Me.CommandRatingsReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandRatingsReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandRatingsReset.Location = New System.Drawing.Point(331, 101)
        Me.CommandRatingsReset.Name = "CommandRatingsReset"
        Me.CommandRatingsReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandRatingsReset.Size = New System.Drawing.Size(89, 21)
        Me.CommandRatingsReset.TabIndex = 22
        Me.CommandRatingsReset.Text = "Zurücksetzen"
        Me.CommandRatingsReset.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Frame6)
        Me.Frame2.Controls.Add(Me.Frame5)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(17, 23)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(297, 111)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Wertung der Bilder muss besser sein als ..."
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
        Me.Frame6.Location = New System.Drawing.Point(11, 32)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(273, 33)
        Me.Frame6.TabIndex = 14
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
        Me.OptionQ6.TabIndex = 20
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
        Me.OptionQ5.TabIndex = 19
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
        Me.OptionQ4.TabIndex = 18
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
        Me.OptionQ3.TabIndex = 17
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
        Me.OptionQ2.TabIndex = 16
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
        Me.OptionQ1.TabIndex = 15
        Me.OptionQ1.TabStop = True
        Me.OptionQ1.Text = "1"
        Me.OptionQ1.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(33, 17)
        Me.Label6.TabIndex = 21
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
        Me.Frame5.Location = New System.Drawing.Point(11, 63)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(273, 33)
        Me.Frame5.TabIndex = 6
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
        Me.OptionO6.TabIndex = 12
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
        Me.OptionO5.TabIndex = 11
        Me.OptionO5.TabStop = True
        Me.OptionO5.Text = "5"
        Me.OptionO5.UseVisualStyleBackColor = False
        '
        'OptionO4
        '
        Me.OptionO4.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO4.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO4.Location = New System.Drawing.Point(160, 8)
        Me.OptionO4.Name = "OptionO4"
        Me.OptionO4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO4.Size = New System.Drawing.Size(25, 25)
        Me.OptionO4.TabIndex = 10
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
        Me.OptionO3.TabIndex = 9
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
        Me.OptionO2.TabIndex = 8
        Me.OptionO2.TabStop = True
        Me.OptionO2.Text = "2"
        Me.OptionO2.UseVisualStyleBackColor = False
        '
        'OptionO1
        '
        Me.OptionO1.BackColor = System.Drawing.SystemColors.Control
        Me.OptionO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionO1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionO1.Location = New System.Drawing.Point(40, 8)
        Me.OptionO1.Name = "OptionO1"
        Me.OptionO1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionO1.Size = New System.Drawing.Size(25, 25)
        Me.OptionO1.TabIndex = 7
        Me.OptionO1.TabStop = True
        Me.OptionO1.Text = "1"
        Me.OptionO1.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(33, 17)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Orig."
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TextBoxAuthor)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.TextBoxCopyright)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(458, 165)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Copyright-Hinweis"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TextBoxAuthor
        '
        Me.TextBoxAuthor.Location = New System.Drawing.Point(9, 139)
        Me.TextBoxAuthor.Name = "TextBoxAuthor"
        Me.TextBoxAuthor.Size = New System.Drawing.Size(443, 20)
        Me.TextBoxAuthor.TabIndex = 35
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(9, 121)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(443, 29)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Verfasser"
        '
        'TextBoxCopyright
        '
        Me.TextBoxCopyright.AcceptsReturn = True
        Me.TextBoxCopyright.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxCopyright.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBoxCopyright.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxCopyright.Location = New System.Drawing.Point(9, 22)
        Me.TextBoxCopyright.MaxLength = 0
        Me.TextBoxCopyright.Multiline = True
        Me.TextBoxCopyright.Name = "TextBoxCopyright"
        Me.TextBoxCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCopyright.Size = New System.Drawing.Size(443, 93)
        Me.TextBoxCopyright.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(443, 32)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Copyright-Hinweis für die HTML-Seiten"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TextBox_IP_PPP)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Controls.Add(Me.TextBox_IP_IB)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.TextBox_IP_PH)
        Me.TabPage4.Controls.Add(Me.TextBox_IP_PW)
        Me.TabPage4.Controls.Add(Me.TextBox_IP_FC_RGB)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.Label2)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.TextBox_IP_BG_RGB)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(458, 165)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Index-Print"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TextBox_IP_PPP
        '
        Me.TextBox_IP_PPP.Location = New System.Drawing.Point(137, 139)
        Me.TextBox_IP_PPP.Name = "TextBox_IP_PPP"
        Me.TextBox_IP_PPP.Size = New System.Drawing.Size(86, 20)
        Me.TextBox_IP_PPP.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(53, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Bilder pro Seite"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBox_IP_FP_PN)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.TextBox_IP_FP_ID)
        Me.GroupBox3.Controls.Add(Me.TextBox_IP_FP_CT)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TextBox_IP_FP_CD)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(242, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 147)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Zeichenhöhe Pixel"
        '
        'TextBox_IP_FP_PN
        '
        Me.TextBox_IP_FP_PN.Location = New System.Drawing.Point(143, 20)
        Me.TextBox_IP_FP_PN.Name = "TextBox_IP_FP_PN"
        Me.TextBox_IP_FP_PN.Size = New System.Drawing.Size(57, 20)
        Me.TextBox_IP_FP_PN.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(49, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Kapitelüberschrift"
        '
        'TextBox_IP_FP_ID
        '
        Me.TextBox_IP_FP_ID.Location = New System.Drawing.Point(143, 97)
        Me.TextBox_IP_FP_ID.Name = "TextBox_IP_FP_ID"
        Me.TextBox_IP_FP_ID.Size = New System.Drawing.Size(57, 20)
        Me.TextBox_IP_FP_ID.TabIndex = 16
        '
        'TextBox_IP_FP_CT
        '
        Me.TextBox_IP_FP_CT.Location = New System.Drawing.Point(143, 46)
        Me.TextBox_IP_FP_CT.Name = "TextBox_IP_FP_CT"
        Me.TextBox_IP_FP_CT.Size = New System.Drawing.Size(57, 20)
        Me.TextBox_IP_FP_CT.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(81, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Seitenzahl"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(49, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Bildbeschreibung"
        '
        'TextBox_IP_FP_CD
        '
        Me.TextBox_IP_FP_CD.Location = New System.Drawing.Point(143, 71)
        Me.TextBox_IP_FP_CD.Name = "TextBox_IP_FP_CD"
        Me.TextBox_IP_FP_CD.Size = New System.Drawing.Size(57, 20)
        Me.TextBox_IP_FP_CD.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(34, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Kapitelbeschreibung"
        '
        'TextBox_IP_IB
        '
        Me.TextBox_IP_IB.Location = New System.Drawing.Point(137, 114)
        Me.TextBox_IP_IB.Name = "TextBox_IP_IB"
        Me.TextBox_IP_IB.Size = New System.Drawing.Size(86, 20)
        Me.TextBox_IP_IB.TabIndex = 18
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(55, 117)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Bildrand (Pixel)"
        '
        'TextBox_IP_PH
        '
        Me.TextBox_IP_PH.Location = New System.Drawing.Point(137, 88)
        Me.TextBox_IP_PH.Name = "TextBox_IP_PH"
        Me.TextBox_IP_PH.Size = New System.Drawing.Size(86, 20)
        Me.TextBox_IP_PH.TabIndex = 7
        '
        'TextBox_IP_PW
        '
        Me.TextBox_IP_PW.Location = New System.Drawing.Point(137, 62)
        Me.TextBox_IP_PW.Name = "TextBox_IP_PW"
        Me.TextBox_IP_PW.Size = New System.Drawing.Size(86, 20)
        Me.TextBox_IP_PW.TabIndex = 6
        '
        'TextBox_IP_FC_RGB
        '
        Me.TextBox_IP_FC_RGB.Location = New System.Drawing.Point(137, 36)
        Me.TextBox_IP_FC_RGB.Name = "TextBox_IP_FC_RGB"
        Me.TextBox_IP_FC_RGB.Size = New System.Drawing.Size(86, 20)
        Me.TextBox_IP_FC_RGB.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Seitenhöhe (Pixel)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(37, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Seitenbreite (Pixel)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Zeichenfarbe (RGB)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Hintergrundfarbe (RGB)"
        '
        'TextBox_IP_BG_RGB
        '
        Me.TextBox_IP_BG_RGB.Location = New System.Drawing.Point(137, 13)
        Me.TextBox_IP_BG_RGB.Name = "TextBox_IP_BG_RGB"
        Me.TextBox_IP_BG_RGB.Size = New System.Drawing.Size(86, 20)
        Me.TextBox_IP_BG_RGB.TabIndex = 0
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(576, 303)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(121, 33)
        Me.Command2.TabIndex = 3
        Me.Command2.Text = "Abbruch"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'CommandOK
        '
        Me.CommandOK.BackColor = System.Drawing.SystemColors.Control
        Me.CommandOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandOK.Location = New System.Drawing.Point(576, 241)
        Me.CommandOK.Name = "CommandOK"
        Me.CommandOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandOK.Size = New System.Drawing.Size(121, 33)
        Me.CommandOK.TabIndex = 2
        Me.CommandOK.Text = "OK"
        Me.CommandOK.UseVisualStyleBackColor = False
        '
        'Dir1
        '
        Me.Dir1.BackColor = System.Drawing.SystemColors.Window
        Me.Dir1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Dir1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Dir1.FormattingEnabled = True
        Me.Dir1.IntegralHeight = False
        Me.Dir1.Location = New System.Drawing.Point(16, 40)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(289, 81)
        Me.Dir1.TabIndex = 0
        '
        'DA_GenAlbum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(716, 386)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.CommandOK)
        Me.Controls.Add(Me.Dir1)
        Me.Controls.Add(Me.Frame3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DA_GenAlbum"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Erzeuge Digi-Album"
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
