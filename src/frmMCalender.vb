''' <summary>Calendar: opens on mstrInDate; a chosen date comes back in mstrOutDate as yyyy/MM/dd.</summary>
Public Class frmMCalender
    Inherits Form

    Public mstrInDate As String
    Public mstrOutDate As String
    Public mblnOutFlag As Boolean

End Class
