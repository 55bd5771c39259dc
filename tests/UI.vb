<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: starts frmMT0201 as the program does, presses keys on it and answers the dialogs
''' it opens: message boxes with Answer (their texts go to Messages), any other dialog with OnDialog.
''' </summary>
Public Module UI

    Public Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>Runs on each other dialog when it shows; it must close it. Nothing: cancel.</summary>
    Public OnDialog As Action(Of Form)
    Private WithEvents mTimer As Timer
    Private mBusy As New HashSet(Of Form)

    Public Function Start() As frmMT0201
        Messages.Clear()
        Answer = DialogResult.OK
        OnDialog = Nothing
        gobjCommDB = Nothing
        If mTimer Is Nothing Then mTimer = New Timer With {.Interval = 50, .Enabled = True}
        Dim frm As New frmMT0201
        frm.Show()
        WaitFor(Function() Ctl(frm, "pnlKey").Enabled)
        Return frm
    End Function

    ''' <summary>A control of the form by its designer name.</summary>
    Public Function Ctl(ByVal frm As Control, ByVal strName As String) As Control
        Return frm.Controls.Find(strName, True)(0)
    End Function

    ''' <summary>
    ''' Keys as SendKeys writes them ("12{ENTER}", "+{F1}" for Shift+F1), typed by xdotool as real X
    ''' key events into the topmost window of the program (Xvfb has no window manager to focus it).
    ''' </summary>
    Public Sub Press(ByVal strKeys As String)
        Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If frm Is Nothing Then frm = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Visible)
        ' As a window manager does on activating a window, its last active control takes the focus back.
        If Not frm.ContainsFocus AndAlso frm.ActiveControl IsNot Nothing Then frm.ActiveControl.Focus()
        Dim strArgs As String = "windowfocus --sync " & frm.Handle.ToInt64()
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(strKeys, "(\+?)(?:\{(\w+)\}|(.))")
            Dim strKey As String = m.Groups(2).Value
            Dim intI As Integer = Array.IndexOf({"ENTER", "HOME", "LEFT", "RIGHT", "UP", "DOWN", "ADD", "ESC", "TAB", "BS", "END"}, strKey)
            Dim strName As String = If(strKey = "", "U" & AscW(m.Groups(3).Value).ToString("X4"),
                If(intI < 0, strKey, {"Return", "Home", "Left", "Right", "Up", "Down", "KP_Add", "Escape", "Tab", "BackSpace", "End"}(intI)))
            strArgs &= " key " & If(m.Groups(1).Value = "", "", "shift+") & strName
        Next
        Call subXdotool(strArgs)
    End Sub

    ''' <summary>A left click by xdotool at a point of a control.</summary>
    Public Sub Click(ByVal ctl As Control, ByVal pnt As Point)
        pnt = ctl.PointToScreen(pnt)
        Call subXdotool("mousemove " & pnt.X + 1 & " " & pnt.Y & " mousemove --sync " & pnt.X & " " & pnt.Y & " click 1")
    End Sub

    Private Sub subXdotool(ByVal strArgs As String)
        Dim prc As Process = Process.Start(New ProcessStartInfo("xdotool", strArgs) With {.UseShellExecute = False})
        Do Until prc.HasExited
            Pump(10)
        Loop
        Pump(150)
    End Sub

    Public Sub Pump(ByVal intMs As Integer)
        Dim dteEnd As Date = Now.AddMilliseconds(intMs)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < dteEnd
    End Sub

    Public Sub WaitFor(ByVal fncDone As Func(Of Boolean))
        Dim dteEnd As Date = Now.AddSeconds(20)
        Do Until fncDone()
            If Now > dteEnd Then Throw New TimeoutException()
            Pump(20)
        Loop
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Modal OrElse Not frm.Visible OrElse mBusy.Contains(frm) Then Continue For
            mBusy.Add(frm)
            If frm.GetType().Name = "MessageBoxForm" Then
                Dim typ As Type = frm.GetType()
                Messages.Add(CStr(typ.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
                Dim btns() As Button = typ.GetField("buttons", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
                Dim btn As Button = btns.FirstOrDefault(Function(b) b IsNot Nothing AndAlso b.DialogResult = Answer)
                If btn Is Nothing Then btn = btns(0)
                btn.PerformClick()
            ElseIf OnDialog IsNot Nothing Then
                OnDialog(frm)
            Else
                frm.DialogResult = DialogResult.Cancel
            End If
            mBusy.Remove(frm)
        Next
    End Sub

End Module
