''' <summary>Password entry: OK gives DialogResult.Yes with the number in mintPassWord, cancel No.</summary>
Public Class frmPassW
    Inherits Form

    Public mintPassWord As Integer

End Class
