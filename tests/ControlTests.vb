Public Class ControlTests

    ''' <summary>J15: held Shift shows F13–F24 (Shift+F1 is 担当者); keys whose use flag is off raise nothing.</summary>
    <Fact>
    Public Sub J15_Fkeys_ShiftRowAndFlagOff()
        Dim frm As frmMT0201 = UI.Start()
        Dim fp As cntFkeyPanel.cntFkeyPanel = Ctl(frm, "CntFP")
        Dim lstKey As New List(Of Integer)
        Dim strF1 As String = ""
        AddHandler fp.cntFkey_Down, Sub(n) lstKey.Add(n)
        ' The operator search opens while Shift is still down: the first key shows F13 then.
        UI.OnDialog = Sub(dlg)
                          strF1 = fp.Controls(0).Text
                          dlg.DialogResult = DialogResult.Cancel
                      End Sub
        UI.Press("+{F1}")
        UI.Press("{F9}+{F2}{F11}")
        Assert.Equal({13}, lstKey)
        Assert.Contains("担当者", strF1)
        Assert.Contains("終了", fp.Controls(0).Text)
        frm.Close()
    End Sub

    ''' <summary>The store box takes digits only and refuses a code over NnsMaxValue on Enter, keeping the focus.</summary>
    <Fact>
    Public Sub StoreBox_RefusesOverMax_ThenGoesOn()
        Dim frm As frmMT0201 = UI.Start()
        Dim txt As NnsTextBox.NnsTextBox = Ctl(frm, "txtTenpo")
        txt.Focus()
        UI.Press("1a-2")
        Assert.Equal("12", txt.Text)
        ' Typing stops at MaxLength 5; a longer code comes in as the form's searches put one in.
        txt.Text = "100000"
        UI.Press("{ENTER}")
        Assert.Equal({"入力の値が正しくありません"}, UI.Messages)
        Assert.True(txt.NnsErrValue)
        Assert.Same(txt, frm.ActiveControl)
        UI.Press("1{ENTER}")
        Assert.False(txt.NnsErrValue)
        Assert.Same(Ctl(frm, "txtTanto"), frm.ActiveControl)
        Assert.Equal("本店", Ctl(frm, "lblTenpoNM").Text)
        frm.Close()
    End Sub

    ''' <summary>J4: a bad date is refused before the form's Enter handler opens the grid; a good one shows as yyyy/MM/dd.</summary>
    <Fact>
    Public Sub J4_DateBox_RefusesBadDate_FormatsGoodOne()
        Dim frm As frmMT0201 = UI.Start()
        Dim txt As NnsTextBox.NnsTextBox = Ctl(frm, "txtHDate")
        Dim mrs As GrapeCity.Win.ElTabelle.MultiRowSheet = Ctl(frm, "mrsMEISAI")
        txt.Focus()
        UI.Press("20241332{ENTER}")
        Assert.Equal({"入力の日付が正しくありません"}, UI.Messages)
        Assert.Equal(0, mrs.MaxMRows)
        Assert.Same(txt, frm.ActiveControl)
        UI.Press("20241231{ENTER}")
        Assert.Equal("2024/12/31", txt.Text)
        Assert.Equal(1, mrs.MaxMRows)
        frm.Close()
    End Sub

    ''' <summary>J12: a click on F3 while the date box holds a bad date resets the screen; the click does not leave the box, so it is not checked.</summary>
    <Fact>
    Public Sub J12_F3Click_WithBadDate_ResetsScreen()
        Dim frm As frmMT0201 = UI.Start()
        Dim txt As NnsTextBox.NnsTextBox = Ctl(frm, "txtHDate")
        Dim fp As cntFkeyPanel.cntFkeyPanel = Ctl(frm, "CntFP")
        txt.Focus()
        UI.Press("2024133")
        UI.Click(fp.Controls(2), New Point(10, 10))
        Assert.Empty(UI.Messages)
        Assert.Equal(Format(Today, "yyyy/MM/dd"), txt.Text)
        Assert.Same(Ctl(frm, "txtTenpo"), frm.ActiveControl)
        Assert.True(NnsTextBox.NnsTextBox.NnsExitCheckSh)
        frm.Close()
    End Sub

End Class
