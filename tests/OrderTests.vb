Imports MySqlConnector

''' <summary>F12 in new, change and delete mode, as the rows of the order file (HACF) show it.</summary>
Public Class OrderTests

    Private Function fncHACF(ByVal strWhere As String) As DataTable
        Using cnn As New MySqlConnection(gobjCommDB.Xml初期設定.XmlConnect)
            cnn.Open()
            Dim dtb As New DataTable
            dtb.Load(New MySqlCommand("SELECT SEQ, JAN, KOSU, DKIN, UKIN FROM HACF WHERE KAISYA = 1 AND TENPO = 1 " & strWhere & " ORDER BY SEQ", cnn).ExecuteReader())
            Return dtb
        End Using
    End Function

    ''' <summary>Enter in the date field, then two lines: 醤油 ×5 and 洗剤 ×3, the second ticked for deletion.</summary>
    Private Function fncNewOrder() As frmMT0201
        Dim frm As frmMT0201 = UI.Start()
        Ctl(frm, "txtHDate").Focus()
        UI.Press("{ENTER}4901234567894{ENTER}{LEFT}{RIGHT}5{ENTER}")
        UI.Press("{DOWN}{LEFT}4901234567900{ENTER}{LEFT}{RIGHT}3{ENTER}")
        Dim grd As DataGridView = Ctl(frm, "mrsMEISAI").Controls(0)
        Dim rct As Rectangle = grd.GetCellDisplayRectangle(12, 1, False)
        UI.Click(grd, New Point(rct.X + rct.Width \ 2, rct.Y + rct.Height \ 2))
        Assert.Equal("5", Ctl(frm, "lblTkosu").Text)
        Return frm
    End Function

    ''' <summary>J5: F12 stores the line not ticked, with its quantity (typed last, without Enter) and prices,
    ''' and resets the screen.</summary>
    <Fact>
    Public Sub J5_F12_StoresLinesNotTicked()
        Dim frm As frmMT0201 = fncNewOrder()
        UI.Press("{UP}{LEFT}{LEFT}{LEFT}{LEFT}{LEFT}6{F12}")
        Assert.Contains("新規登録処理", UI.Messages.Single())
        Assert.Contains("で新規登録しました。", CType(Ctl(frm, "CntFP"), cntFkeyPanel.cntFkeyPanel).mcntFPstrMsg)
        Dim dtb As DataTable = fncHACF("AND SEQ > 2")
        Assert.Equal(1, dtb.Rows.Count)
        Assert.Equal({4901234567894D, 6D, 200D, 300D}, dtb.Rows(0).ItemArray.Skip(1).Select(Function(o) CDec(o)))
        Assert.Equal(0, CType(Ctl(frm, "mrsMEISAI"), GrapeCity.Win.ElTabelle.MultiRowSheet).MaxMRows)
        frm.Close()
    End Sub

    ''' <summary>F12 with the database gone stores nothing and says so.</summary>
    <Fact>
    Public Sub F12_DatabaseGone_StoresNothing()
        Dim frm As frmMT0201 = fncNewOrder()
        Dim intRows As Integer = fncHACF("").Rows.Count
        gobjCommDB.mcnnMate.Close()
        UI.Press("{F12}")
        Assert.Contains("の登録(削除)に失敗しました。", UI.Messages.Last())
        Assert.Equal(intRows, fncHACF("").Rows.Count)
        frm.Close()
    End Sub

    ''' <summary>J10 and J11: slip 1 loaded by F7/F11 is changed and a line added (after which F11 is refused);
    ''' then it is loaded by F8/F11 and deleted.</summary>
    <Fact>
    Public Sub J10_J11_ChangeThenDelete()
        Dim frm As frmMT0201 = UI.Start()
        UI.OnDialog = Sub(f) UI.Press("{ENTER}")
        UI.Press("{F7}{F11}")
        UI.OnDialog = Sub(f) UI.Press("{DOWN}{ENTER}")
        UI.Press("{RIGHT}7{ENTER}{DOWN}{LEFT}{LEFT}4901234567917{ENTER}{F11}")
        Assert.Equal("行を追加した後は伝票を選択できません。", UI.Messages(0))
        UI.Press("{F12}")
        Assert.Contains("を変更登録しました。", CType(Ctl(frm, "CntFP"), cntFkeyPanel.cntFkeyPanel).mcntFPstrMsg)
        Dim dtb As DataTable = fncHACF("")
        Assert.Equal(7D, CDec(dtb.Rows(0)("KOSU")))
        Assert.Equal(4901234567917L, CLng(dtb.Rows.Cast(Of DataRow).Last()("JAN")))

        UI.OnDialog = Sub(f) UI.Press("{ENTER}")
        UI.Press("{F8}{F11}")
        Assert.Equal(GrapeCity.Win.ElTabelle.EditType.ReadOnly, CType(Ctl(frm, "mrsMEISAI"), GrapeCity.Win.ElTabelle.MultiRowSheet).EditType)
        UI.Press("{F12}")
        Assert.Contains("を削除しました。", CType(Ctl(frm, "CntFP"), cntFkeyPanel.cntFkeyPanel).mcntFPstrMsg)
        Assert.Empty(fncHACF("AND SEQ = 1").Rows)
        frm.Close()
    End Sub

End Class
