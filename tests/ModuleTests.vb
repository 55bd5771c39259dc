''' <summary>
''' Tests the module's shared helpers directly, and the F1 exit through the form: parsing of numbers
''' and dates, tax by department rate and rounding mode, the JAN check, and the operator written
''' back to the settings XML. The settings file's text is read first and written back in Finally, so
''' tests after this one read it unchanged.
''' </summary>
Public Class ModuleTests

    ''' <summary>J14: F1 writes the current operator back to the initial settings and closes the window.</summary>
    <Fact>
    Public Sub J14_Exit_WritesOperatorBack()
        Dim strIni As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml")
        Dim strSaved As String = IO.File.ReadAllText(strIni)
        Try
            Dim frm As frmMT0201 = UI.Start()
            ' Set after Start, so a 42 found in the file can only come from the F1 handler.
            glngIni担当者 = 42
            UI.Press("{F1}")
            Assert.True(frm.IsDisposed)
            Assert.Contains("<Xml担当者>42</Xml担当者>", IO.File.ReadAllText(strIni))
        Finally
            IO.File.WriteAllText(strIni, strSaved)
        End Try
    End Sub

    <Fact>
    Public Sub CodesAndDates_IgnoreSlashesAndRefuseBadDates()
        Assert.Equal(20240105, fncCheck_CInt("2024/01/05"))
        Assert.Equal(0, fncCheck_CInt(""))
        Assert.Equal(0L, fncCheck_CLng("12a"))
        Assert.Equal("2024/01/05", fcCheckDate("2024/1/5"))
        ' February 30 does not exist, so the date is refused with an empty string.
        Assert.Equal("", fcCheckDate("20240230"))
    End Sub

    <Fact>
    Public Sub Tax_InAndOut_FollowTheRoundingRule()
        gdtbBUMON = New DataTable
        gdtbBUMON.Columns.Add("CD", GetType(Integer))
        gdtbBUMON.Columns.Add("NM")
        gdtbBUMON.Columns.Add("ZEIRITU", GetType(Decimal))
        ' The rate is looked up by department 10. Modes 0, 1 and 2 truncate, round and round up:
        ' 115.56 gives 115, 116 and 116.
        gdtbBUMON.Rows.Add(10, "食品", 8D)
        ' 107 × 1.08 = 115.56; 217 / 1.08 = 200.93
        Assert.Equal({115D, 116D, 116D}, {0, 1, 2}.Select(Function(r) fncGet税込額(107D, r, 10)))
        Assert.Equal({200D, 201D, 201D}, {0, 1, 2}.Select(Function(r) fncGet税抜額(217D, r, 10)))
        ' 106 × 1.08 = 114.48: only rounding up takes it to 115
        Assert.Equal({114D, 114D, 115D}, {0, 1, 2}.Select(Function(r) fncGet税込額(106D, r, 10)))
        ' Code 99 is missing from the table, so the name comes back as 未登録.
        Assert.Equal("未登録", fncGetNM_MyTable(gdtbBUMON, 99))
    End Sub

    <Fact>
    Public Sub JanCheck_RefusesABadCheckDigit()
        Assert.Equal(1234, fncCheckJAN_Tool("4901234567894", True))
        Assert.True(fncCheckJAN_Tool("4901234567895", True) < 0)
        ' A five-digit code gives 0, which differs from the negative result for a bad check digit.
        Assert.Equal(0, fncCheckJAN_Tool("12345", True))
    End Sub

End Class
