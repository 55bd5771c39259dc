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

End Class
