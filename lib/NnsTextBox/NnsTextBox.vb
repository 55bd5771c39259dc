''' <summary>Input box for numbers and dates with its own checks on leaving and on Enter.</summary>
Public Class NnsTextBox
    Inherits TextBox

    Public Enum CHAR_MODE
        CMODE_NONE = 0
    End Enum

    Public Enum USE_MODE
        NmodeNumber = 0
        NmodeDate = 1
    End Enum

    ''' <summary>Off while F1, F3 or F13 is pressed by mouse: no box checks its value then.</summary>
    Public Shared NnsExitCheckSh As Boolean = True

    Public NnsCharMode As CHAR_MODE
    Public NnsDecimal As Integer
    Public NnsDefault As String = ""
    Public NnsErrValue As Boolean
    Public NnsExitCheck As Boolean = True
    Public NnsFormat As String = ""
    Public NnsMaxByte As Integer = 32767
    Public NnsMaxValue As Decimal
    Public NnsMinValue As Decimal
    Public NnsMode As USE_MODE
    Public NnsMsg As String = ""
    Public NnsNextFocus As Boolean
    Public NnsOnlyChar As String = ""
    Public NnsSelAll As Boolean
    Public Nnsﾏｲﾅｽ As Boolean

    ''' <summary>A date typed as yyyymmdd or yyyy/m/d as "yyyy/MM/dd"; "" when it is no valid date.</summary>
    Public Shared Function fncDateText(ByVal strDate As String) As String
        Dim str As String = (strDate & "").Trim
        Dim dte As Date
        If str Like "########" Then str = str.Substring(0, 4) & "/" & str.Substring(4, 2) & "/" & str.Substring(6)
        If Date.TryParseExact(str, "yyyy/M/d", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dte) Then
            Return dte.ToString("yyyy/MM/dd")
        End If
        Return ""
    End Function

    ''' <summary>Number mode takes digits (and a minus with Nnsﾏｲﾅｽ), date mode digits and "/".</summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        Dim strOK As String = If(NnsMode = USE_MODE.NmodeDate, "0123456789/", If(Nnsﾏｲﾅｽ, "0123456789-", "0123456789"))
        If Not Char.IsControl(e.KeyChar) AndAlso strOK.IndexOf(e.KeyChar) < 0 Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        If NnsSelAll Then Me.SelectAll()
    End Sub

    ''' <summary>Leaving the box checks it; a refused value keeps the focus here.</summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not fncCheck() Then e.Cancel = True
        MyBase.OnValidating(e)
    End Sub

    ''' <summary>
    ''' Enter is checked as its key message reaches the box, before the form's KeyPreview and KeyDown
    ''' handlers see it (also when Application.DoEvents runs the message, which skips ProcessDialogKey):
    ''' a refused value eats the key, a good one goes on to the next control (NnsNextFocus) or to the handlers.
    ''' </summary>
    Protected Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
        If m.Msg = &H100 AndAlso m.WParam.ToInt32 = Keys.Enter Then      ' WM_KEYDOWN
            If Not fncCheck() Then Return True
            If NnsNextFocus Then Return Me.FindForm.SelectNextControl(Me, True, True, True, True)
        End If
        Return MyBase.ProcessKeyMessage(m)
    End Function

    ''' <summary>
    ''' Blank takes NnsDefault and passes; a number must lie in NnsMinValue..NnsMaxValue, a date is
    ''' shown as yyyy/MM/dd. A refused value shows NnsMsg. Nothing is checked while either switch is off.
    ''' </summary>
    Private Function fncCheck() As Boolean
        Dim strVal As String
        Dim decVal As Decimal
        If Not NnsExitCheck OrElse Not NnsExitCheckSh Then Return True
        If Me.Text.Trim = "" Then Me.Text = NnsDefault
        strVal = Me.Text.Trim
        If strVal = "" Then
            NnsErrValue = False
        ElseIf NnsMode = USE_MODE.NmodeDate Then
            strVal = fncDateText(strVal)
            NnsErrValue = (strVal = "")
            If Not NnsErrValue Then Me.Text = strVal
        Else
            NnsErrValue = Not (Decimal.TryParse(strVal, decVal) AndAlso NnsMinValue <= decVal AndAlso decVal <= NnsMaxValue)
        End If
        If NnsErrValue Then
            Call MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.SelectAll()
            ' Mono (with no window manager) leaves no control focused when the message box closes: take it back.
            Me.BeginInvoke(New MethodInvoker(Sub() Me.Focus()))
        End If
        Return Not NnsErrValue
    End Function

End Class
