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

End Class
