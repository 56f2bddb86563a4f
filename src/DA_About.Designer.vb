<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DA_About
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
    Public WithEvents LabelName As System.Windows.Forms.Label
    Public WithEvents LabelVersion As System.Windows.Forms.Label
    Public WithEvents CommandOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelName = New System.Windows.Forms.Label
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.CommandOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelName
        '
        Me.LabelName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LabelName.Location = New System.Drawing.Point(16, 16)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(264, 28)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "DigiAlbum"
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelVersion
        '
        Me.LabelVersion.Location = New System.Drawing.Point(16, 52)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(264, 20)
        Me.LabelVersion.TabIndex = 1
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CommandOK
        '
        Me.CommandOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CommandOK.Location = New System.Drawing.Point(108, 84)
        Me.CommandOK.Name = "CommandOK"
        Me.CommandOK.Size = New System.Drawing.Size(81, 25)
        Me.CommandOK.TabIndex = 2
        Me.CommandOK.Text = "OK"
        '
        'DA_About
        '
        Me.AcceptButton = Me.CommandOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 121)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.CommandOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DA_About"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Info über DigiAlbum"
        Me.ResumeLayout(False)

    End Sub
End Class
