''' <summary>Function-key panel: F1–F12 (F13–F24 with Shift) and a guide line below them.</summary>
Public Class cntFkeyPanel
    Inherits UserControl

    Public mcntFPintF_FUNC(24) As Boolean
    Public mcntFPstrL_NAME(24) As String
    Public mcntFPstrB_NAME(24) As String
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String = ""

    Public Event cntFkey_Down(ByVal intFkey As Integer)
    Public Event cntFkey_Mouse(ByVal blnDown As Boolean, ByVal intFkey As Integer)

    Public Sub mcntFP_Init()
    End Sub

    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
    End Sub

    Public Sub cntFkey_Down_Chk(ByVal intFkey As Integer)
        If mcntFPintF_FUNC(intFkey) Then RaiseEvent cntFkey_Down(intFkey)
    End Sub

    Public Sub cntsubFP_Focus(ByVal intFkey As Integer)
    End Sub

End Class
