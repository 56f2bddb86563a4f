<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DA_ExifAdjustDateTime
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
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Drive1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public WithEvents Dir1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents TextEAMin As System.Windows.Forms.TextBox
	Public WithEvents TextEAHour As System.Windows.Forms.TextBox
	Public WithEvents TextEADay As System.Windows.Forms.TextBox
	Public WithEvents TextEAWeek As System.Windows.Forms.TextBox
	Public WithEvents TextEAYear As System.Windows.Forms.TextBox
	Public WithEvents VScrollEADay As System.Windows.Forms.VScrollBar
	Public WithEvents VScrollEAWeek As System.Windows.Forms.VScrollBar
	Public WithEvents VScrollEAYear As System.Windows.Forms.VScrollBar
	Public WithEvents VScrollEAHour As System.Windows.Forms.VScrollBar
	Public WithEvents VScrollEAMin As System.Windows.Forms.VScrollBar
	Public WithEvents OptionEAMinus As System.Windows.Forms.RadioButton
	Public WithEvents OptionEAPlus As System.Windows.Forms.RadioButton
	Public WithEvents VScrollEASec As System.Windows.Forms.VScrollBar
	Public WithEvents TextEASec As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents LabelEASign As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DA_ExifAdjustDateTime))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Drive1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
        Me.Dir1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.Command3 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.TextEAMin = New System.Windows.Forms.TextBox
        Me.TextEAHour = New System.Windows.Forms.TextBox
        Me.TextEADay = New System.Windows.Forms.TextBox
        Me.TextEAWeek = New System.Windows.Forms.TextBox
        Me.TextEAYear = New System.Windows.Forms.TextBox
        Me.VScrollEADay = New System.Windows.Forms.VScrollBar
        Me.VScrollEAWeek = New System.Windows.Forms.VScrollBar
        Me.VScrollEAYear = New System.Windows.Forms.VScrollBar
        Me.VScrollEAHour = New System.Windows.Forms.VScrollBar
        Me.VScrollEAMin = New System.Windows.Forms.VScrollBar
        Me.OptionEAMinus = New System.Windows.Forms.RadioButton
        Me.OptionEAPlus = New System.Windows.Forms.RadioButton
        Me.VScrollEASec = New System.Windows.Forms.VScrollBar
        Me.TextEASec = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelEASign = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Drive1)
        Me.Frame2.Controls.Add(Me.Dir1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(360, 16)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(329, 265)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Ausgangs- und Zielverzeichnis"
        Me.ToolTip1.SetToolTip(Me.Frame2, "Select here")
        '
        'Drive1
        '
        Me.Drive1.BackColor = System.Drawing.SystemColors.Window
        Me.Drive1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Drive1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Drive1.FormattingEnabled = True
        Me.Drive1.Location = New System.Drawing.Point(16, 224)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(305, 21)
        Me.Drive1.TabIndex = 26
        '
        'Dir1
        '
        Me.Dir1.BackColor = System.Drawing.SystemColors.Window
        Me.Dir1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Dir1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Dir1.FormattingEnabled = True
        Me.Dir1.IntegralHeight = False
        Me.Dir1.Location = New System.Drawing.Point(16, 32)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(305, 171)
        Me.Dir1.TabIndex = 6
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(504, 296)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(89, 33)
        Me.Command3.TabIndex = 27
        Me.Command3.Text = "Hilfe"
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.TextEAMin)
        Me.Frame1.Controls.Add(Me.TextEAHour)
        Me.Frame1.Controls.Add(Me.TextEADay)
        Me.Frame1.Controls.Add(Me.TextEAWeek)
        Me.Frame1.Controls.Add(Me.TextEAYear)
        Me.Frame1.Controls.Add(Me.VScrollEADay)
        Me.Frame1.Controls.Add(Me.VScrollEAWeek)
        Me.Frame1.Controls.Add(Me.VScrollEAYear)
        Me.Frame1.Controls.Add(Me.VScrollEAHour)
        Me.Frame1.Controls.Add(Me.VScrollEAMin)
        Me.Frame1.Controls.Add(Me.OptionEAMinus)
        Me.Frame1.Controls.Add(Me.OptionEAPlus)
        Me.Frame1.Controls.Add(Me.VScrollEASec)
        Me.Frame1.Controls.Add(Me.TextEASec)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.LabelEASign)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 16)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(329, 265)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Einstellung des Korrekturwertes (Offset) für das Exif-Datum"
        '
        'TextEAMin
        '
        Me.TextEAMin.AcceptsReturn = True
        Me.TextEAMin.BackColor = System.Drawing.SystemColors.Window
        Me.TextEAMin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextEAMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextEAMin.Location = New System.Drawing.Point(160, 144)
        Me.TextEAMin.MaxLength = 0
        Me.TextEAMin.Name = "TextEAMin"
        Me.TextEAMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEAMin.Size = New System.Drawing.Size(25, 20)
        Me.TextEAMin.TabIndex = 19
        Me.TextEAMin.Text = "59"
        '
        'TextEAHour
        '
        Me.TextEAHour.AcceptsReturn = True
        Me.TextEAHour.BackColor = System.Drawing.SystemColors.Window
        Me.TextEAHour.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextEAHour.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextEAHour.Location = New System.Drawing.Point(96, 144)
        Me.TextEAHour.MaxLength = 0
        Me.TextEAHour.Name = "TextEAHour"
        Me.TextEAHour.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEAHour.Size = New System.Drawing.Size(25, 20)
        Me.TextEAHour.TabIndex = 18
        Me.TextEAHour.Text = "23"
        '
        'TextEADay
        '
        Me.TextEADay.AcceptsReturn = True
        Me.TextEADay.BackColor = System.Drawing.SystemColors.Window
        Me.TextEADay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextEADay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextEADay.Location = New System.Drawing.Point(224, 64)
        Me.TextEADay.MaxLength = 0
        Me.TextEADay.Name = "TextEADay"
        Me.TextEADay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEADay.Size = New System.Drawing.Size(25, 20)
        Me.TextEADay.TabIndex = 17
        Me.TextEADay.Text = "31"
        '
        'TextEAWeek
        '
        Me.TextEAWeek.AcceptsReturn = True
        Me.TextEAWeek.BackColor = System.Drawing.SystemColors.Window
        Me.TextEAWeek.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextEAWeek.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextEAWeek.Location = New System.Drawing.Point(160, 64)
        Me.TextEAWeek.MaxLength = 0
        Me.TextEAWeek.Name = "TextEAWeek"
        Me.TextEAWeek.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEAWeek.Size = New System.Drawing.Size(25, 20)
        Me.TextEAWeek.TabIndex = 16
        Me.TextEAWeek.Text = "12"
        '
        'TextEAYear
        '
        Me.TextEAYear.AcceptsReturn = True
        Me.TextEAYear.BackColor = System.Drawing.SystemColors.Window
        Me.TextEAYear.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextEAYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextEAYear.Location = New System.Drawing.Point(96, 64)
        Me.TextEAYear.MaxLength = 0
        Me.TextEAYear.Name = "TextEAYear"
        Me.TextEAYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEAYear.Size = New System.Drawing.Size(25, 20)
        Me.TextEAYear.TabIndex = 15
        Me.TextEAYear.Text = "99"
        '
        'VScrollEADay
        '
        Me.VScrollEADay.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollEADay.LargeChange = 1
        Me.VScrollEADay.Location = New System.Drawing.Point(200, 56)
        Me.VScrollEADay.Maximum = 32767
        Me.VScrollEADay.Name = "VScrollEADay"
        Me.VScrollEADay.Size = New System.Drawing.Size(17, 25)
        Me.VScrollEADay.TabIndex = 14
        '
        'VScrollEAWeek
        '
        Me.VScrollEAWeek.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollEAWeek.LargeChange = 1
        Me.VScrollEAWeek.Location = New System.Drawing.Point(136, 56)
        Me.VScrollEAWeek.Maximum = 32767
        Me.VScrollEAWeek.Name = "VScrollEAWeek"
        Me.VScrollEAWeek.Size = New System.Drawing.Size(17, 25)
        Me.VScrollEAWeek.TabIndex = 13
        '
        'VScrollEAYear
        '
        Me.VScrollEAYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollEAYear.LargeChange = 1
        Me.VScrollEAYear.Location = New System.Drawing.Point(72, 56)
        Me.VScrollEAYear.Maximum = 32767
        Me.VScrollEAYear.Name = "VScrollEAYear"
        Me.VScrollEAYear.Size = New System.Drawing.Size(17, 25)
        Me.VScrollEAYear.TabIndex = 12
        '
        'VScrollEAHour
        '
        Me.VScrollEAHour.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollEAHour.LargeChange = 1
        Me.VScrollEAHour.Location = New System.Drawing.Point(72, 136)
        Me.VScrollEAHour.Maximum = 32767
        Me.VScrollEAHour.Name = "VScrollEAHour"
        Me.VScrollEAHour.Size = New System.Drawing.Size(17, 25)
        Me.VScrollEAHour.TabIndex = 11
        '
        'VScrollEAMin
        '
        Me.VScrollEAMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollEAMin.LargeChange = 1
        Me.VScrollEAMin.Location = New System.Drawing.Point(136, 136)
        Me.VScrollEAMin.Maximum = 32767
        Me.VScrollEAMin.Name = "VScrollEAMin"
        Me.VScrollEAMin.Size = New System.Drawing.Size(17, 25)
        Me.VScrollEAMin.TabIndex = 10
        '
        'OptionEAMinus
        '
        Me.OptionEAMinus.BackColor = System.Drawing.SystemColors.Control
        Me.OptionEAMinus.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionEAMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionEAMinus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionEAMinus.Location = New System.Drawing.Point(184, 208)
        Me.OptionEAMinus.Name = "OptionEAMinus"
        Me.OptionEAMinus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionEAMinus.Size = New System.Drawing.Size(65, 33)
        Me.OptionEAMinus.TabIndex = 1
        Me.OptionEAMinus.Text = "-"
        Me.OptionEAMinus.UseVisualStyleBackColor = False
        '
        'OptionEAPlus
        '
        Me.OptionEAPlus.BackColor = System.Drawing.SystemColors.Control
        Me.OptionEAPlus.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionEAPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionEAPlus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionEAPlus.Location = New System.Drawing.Point(120, 208)
        Me.OptionEAPlus.Name = "OptionEAPlus"
        Me.OptionEAPlus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionEAPlus.Size = New System.Drawing.Size(57, 33)
        Me.OptionEAPlus.TabIndex = 0
        Me.OptionEAPlus.Text = "+"
        Me.OptionEAPlus.UseVisualStyleBackColor = False
        '
        'VScrollEASec
        '
        Me.VScrollEASec.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScrollEASec.LargeChange = 1
        Me.VScrollEASec.Location = New System.Drawing.Point(200, 136)
        Me.VScrollEASec.Maximum = 32767
        Me.VScrollEASec.Name = "VScrollEASec"
        Me.VScrollEASec.Size = New System.Drawing.Size(17, 25)
        Me.VScrollEASec.TabIndex = 8
        '
        'TextEASec
        '
        Me.TextEASec.AcceptsReturn = True
        Me.TextEASec.BackColor = System.Drawing.SystemColors.Window
        Me.TextEASec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextEASec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextEASec.Location = New System.Drawing.Point(224, 144)
        Me.TextEASec.MaxLength = 0
        Me.TextEASec.Name = "TextEASec"
        Me.TextEASec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEASec.Size = New System.Drawing.Size(25, 20)
        Me.TextEASec.TabIndex = 20
        Me.TextEASec.Text = "59"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(160, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(33, 17)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Min"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(96, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(50, 16)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Stunde"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(224, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(41, 17)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Tag"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(160, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(57, 21)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Woche"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(96, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(41, 17)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Jahr"
        '
        'LabelEASign
        '
        Me.LabelEASign.BackColor = System.Drawing.SystemColors.Control
        Me.LabelEASign.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelEASign.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEASign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelEASign.Location = New System.Drawing.Point(16, 96)
        Me.LabelEASign.Name = "LabelEASign"
        Me.LabelEASign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelEASign.Size = New System.Drawing.Size(23, 41)
        Me.LabelEASign.TabIndex = 9
        Me.LabelEASign.Text = "-"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(224, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(41, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Sek"
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(600, 296)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(89, 33)
        Me.Command2.TabIndex = 3
        Me.Command2.Text = "Abbruch"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(408, 296)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(89, 33)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "OK"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'DA_ExifAdjustDateTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(707, 340)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "DA_ExifAdjustDateTime"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Adjust Exif Date & Time"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
