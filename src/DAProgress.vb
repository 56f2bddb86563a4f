''' <summary>
''' Shows a progress bar and a text line for a long operation and lets the caller poll whether
''' Command1 was pressed to cancel. A caller first calls Init, which clears the cancel flag, starts
''' the update timer and sets the bar range through Reload, then calls UpdateAndCheckForAbort
''' repeatedly, reading True as a request to abort. Reload and the internal update marshal
''' themselves onto the form's thread with Invoke, so a worker thread may call them. Closing by the
''' user is blocked, so the form closes only through ForceClose.
''' </summary>
Friend Class DAProgress
    Inherits System.Windows.Forms.Form

#Region "Progressroutines"
#Region "UI-Feedback"
    Public CancelPressed As Boolean
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        CancelPressed = True
    End Sub
#End Region
#Region "Progress"
    ''' <summary>
    ''' Tick count of the last real UI update, used to throttle updates to one per 500 ticks.
    ''' </summary>
    Private lastProgressTickCount As Integer
    Private Sub DAProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Form.Close also reports UserClosing, so AllowClose is what separates ForceClose from the
        ' user closing the window.
        If e.CloseReason = CloseReason.UserClosing And Not AllowClose Then 'disable aborting form
            e.Cancel = True
        End If
    End Sub
    Private AllowClose As Boolean = False
    Public Sub ForceClose()
        AllowClose = True
        Me.Close()
        AllowClose = False
    End Sub
    Private Sub DAProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.UseWaitCursor = True
        CancelPressed = False
    End Sub
    Public Sub Init(ByVal minval As Short, ByVal maxval As Short)
        lastProgressTickCount = DigiAlbum.Misc.GetTickCount()
        CancelPressed = False
        Reload(minval, maxval)
    End Sub
    Public Function UpdateAndCheckForAbort(ByVal curval As Integer, ByVal curtext As String) As Boolean
        Dim ret As Boolean = False
        ' Inside the 500-tick window nothing is drawn and False is returned, so a pending cancel
        ' is seen only on the next update that passes the throttle.
        If DigiAlbum.Misc.GetTickCount() - lastProgressTickCount < 500 Then Return ret
        ret = InternalUpdateAndCheckForAbort(curval, curtext)
        Return ret
    End Function
    Public Delegate Function InternalUpdateAndCheckForAbort_CallBack(ByVal curval As Integer, ByVal curtext As String) As Boolean
    Private Function InternalUpdateAndCheckForAbort(ByVal curval As Integer, ByVal curtext As String) As Boolean
        Dim ret As Boolean = False
        If Me.InvokeRequired Then
            Dim d As New InternalUpdateAndCheckForAbort_CallBack(AddressOf InternalUpdateAndCheckForAbort)
            ret = Me.Invoke(d, New Object() {curval, curtext})
            Return ret
        End If
        ' Wraps curval into the bar range: with Minimum 1 and Maximum 10, curval 15 gives (14 Mod
        ' 10) + 1 = 5, while curval 0 gives -1 + 1 = 0 and is clamped up to 1 below.
        Dim progressbarval As Integer = (curval - 1) Mod (ProgressBar1.Maximum - ProgressBar1.Minimum + 1) + ProgressBar1.Minimum
        If progressbarval < ProgressBar1.Minimum Then progressbarval = ProgressBar1.Minimum
        If progressbarval > ProgressBar1.Maximum Then progressbarval = ProgressBar1.Maximum
        ProgressBar1.Value = progressbarval
        ' Passing "@" updates only the bar and keeps the current label text.
        If curtext <> "@" Then Label1.Text = curtext
        If CancelPressed Then
            ret = True
        End If
        lastProgressTickCount = DigiAlbum.Misc.GetTickCount()
        Return ret
    End Function
    Public Delegate Sub Reload_Callback(ByVal minval As Integer, ByVal maxval As Integer)
    Public Sub Reload(ByVal minval As Integer, ByVal maxval As Integer)
        If Me.InvokeRequired Then
            Dim d As New Reload_Callback(AddressOf Reload)
            Me.Invoke(d, New Object() {minval, maxval})
            Exit Sub
        End If
        ' Forces a range of at least two values starting at 1 or above, so Reload(0, 0) sets
        ' Minimum 1 and Maximum 2.
        If minval < 1 Then minval = 1
        If maxval <= minval Then maxval = minval + 1
        ProgressBar1.Minimum = minval
        ProgressBar1.Maximum = maxval
        ProgressBar1.Value = ProgressBar1.Minimum
        ProgressBar1.Visible = True
    End Sub
#End Region
#End Region
End Class
