''' <summary>Calendar: opens on mstrInDate; a chosen date comes back in mstrOutDate as yyyy/MM/dd.</summary>
Public Class frmMCalender
    Inherits Form

    ''' <summary>
    ''' Any text may come in; fcCheckDate turns a valid date into yyyy/MM/dd, and anything else
    ''' opens the calendar on today.
    ''' </summary>
    Public mstrInDate As String
    Public mstrOutDate As String
    Public mblnOutFlag As Boolean

    ''' <summary>
    ''' A single-day selection makes SelectionStart the one chosen date.
    ''' </summary>
    Private WithEvents calDate As New MonthCalendar With {.Name = "calDate", .MaxSelectionCount = 1, .Location = New Point(8, 8)}
    Private WithEvents btnOK As New Button With {.Text = "OK"}

    Public Sub New()
        Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange({calDate, btnOK, btnCancel})
        ' The window is sized from the calendar: 8 dots of margin on each side and 50 below it for
        ' the buttons.
        Me.ClientSize = New Size(calDate.Width + 16, calDate.Height + 50)
        ' Cancel is placed at the bottom right and OK just to its left.
        btnCancel.Location = New Point(Me.ClientSize.Width - btnCancel.Width - 8, calDate.Bottom + 10)
        btnOK.Location = New Point(btnCancel.Left - btnOK.Width - 6, btnCancel.Top)
        Me.Text = "カレンダー"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' KeyPreview lets frm_KeyDown catch Enter and Esc while the calendar has the focus.
        Me.KeyPreview = True
    End Sub

    ''' <summary>Each show: the box's date, today when it holds none; no choice yet.</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Me.Visible Then Exit Sub
        Dim strDate As String = fcCheckDate(mstrInDate)
        ' fcCheckDate returns either "" or yyyy/MM/dd, so ParseExact with that same pattern reads
        ' every non-blank result.
        calDate.SetDate(If(strDate = "", Today, Date.ParseExact(strDate, "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)))
        mblnOutFlag = False
        Me.ActiveControl = calDate
    End Sub

    ''' <summary>Enter picks, Esc cancels, wherever the focus is.</summary>
    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call subPick(sender, e)
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
        End Select
    End Sub

    ''' <summary>
    ''' DateSelected fires when a day is clicked, so one click picks the date without OK.
    ''' </summary>
    Private Sub subPick(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click, calDate.DateSelected
        ' The invariant culture keeps "/" as a literal slash; under a culture with another date
        ' separator the "/" in the pattern would be replaced by that separator.
        mstrOutDate = calDate.SelectionStart.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        mblnOutFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
