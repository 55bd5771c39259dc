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

    Private mbtnKey(12) As Button
    Private mlblMsg As New Label With {.Bounds = New Rectangle(4, 54, 998, 24), .BorderStyle = BorderStyle.Fixed3D, .BackColor = Color.White}

    Public Sub New()
        Dim intI As Integer
        Font = New Font("ＭＳ ゴシック", 11.25!)
        SetStyle(ControlStyles.Selectable, False)     ' a click on the panel leaves the focus where it is
        For intI = 1 To 12
            ' Three groups of four keys, 82 dots apart with a gap after each group.
            mbtnKey(intI) = New btnFkey With {.Tag = intI, .TabStop = False,
                .Bounds = New Rectangle(4 + (intI - 1) * 82 + ((intI - 1) \ 4) * 8, 2, 80, 48)}
            AddHandler mbtnKey(intI).Click, Sub(s, e) cntFkey_Down_Chk(CInt(s.Tag))
            AddHandler mbtnKey(intI).MouseDown, Sub(s, e) RaiseEvent cntFkey_Mouse(True, fncKey(CInt(s.Tag)))
            AddHandler mbtnKey(intI).MouseUp, Sub(s, e) RaiseEvent cntFkey_Mouse(False, fncKey(CInt(s.Tag)))
            Controls.Add(mbtnKey(intI))
        Next
        Controls.Add(mlblMsg)
    End Sub

    ''' <summary>Every key off, labelled F1–F12 (twice), no caption, in the system colours.</summary>
    Public Sub mcntFP_Init()
        Dim intI As Integer
        For intI = 0 To 24
            mcntFPintF_FUNC(intI) = False
            mcntFPstrL_NAME(intI) = "F" & ((intI + 11) Mod 12 + 1)
            mcntFPstrB_NAME(intI) = ""
            mcntFPcolBColor(intI) = SystemColors.Control
            mcntFPcolFColor(intI) = SystemColors.ControlText
        Next
        mcntFPstrMsg = ""
    End Sub

    ''' <summary>1: keys F1–F12, 2: keys F13–F24, 5: the guide message.</summary>
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        Dim intI, intK As Integer
        If intMode = 5 Then
            mlblMsg.Text = mcntFPstrMsg
            Exit Sub
        End If
        For intI = 1 To 12
            intK = intI + If(intMode = 2, 12, 0)
            With mbtnKey(intI)
                .Text = mcntFPstrL_NAME(intK) & vbCrLf & mcntFPstrB_NAME(intK)
                ' A key that is off shows greyed on the plain background, not in its colours.
                .BackColor = If(mcntFPintF_FUNC(intK), mcntFPcolBColor(intK), SystemColors.Control)
                .ForeColor = mcntFPcolFColor(intK)
                .Enabled = mcntFPintF_FUNC(intK)
            End With
        Next
    End Sub

    ''' <summary>Key n (1–12; 13–24 with Shift held) raises cntFkey_Down when its use flag is on.</summary>
    Public Sub cntFkey_Down_Chk(ByVal intFkey As Integer)
        intFkey = fncKey(intFkey)
        If mcntFPintF_FUNC(intFkey) Then RaiseEvent cntFkey_Down(intFkey)
    End Sub

    Public Sub cntsubFP_Focus(ByVal intFkey As Integer)
        mbtnKey((intFkey - 1) Mod 12 + 1).Focus()
    End Sub

    Private Function fncKey(ByVal intFkey As Integer) As Integer
        If intFkey <= 12 AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then Return intFkey + 12
        Return intFkey
    End Function

    ''' <summary>A key button that a click does not focus, so the field being typed in keeps the focus.</summary>
    Private Class btnFkey
        Inherits Button
        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
        End Sub
        ''' <summary>Enter on the key that cntsubFP_Focus gave the focus to runs it.</summary>
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If (keyData And Keys.KeyCode) <> Keys.Enter Then Return MyBase.ProcessDialogKey(keyData)
            OnClick(EventArgs.Empty)
            Return True
        End Function
    End Class

End Class
