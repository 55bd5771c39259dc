''' <summary>
''' Quick product registration for a code that is not in the product master. OK stores the product
''' in SYOHN for gintInTenpo (every store of gdtbTENPO when gblnInAllTenpo) and sets gblnOutFlag.
''' Home or double-click in the department or supplier box opens the master search.
''' </summary>
Public Class frmQuickSyohn
    Inherits Form

    ''' <summary>
    ''' Is the only store written when gblnInAllTenpo is False.
    ''' </summary>
    Public gintInTenpo As Integer
    Public glngInTanto As Long
    Public gudtInSiire As clsSIIRE.mclsSIIRE.Data
    ''' <summary>
    ''' Is shown in lblCD and becomes CD of every row that btnOK_Click inserts.
    ''' </summary>
    Public glngInCD As Long
    Public gintInMaker As Integer
    Public gstrInPGMID As String
    ''' <summary>
    ''' Selects the rounding used in subPair: 0 truncates, 1 rounds half away from zero, and any
    ''' other value rounds up.
    ''' </summary>
    Public gintIn端数処理 As Integer
    ''' <summary>
    ''' When True, btnOK_Click inserts one row for each CD in gdtbTENPO instead of for gintInTenpo
    ''' alone.
    ''' </summary>
    Public gblnInAllTenpo As Boolean
    Public gintInKinkyu As Integer
    ''' <summary>
    ''' These four starting prices are shown on load with at most two decimals ("0.##").
    ''' </summary>
    Public gdecInDKIN As Decimal
    Public gdecInDKINS As Decimal
    Public gdecInUKIN As Decimal
    Public gdecInUKINS As Decimal
    Public gintInSyohnTenpoLock As Integer
    Public CommDB As clsCommDB.mclsCommDB
    ''' <summary>
    ''' fncRow needs a CD column in these tables, subShowNM an NM column, and subPair a ZEIRITU
    ''' column in gdtbBUMON.
    ''' </summary>
    Public gdtbBUMON As DataTable
    Public gdtbSIIRE As DataTable
    Public gdtbTENPO As DataTable
    ''' <summary>
    ''' subMsGet sets the master number, company and both condition flags before every show.
    ''' </summary>
    Public gFrmMs_Get As frmMS_GET.mFrmMS_GET
    ''' <summary>
    ''' Is reset to False on load and set to True only after all inserts finish without an
    ''' exception, together with DialogResult OK.
    ''' </summary>
    Public gblnOutFlag As Boolean

    Private lblCD As New Label With {.Width = 320}
    Private txtNM As New TextBox With {.Name = "txtNM", .Width = 260, .MaxLength = 40}
    Private txtBUMON As New TextBox With {.Name = "txtBUMON", .Width = 60}
    Private lblBUMON As New Label With {.Width = 180}
    Private txtSIIRE As New TextBox With {.Name = "txtSIIRE", .Width = 60}
    Private lblSIIRE As New Label With {.Width = 180}
    Private cboTAX As New ComboBox With {.Name = "cboTAX", .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private txtIRISUU As New TextBox With {.Name = "txtIRISUU", .Width = 60, .Text = "1"}
    Private txtDKIN As New TextBox With {.Name = "txtDKIN", .Width = 90}
    Private txtDKINS As New TextBox With {.Name = "txtDKINS", .Width = 90}
    Private txtUKIN As New TextBox With {.Name = "txtUKIN", .Width = 90}
    Private txtUKINS As New TextBox With {.Name = "txtUKINS", .Width = 90}
    ''' <summary>
    ''' Is the top of the next layout row: subRow adds 30 per row, so after the nine rows it is 12 +
    ''' 270 = 282, which becomes the client height.
    ''' </summary>
    Private mintY As Integer = 12

    Public Sub New()
        Text = "商品簡易登録"
        StartPosition = FormStartPosition.Manual
        cboTAX.Items.AddRange({"0 税抜", "1 税込", "2 非課税", "9 部門に従う"})
        ' Index 3 is "9 部門に従う". The first character of the chosen item is what btnOK_Click saves
        ' as SIRTAX.
        cboTAX.SelectedIndex = 3
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "登録"}
        Dim btnCancel As New Button With {.Text = "ｷｬﾝｾﾙ", .DialogResult = DialogResult.Cancel}
        Call subRow("商品ｺｰﾄﾞ", lblCD)
        Call subRow("商品名", txtNM)
        Call subRow("部門", txtBUMON, lblBUMON)
        Call subRow("仕入先", txtSIIRE, lblSIIRE)
        Call subRow("税区分", cboTAX)
        Call subRow("入数", txtIRISUU)
        Call subRow("原価 税抜/税込", txtDKIN, txtDKINS)
        Call subRow("売価 税抜/税込", txtUKIN, txtUKINS)
        Call subRow("", btnOK, btnCancel)
        ClientSize = New Size(430, mintY)
        CancelButton = btnCancel
        AddHandler btnOK.Click, AddressOf btnOK_Click
        For Each txt As TextBox In {txtBUMON, txtSIIRE}
            ' Home or a double-click opens the master search for whichever of the two boxes raised
            ' the event.
            AddHandler txt.KeyDown, Sub(s, e) If e.KeyCode = Keys.Home Then subMsGet(s)
            AddHandler txt.DoubleClick, Sub(s, e) subMsGet(s)
            ' Leaving either box refreshes both name labels.
            AddHandler txt.Validated, Sub() subShowNM()
        Next
        ' Leaving a price box fills its partner: the tax-excluded boxes pass True to add tax, and
        ' the tax-included boxes pass False to remove it.
        AddHandler txtDKIN.Validated, Sub() subPair(txtDKIN, txtDKINS, True)
        AddHandler txtDKINS.Validated, Sub() subPair(txtDKINS, txtDKIN, False)
        AddHandler txtUKIN.Validated, Sub() subPair(txtUKIN, txtUKINS, True)
        AddHandler txtUKINS.Validated, Sub() subPair(txtUKINS, txtUKIN, False)
    End Sub

    ''' <summary>One line of the layout: a caption and its controls side by side.</summary>
    Private Sub subRow(ByVal strCaption As String, ByVal ParamArray ctls() As Control)
        Controls.Add(New Label With {.Text = strCaption, .Location = New Point(10, mintY + 4), .Width = 110})
        Dim intX As Integer = 120
        For Each ctl As Control In ctls
            ctl.Location = New Point(intX, mintY)
            Controls.Add(ctl)
            ' Each control starts 6 pixels after the right edge of the one before it. For example,
            ' txtBUMON at 120 with width 60 puts lblBUMON at 186.
            intX += ctl.Width + 6
        Next
        mintY += 30
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        gblnOutFlag = False
        lblCD.Text = glngInCD.ToString & "    ﾒｰｶｰ " & gintInMaker.ToString
        ' A supplier CD of 0 or below leaves the box empty.
        If gudtInSiire.mintCD > 0 Then txtSIIRE.Text = gudtInSiire.mintCD.ToString
        txtDKIN.Text = gdecInDKIN.ToString("0.##")
        txtDKINS.Text = gdecInDKINS.ToString("0.##")
        txtUKIN.Text = gdecInUKIN.ToString("0.##")
        txtUKINS.Text = gdecInUKINS.ToString("0.##")
        ' Fills both labels from whatever codes are already in the boxes; an empty box shows 未登録
        ' unless a master row has CD 0.
        Call subShowNM()
        ActiveControl = txtNM
    End Sub

    ''' <summary>Enter moves to the next box; on a button it presses it.</summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Enter on a button, and every other key, takes the normal path, so Enter on 登録 presses
        ' it.
        If keyData <> Keys.Enter OrElse TypeOf ActiveControl Is Button Then Return MyBase.ProcessCmdKey(msg, keyData)
        ' The last argument makes the move wrap from the last control back to the first.
        SelectNextControl(ActiveControl, True, True, True, True)
        Return True
    End Function

    Private Function fncRow(ByVal dtb As DataTable, ByVal txt As TextBox) As DataRow
        ' Compares Val of the box text with CD as Long, so an empty or non-numeric box looks for
        ' CD 0. When CDs repeat, the first row wins.
        Return dtb.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CLng(r("CD")) = CLng(Val(txt.Text)))
    End Function

    Private Sub subShowNM()
        Dim row As DataRow = fncRow(gdtbBUMON, txtBUMON)
        lblBUMON.Text = If(row Is Nothing, "未登録", row("NM").ToString)
        row = fncRow(gdtbSIIRE, txtSIIRE)
        lblSIIRE.Text = If(row Is Nothing, "未登録", row("NM").ToString)
    End Sub

    Private Sub subMsGet(ByVal txt As TextBox)
        With gFrmMs_Get
            ' Master number 5 is passed for the department box and 8 for the supplier box.
            .mintInMaster = If(txt Is txtBUMON, 5, 8)
            .mintInKaisya = CInt(CommDB.Xml初期設定.Xml会社)
            .mblnInCond1_Flag = False
            .mblnInCond2_Flag = False
            .ShowDialog()
            ' The box changes only when the search reports a pick; a cancelled search leaves the
            ' text as it was.
            If .mblnOutFlag Then txt.Text = .mlngOutCD.ToString
        End With
        Call subShowNM()
    End Sub

    ''' <summary>
    ''' The other price of a pair from the typed one: with tax from without (blnUp) or back, at the
    ''' department's rate, rounded by gintIn端数処理 (0 cut, 1 round, 2 round up); tax-free (2) keeps it.
    ''' </summary>
    Private Sub subPair(ByVal txtFrom As TextBox, ByVal txtTo As TextBox, ByVal blnUp As Boolean)
        Dim row As DataRow = fncRow(gdtbBUMON, txtBUMON)
        ' The rate is 0 when the department is unknown or 2 非課税 is chosen, so the partner receives
        ' the same amount, only rounded.
        Dim decRate As Decimal = If(row Is Nothing OrElse cboTAX.SelectedIndex = 2, 0D, CDec(row("ZEIRITU")))
        Dim decKIN As Decimal = CDec(Val(txtFrom.Text))
        ' With ZEIRITU 10, going up turns 1000 into 1000 × 110 / 100 = 1100. Going back turns 999
        ' into 908.18…, which gives 908 with mode 0 or 1 and 909 with any other mode.
        decKIN = If(blnUp, decKIN * (100 + decRate) / 100, decKIN * 100 / (100 + decRate))
        Select Case gintIn端数処理
            Case 0
                decKIN = Math.Truncate(decKIN)
            Case 1
                decKIN = Math.Round(decKIN, MidpointRounding.AwayFromZero)
            Case Else
                decKIN = Math.Ceiling(decKIN)
        End Select
        txtTo.Text = decKIN.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strMsg As String = ""
        ' Only the first failing check is reported, in the order name, department, supplier.
        If txtNM.Text.Trim = "" Then
            strMsg = "商品名を入力して下さい。"
        ElseIf fncRow(gdtbBUMON, txtBUMON) Is Nothing Then
            strMsg = "部門 未登録"
        ElseIf fncRow(gdtbSIIRE, txtSIIRE) Is Nothing Then
            strMsg = "仕入先 未登録"
        End If
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim lstTenpo As IEnumerable(Of Integer) = {gintInTenpo}
        ' Replaces the single store with every store CD in gdtbTENPO.
        If gblnInAllTenpo Then lstTenpo = gdtbTENPO.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("CD")))
        Try
            ' A store that already has the code keeps its own product.
            For Each intTenpo As Integer In lstTenpo
                ' No transaction is begun here, so a failure part way through does not undo, in
                ' this method, the rows already written for earlier stores. The tax code is the
                ' first character of the chosen item, for example 9 for "9 部門に従う".
                CommDB.fncExecute("INSERT IGNORE INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON, SIIRE, SIRTAX, DKIN, DKINS, UKIN, UKINS, IRISUU)" &
                                  " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
                                  CInt(CommDB.Xml初期設定.Xml会社), intTenpo, glngInCD, txtNM.Text.Trim, CInt(Val(txtBUMON.Text)), CInt(Val(txtSIIRE.Text)),
                                  CInt(cboTAX.Text.Substring(0, 1)), Val(txtDKIN.Text), Val(txtDKINS.Text), Val(txtUKIN.Text), Val(txtUKINS.Text), Val(txtIRISUU.Text))
            Next
        Catch ex As Exception
            MessageBox.Show("商品の登録に失敗しました。" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        gblnOutFlag = True
        DialogResult = DialogResult.OK
    End Sub

End Class
