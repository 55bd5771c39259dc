Public Class StartTests

    ''' <summary>J1: started as the program starts, the header and key fields hold the sample data.</summary>
    <Fact>
    Public Sub J1_Start_FillsHeaderAndNames()
        Dim frm As frmMT0201 = UI.Start()
        Dim hp As cntHaedPanel.cntHeadPanel = Ctl(frm, "CntHP")
        Assert.Equal("発注入力", hp.mcntHP_NAME(0))
        Assert.Equal("サンプル商事株式会社", hp.mcntHP_NAME(1))
        Assert.Equal(1, CInt(hp.mcntHP_NAME(8)))
        Assert.Equal("山田 太郎", hp.mcntHP_NAME(9))
        Assert.Equal("本店", Ctl(frm, "lblTenpoNM").Text)
        Assert.Equal("山田 太郎", Ctl(frm, "lblTantoNM").Text)
        Assert.Equal(ConnectionState.Open, gobjCommDB.mcnnMate.State)
        frm.Close()
        Assert.Equal(ConnectionState.Closed, gobjCommDB.mcnnMate.State)
    End Sub

    ''' <summary>J1: a caller that hands in its own open connection keeps it open after the form closes.</summary>
    <Fact>
    Public Sub J1_CallersOpenConnection_StaysOpen()
        Dim objCommDB As New clsCommDB.mclsCommDB
        objCommDB.mcnnMate.Open()
        Dim frm As New frmMT0201(objCommDB)
        frm.Show()
        UI.WaitFor(Function() Ctl(frm, "pnlKey").Enabled)
        frm.Close()
        Assert.Equal(ConnectionState.Open, objCommDB.mcnnMate.State)
        objCommDB.mcnnMate.Close()
    End Sub

End Class
