''' <summary>The search dialogs, the calendar and the password entry, opened from the form's keys.</summary>
Public Class SearchDialogTests

    ''' <summary>Code and name of each row of a search dialog's list, "1 本店|2 駅前店".</summary>
    Private Shared Function fncRows(ByVal dlg As Form) As String
        Dim lvw As ListView = Ctl(dlg, "lvwList")
        Return String.Join("|", lvw.Items.Cast(Of ListViewItem).Select(Function(itm) itm.Text & " " & itm.SubItems(1).Text))
    End Function

    ''' <summary>Clicks the row with this code and presses Enter, as a user picks it.</summary>
    Private Shared Sub subPick(ByVal dlg As Form, ByVal strCD As String)
        Dim lvw As ListView = Ctl(dlg, "lvwList")
        Dim rct As Rectangle = lvw.Items.Cast(Of ListViewItem).First(Function(itm) itm.Text = strCD).Bounds
        UI.Click(lvw, New Point(rct.X + 30, rct.Y + rct.Height \ 2))
        UI.Press("{ENTER}")
    End Sub

    ''' <summary>J3: Home in the store box lists the stores; the one picked fills code and name.</summary>
    <Fact>
    Public Sub J3_HomeInStoreBox_FillsCodeAndName()
        Dim frm As frmMT0201 = UI.Start()
        Dim strRows As String = ""
        UI.OnDialog = Sub(dlg)
                          strRows = fncRows(dlg)
                          subPick(dlg, "2")
                      End Sub
        Ctl(frm, "txtTenpo").Focus()
        UI.Press("{HOME}")
        Assert.Equal("1 本店|2 駅前店|3 港町店", strRows)
        Assert.Equal("2", Ctl(frm, "txtTenpo").Text)
        Assert.Equal("駅前店", Ctl(frm, "lblTenpoNM").Text)
        frm.Close()
    End Sub

    ''' <summary>J3: a store picked from the combo's list fills code and name; the combo opens again
    ''' for a second pick.</summary>
    <Fact>
    Public Sub J3_StoreFromCombo_FillsCodeAndName()
        Dim frm As frmMT0201 = UI.Start()
        Dim cbo As Control = Ctl(frm, "cboTenpo")
        UI.Click(cbo, New Point(cbo.Width \ 2, cbo.Height \ 2))
        UI.Click(cbo, New Point(10, cbo.Height + cbo.Height * 3 \ 2))
        Assert.Equal("2", Ctl(frm, "txtTenpo").Text)
        Assert.Equal("駅前店", Ctl(frm, "lblTenpoNM").Text)
        UI.Click(cbo, New Point(cbo.Width \ 2, cbo.Height \ 2))
        UI.Click(cbo, New Point(10, cbo.Height + CType(cbo, ComboBox).ItemHeight * 5 \ 2))
        Assert.Equal("3", Ctl(frm, "txtTenpo").Text)
        Assert.Equal("港町店", Ctl(frm, "lblTenpoNM").Text)
        frm.Close()
    End Sub

    ''' <summary>J4: Home in the date box opens the calendar on its date; the day chosen lands in the box.</summary>
    <Fact>
    Public Sub J4_HomeInDateBox_ChosenDayLandsInBox()
        Dim frm As frmMT0201 = UI.Start()
        Dim txt As Control = Ctl(frm, "txtHDate")
        txt.Text = "2024/02/28"
        txt.Focus()
        UI.OnDialog = Sub(dlg) UI.Press("{RIGHT}{ENTER}")
        UI.Press("{HOME}")
        Assert.Equal("2024/02/29", txt.Text)
        frm.Close()
    End Sub

    ''' <summary>J10: with a slip-change password F7 asks for it; cancelled or wrong it stays in new mode.</summary>
    <Fact>
    Public Sub J10_F7WithPassword_CancelStaysNew_OkChanges()
        Dim frm As frmMT0201 = UI.Start()
        gintIni伝票変更Pass = 5
        UI.OnDialog = Sub(dlg) UI.Press("{ESC}")
        UI.Press("{F7}")
        Assert.Equal(処理Mode.新規, genmMode)
        UI.OnDialog = Sub(dlg) UI.Press("4{ENTER}")
        UI.Press("{F7}")
        Assert.Equal(処理Mode.新規, genmMode)
        UI.OnDialog = Sub(dlg) UI.Press("5{ENTER}")
        UI.Press("{F7}")
        Assert.Equal(処理Mode.変更, genmMode)
        frm.Close()
    End Sub

    ''' <summary>J2: Shift+F1 lists the staff; a wrong password says so and reopens the search (cancelled, the
    ''' operator stays), the right one signs in.</summary>
    <Fact>
    Public Sub J2_ShiftF1_WrongPasswordReopens_RightOneSignsIn()
        Dim strIni As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml")
        Dim strSaved As String = IO.File.ReadAllText(strIni)
        Try
            Dim frm As frmMT0201 = UI.Start()
            Dim lstRows As New List(Of String)
            Dim lstPass As New Queue(Of String)({"1111", "1111", "1234"})
            Dim lstPick As New Queue(Of String)({"42", "", "42", "42"})
            UI.OnDialog = Sub(dlg)
                              If TypeOf dlg Is FrmPassWard.frmPassW Then
                                  UI.Press(lstPass.Dequeue() & "{ENTER}")
                              ElseIf lstPick.Peek() = "" Then
                                  lstPick.Dequeue()
                                  dlg.DialogResult = DialogResult.Cancel
                              Else
                                  lstRows.Add(fncRows(dlg))
                                  subPick(dlg, lstPick.Dequeue())
                              End If
                          End Sub
            UI.Press("+{F1}")
            Dim hp As cntHaedPanel.cntHeadPanel = Ctl(frm, "CntHP")
            Assert.Equal("00001", hp.mcntHP_NAME(8))
            UI.Press("+{F1}")
            Assert.Equal(Enumerable.Repeat("1 山田 太郎|7 佐藤 次郎|42 鈴木 花子", 3), lstRows)
            Assert.Equal(Enumerable.Repeat("パスワードが違います。担当者入力できません", 2), UI.Messages)
            Assert.Equal("00042", hp.mcntHP_NAME(8))
            Assert.Equal("鈴木 花子", hp.mcntHP_NAME(9))
            frm.Close()
        Finally
            IO.File.WriteAllText(strIni, strSaved)
        End Try
    End Sub

End Class
