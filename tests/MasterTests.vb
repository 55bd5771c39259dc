Imports GrapeCity.Win.ElTabelle

''' <summary>The master rules behind a product code or a supplier typed into the grid (J5, J7).</summary>
Public Class MasterTests

    Private Function fncGrid(ByRef frm As frmMT0201) As MultiRowSheet
        frm = UI.Start()
        Ctl(frm, "txtHDate").Focus()
        UI.Press("{ENTER}")
        Return Ctl(frm, "mrsMEISAI")
    End Function

    ''' <summary>Class 9 takes its department's class 1 and a 帳合 supplier turns class 0 into 1: both show
    ''' the prices with tax. A department's bad class refuses the code.</summary>
    <Fact>
    Public Sub J5_TaxClass_FromDepartmentAndSupplier()
        Dim frm As frmMT0201 = Nothing
        Dim mrs As MultiRowSheet = fncGrid(frm)
        UI.Press("4901234567924{ENTER}{DOWN}{LEFT}4901234567931{ENTER}")
        Assert.Equal({330D, 198D}, {CDec(mrs(0, "DKIN").Value), CDec(mrs(1, "DKIN").Value)})
        UI.Press("{DOWN}{LEFT}4901234567979{ENTER}")
        Assert.Equal({"税区分 不正"}, UI.Messages)
        Assert.Equal(3, mrs.MaxMRows)
        frm.Close()
    End Sub

    ''' <summary>An order-stopped product is refused; a not-to-order supplier's product is kept, orange.
    ''' J7: a not-to-order supplier typed on a line is refused and marks it orange; an orderable one
    ''' replaces it and clears the mark.</summary>
    <Fact>
    Public Sub J5_J7_StoppedProductAndNotToOrderSupplier()
        Dim frm As frmMT0201 = Nothing
        Dim mrs As MultiRowSheet = fncGrid(frm)
        UI.Press("4901234567955{ENTER}")
        Assert.Equal(1, mrs.MaxMRows)
        UI.Press("{BS}{BS}{BS}948{ENTER}")
        Assert.Equal(Color.Orange, mrs.MRows(0).BackColor)
        UI.Press("{DOWN}{LEFT}4901234567894{ENTER}{RIGHT}{RIGHT}300{ENTER}")
        Assert.Equal(Color.Orange, mrs.MRows(1).BackColor)
        UI.Press("{BS}{BS}{BS}200{ENTER}")
        Assert.Equal("帳合商事", mrs(1, "SIIRE_NM").Text)
        Assert.Equal(Color.GreenYellow, mrs.MRows(1).BackColor)
        Assert.Equal({"発注停止の商品です。", frm.gstrMsg発注外仕入先, frm.gstrMsg発注外仕入先}, UI.Messages)
        frm.Close()
    End Sub

End Class
