Imports GrapeCity.Win.ElTabelle

Public Class ProductDialogTests

    ''' <summary>Started as the program starts, Enter in the date field opens the grid on the code cell.</summary>
    Private Function fncStartGrid(ByRef mrs As MultiRowSheet) As frmMT0201
        Dim frm As frmMT0201 = UI.Start()
        mrs = Ctl(frm, "mrsMEISAI")
        Ctl(frm, "txtHDate").Focus()
        UI.Press("{ENTER}")
        Return frm
    End Function

    ''' <summary>
    ''' Drives the next dialog from its own loop, so that the harness answers the message boxes it raises;
    ''' one still open afterwards is closed, so that a failure cannot hang the run.
    ''' </summary>
    Private Sub subOnDialog(ByVal act As Action(Of Form))
        Dim intState As Integer = 0     '0 waiting, 1 acting, 2 done
        UI.OnDialog = Sub(f)
                          If intState = 2 Then f.Close()
                          If intState > 0 Then Exit Sub
                          intState = 1
                          f.BeginInvoke(Sub()
                                            act(f)
                                            intState = 2
                                        End Sub)
                      End Sub
    End Sub

    ''' <summary>A click on a button: it takes the focus (the box left is validated), then acts.</summary>
    Private Sub subClick(ByVal frm As Form, ByVal strName As String)
        Ctl(frm, strName).Focus()
        CType(Ctl(frm, strName), Button).PerformClick()
    End Sub

    ''' <summary>J6: Home in the code cell, a search by part of the name, OK: the code is in the cell.</summary>
    <Fact>
    Public Sub J6_ProductSearch_PickLandsInCodeCell()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStartGrid(mrs)
        subOnDialog(Sub(f)
            Ctl(f, "txtKey").Focus()
            UI.Press("350ml")
            subClick(f, "btnFind")
            subClick(f, "btnOK")
        End Sub)
        UI.Press("{HOME}")
        Assert.Equal("4901234567931", mrs(0, "JAN").Text)
        Assert.Equal("缶ビール 350ml", mrs(0, "JAN_NM").Text)
        Assert.Equal("KOSU", mrs.ActiveCellKey)
        frm.Close()
    End Sub

    ''' <summary>J8: an EOS code with one product is replaced by it; one with none is refused with the message.</summary>
    <Fact>
    Public Sub J8_EosCode_OneReplacesNoneSaysSo()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStartGrid(mrs)
        UI.Press("1234567")
        UI.Press("{ADD}")
        Assert.Equal("4901234567894", mrs(0, "JAN").Text)
        Assert.Equal("EOSｺｰﾄﾞ: 1234567", mrs(0, "EOS").Text)
        Assert.Equal("醤油 1L", mrs(0, "JAN_NM").Text)
        Assert.Equal("KOSU", mrs.ActiveCellKey)
        UI.Press("{LEFT}")
        UI.Press("999")
        UI.Press("{ADD}")
        Assert.Equal({"このＥＯＳコードはありません"}, UI.Messages)
        Assert.Equal("JAN", mrs.ActiveCellKey)
        frm.Close()
    End Sub

    ''' <summary>J8: an EOS code of several products lists them; the chosen one replaces the code.</summary>
    <Fact>
    Public Sub J8_EosCode_SeveralChosenInDialog()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStartGrid(mrs)
        Dim lstItems As New List(Of String)
        subOnDialog(Sub(f)
            Dim lst As ListBox = Ctl(f, "lstJan")
            lst.Focus()
            lstItems.AddRange(lst.Items.Cast(Of String))
            UI.Press("{DOWN}")
            subClick(f, "btnOK")
        End Sub)
        UI.Press("7654321")
        UI.Press("{ADD}")
        Assert.Equal(2, lstItems.Count)
        Assert.Equal("4901234567924", mrs(0, "JAN").Text)
        Assert.Equal("EOSｺｰﾄﾞ: 7654321", mrs(0, "EOS").Text)
        frm.Close()
    End Sub

    ''' <summary>J9: an unknown valid code registered with a name is stored in SYOHN and fills the line.</summary>
    <Fact>
    Public Sub J9_QuickRegistration_StoresProductAndFillsLine()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStartGrid(mrs)
        Try
            subOnDialog(Sub(f)
                Ctl(f, "txtNM").Text = "Soap X"
                Ctl(f, "txtBUMON").Text = "20"
                Ctl(f, "txtSIIRE").Text = "100"
                Ctl(f, "txtDKIN").Text = "500"
                Ctl(f, "txtDKIN").Focus()
                subClick(f, "btnOK")
            End Sub)
            UI.Press("4901234567993")
            UI.Press("{ENTER}")
            Dim dtb As DataTable = gobjCommDB.fncGetTable("SELECT NM, BUMON, SIIRE, DKIN, DKINS FROM SYOHN WHERE KAISYA = 1 AND TENPO = 1 AND CD = 4901234567993")
            Assert.Equal(1, dtb.Rows.Count)
            Assert.Equal("Soap X", dtb.Rows(0)("NM").ToString)
            Assert.Equal(550D, CDec(dtb.Rows(0)("DKINS")))
            Assert.Equal("Soap X", mrs(0, "JAN_NM").Text)
        Finally
            gobjCommDB.fncExecute("DELETE FROM SYOHN WHERE CD = 4901234567993")
            frm.Close()
        End Try
    End Sub

    ''' <summary>J13: a comma is refused; a changed guide message is saved in the XML and shown on the field.</summary>
    <Fact>
    Public Sub J13_Settings_GuideMessageSavedAndShown()
        Dim strXml As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "MT0201_発注入力.xml")
        Dim bytSaved() As Byte = IO.File.ReadAllBytes(strXml)
        Try
            Dim frm As frmMT0201 = UI.Start()
            Dim blnStayed As Boolean
            subOnDialog(Sub(f)
                Dim dgv As DataGridView = Ctl(f, "dgv設定")
                dgv(7, 2).Value = "日付,テスト"
                subClick(f, "btnSave")
                blnStayed = (f.DialogResult = DialogResult.None)
                dgv(7, 2).Value = "日付テスト"
                subClick(f, "btnSave")
            End Sub)
            UI.Press("+{F5}")
            Assert.True(blnStayed)
            Assert.Contains("カンマ（,）は入力できません。", UI.Messages)
            Assert.Contains(",日付テスト,", IO.File.ReadAllText(strXml, System.Text.Encoding.Default))
            Ctl(frm, "txtHDate").Focus()
            UI.Pump(100)
            Assert.Equal("日付テスト", CType(Ctl(frm, "CntFP"), cntFkeyPanel.cntFkeyPanel).mcntFPstrMsg)
            frm.Close()
        Finally
            IO.File.WriteAllBytes(strXml, bytSaved)
        End Try
    End Sub

End Class
