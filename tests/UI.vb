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

    ''' <summary>Keys as SendKeys writes them, sent to the focused control, then the events run.</summary>
    Public Sub Press(ByVal strKeys As String)
        SendKeys.SendWait(strKeys)
        Pump(100)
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
