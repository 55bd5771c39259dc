''' <summary>Password entry: OK gives DialogResult.Yes with the number in mintPassWord, cancel No.</summary>
Public Class frmPassW
    Inherits Form

    ''' <summary>
    ''' Holds the number taken from the box: it is 0 after each show, and OK stores the digits as a
    ''' number. For example "00123" gives 123 and an empty box gives 0, so a caller cannot tell an
    ''' empty entry from "0".
    ''' </summary>
    Public mintPassWord As Integer

    ''' <summary>
    ''' MaxLength 9 keeps any all-digit entry below 1,000,000,000, so the CInt in btnOK_Click stays
    ''' within Integer range for typed input.
    ''' </summary>
    Private WithEvents txtPass As New TextBox With {.Name = "txtPass", .PasswordChar = "*"c, .MaxLength = 9, .Location = New Point(90, 12), .Width = 120}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(54, 46)}

    Public Sub New()
        ' Because this button has a DialogResult, clicking it closes the modal dialog with No
        ' without any handler.
        Dim btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(136, 46), .DialogResult = DialogResult.No}
        Me.Controls.AddRange({New Label With {.Text = "パスワード", .Location = New Point(12, 15), .Size = New Size(76, 20)}, txtPass, btnOK, btnCancel})
        Me.Text = "パスワード入力"
        Me.ClientSize = New Size(224, 80)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' KeyPreview makes frm_KeyDown receive Enter and Esc before the focused control does.
        Me.KeyPreview = True
    End Sub

    ''' <summary>Each show: an empty box and no number.</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Me.Visible Then Exit Sub
        txtPass.Clear()
        mintPassWord = 0
        Me.ActiveControl = txtPass
    End Sub

    Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPass.KeyPress
        ' Refuses every printable character outside 0 to 9. Control characters such as Backspace
        ' pass, so the box can still be edited.
        If (e.KeyChar < "0"c OrElse e.KeyChar > "9"c) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

    ''' <summary>Enter picks, Esc cancels, wherever the focus is.</summary>
    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter goes through the same path as the OK button, so both store the number the
                ' same way.
                Call btnOK_Click(sender, e)
            Case Keys.Escape
                Me.DialogResult = DialogResult.No
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Val reads only the leading digits of the text, so any non-digit text that reached the
        ' box is cut off at its first non-digit.
        mintPassWord = CInt(Val(txtPass.Text))
        Me.DialogResult = DialogResult.Yes
    End Sub

End Class
