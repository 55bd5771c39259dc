''' <summary>Screen header: title, company, version, store, terminal and operator.</summary>
Public Class cntHeadPanel
    Inherits UserControl

    ''' <summary>0 title, 1 company, 2 version, 3 "店舗番号:", 4 store, 5 "端末番号:", 6 terminal, 7 "担当者:", 8 operator code, 9 operator name.</summary>
    Public mcntHP_NAME(9) As String
    Private mlblName(9) As Label

    Public Sub New()
        Dim intX() As Integer = {8, 560, 880, 280, 360, 440, 520, 580, 650, 720}
        Dim intW() As Integer = {540, 310, 124, 80, 70, 80, 50, 70, 60, 280}
        Dim intI As Integer
        Font = New Font("ＭＳ ゴシック", 11.25!)
        SetStyle(ControlStyles.Selectable, False)     ' a click on the panel leaves the focus where it is
        For intI = 0 To 9
            mlblName(intI) = New Label With {.Bounds = New Rectangle(intX(intI), If(intI < 3, 10, 68), intW(intI), 22)}
            Controls.Add(mlblName(intI))
        Next
        mlblName(0).Font = New Font(Font.FontFamily, 20.25!, FontStyle.Bold)
        mlblName(0).Height = 36
    End Sub

    Public Sub mcntHP_Init()
        Dim intI As Integer
        For intI = 0 To 9
            mcntHP_NAME(intI) = ""
        Next
    End Sub

    Public Sub mcntHP_Disp()
        Dim intI As Integer
        For intI = 0 To 9
            mlblName(intI).Text = mcntHP_NAME(intI)
        Next
    End Sub

End Class
