Imports GrapeCity.Win.ElTabelle

''' <summary>The order-line grid (mrsMEISAI) as the form drives it, with keys and the mouse.</summary>
Public Class GridTests

    Private mlstStatus As New List(Of Integer)

    ''' <summary>Enter in the date field opens the grid; a product code is typed into row 0 and left with Enter.</summary>
    Private Function fncStart(ByRef mrs As MultiRowSheet) As frmMT0201
        Dim frm As frmMT0201 = UI.Start()
        mrs = Ctl(frm, "mrsMEISAI")
        AddHandler mrs.LeaveCell, Sub(s, e) mlstStatus.Add(e.MoveStatus)
        Ctl(frm, "txtHDate").Focus()
        UI.Press("{ENTER}")
        Assert.Equal("JAN", mrs.ActiveCellKey)
        UI.Press("4901234567894{ENTER}")
        Return frm
    End Function

    ''' <summary>J5: the code is checked on Enter (MoveStatus 10), fills the row and appends the "*" row.</summary>
    <Fact>
    Public Sub J5_CodeWithEnter_FillsRowAndAppendsStarRow()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStart(mrs)
        Assert.Equal(New Integer() {10}, mlstStatus.ToArray())
        Assert.Equal("醤油 1L", mrs(0, "JAN_NM").Text)
        Assert.Equal("東京食品", mrs(0, "SIIRE_NM").Text)
        Assert.Equal(2, mrs.MaxMRows)
        Assert.Equal("*", mrs.RowHeaders(1, 0, 0).Caption)
        Assert.Equal("IRISUU", mrs.ActiveCellKey)
        frm.Close()
    End Sub

    ''' <summary>Code 0 on a filled row is refused: the cursor and the typed text stay.</summary>
    <Fact>
    Public Sub J5_ZeroCodeOnFilledRow_KeepsCursor()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStart(mrs)
        UI.Press("{LEFT}0{ENTER}")
        Assert.Equal(0, mrs.ActiveMRowIndex)
        Assert.Equal("JAN", mrs.ActiveCellKey)
        Assert.Equal("0", mrs.ActiveCell.Text)
        frm.Close()
    End Sub

    ''' <summary>Right in the code cell jumps to the quantity; a quantity emptied by Backspace counts 0;
    ''' a click on the delete box ticks it once (the grid does not toggle it too) and drops the line
    ''' from the totals.</summary>
    <Fact>
    Public Sub J5_TickDelete_DropsLineFromTotalsOnce()
        Dim mrs As MultiRowSheet = Nothing
        Dim frm As frmMT0201 = fncStart(mrs)
        UI.Press("{LEFT}{RIGHT}")
        Assert.Equal("KOSU", mrs.ActiveCellKey)
        UI.Press("5{ENTER}")
        Assert.Equal("5", Ctl(frm, "lblTkosu").Text)
        UI.Press("{LEFT}{BS}{ENTER}")
        Assert.Equal("0", Ctl(frm, "lblTkosu").Text)
        UI.Press("{LEFT}5{ENTER}")
        Assert.Equal("5", Ctl(frm, "lblTkosu").Text)
        Dim grd As DataGridView = mrs.Controls(0)
        Dim rct As Rectangle = grd.GetCellDisplayRectangle(12, 0, False)
        Dim arg As New MouseEventArgs(MouseButtons.Left, 1, rct.X + rct.Width \ 2, rct.Y + rct.Height \ 2, 0)
        For Each strSub As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(strSub, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grd, {arg})
        Next
        Assert.Equal(1, mrs(0, "chkDelete").Value)
        Assert.Equal("0", Ctl(frm, "lblTkosu").Text)
        Assert.Equal("0", Ctl(frm, "lblTDkei").Text)
        frm.Close()
    End Sub

End Class
