''' <summary>Screen header: title, company, version, store, terminal and operator.</summary>
Public Class cntHeadPanel
    Inherits UserControl

    Public mcntHP_NAME(9) As String

    Public Sub mcntHP_Init()
    End Sub

    Public Sub mcntHP_Disp()
    End Sub

End Class
