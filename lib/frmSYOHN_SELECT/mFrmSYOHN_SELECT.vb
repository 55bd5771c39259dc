''' <summary>
''' Product search for a store: lists the store's products whose name contains, or whose code starts
''' with, the typed text. Enter in the text searches; Enter, double-click or OK on the list picks.
''' </summary>
Public Class mFrmSYOHN_SELECT
    Inherits Form

    ''' <summary>
    ''' One entry for each picked row, holding only the product code.
    ''' </summary>
    Public Structure OutSYOHN
        Public lngCD As Long
    End Structure

    Public CommDB As clsCommDB.mclsCommDB
    Public mintInKaisya As Integer
    Public mintInTENPO As Integer
    Public mblnMultiSelect As Boolean
    ''' <summary>
    ''' When True, OnLoad searches at once with the empty key, which matches every named product of
    ''' the store, because the name test becomes LIKE "%%".
    ''' </summary>
    Public mbln初期表示 As Boolean
    Public mblnTaxMode As Boolean
    ''' <summary>Not 0: the store cannot be changed in the dialog.</summary>
    Public mintSyohnTenpoLock As Integer
    ''' <summary>
    ''' Keeps its one default entry until subPick resizes it to the number of picked rows.
    ''' </summary>
    Public mudtOutSYOHN(0) As OutSYOHN
    Public mblnOutFlag As Boolean

    Private txtTenpo As New TextBox With {.Name = "txtTenpo", .Width = 50}
    Private txtKey As New TextBox With {.Name = "txtKey", .Width = 240}
    Private dgvSYOHN As New DataGridView With {.Name = "dgvSYOHN", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}

    Public Sub New()
        Text = "商品検索"
        Size = New Size(700, 480)
        StartPosition = FormStartPosition.CenterParent
        Dim btnFind As New Button With {.Name = "btnFind", .Text = "検索"}
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
        Dim btnCancel As New Button With {.Text = "ｷｬﾝｾﾙ", .DialogResult = DialogResult.Cancel}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        pnl.Controls.AddRange({New Label With {.Text = "店舗", .AutoSize = True}, txtTenpo,
                               New Label With {.Text = "商品名 / ｺｰﾄﾞ", .AutoSize = True}, txtKey, btnFind, btnOK, btnCancel})
        Controls.Add(dgvSYOHN)
        Controls.Add(pnl)
        CancelButton = btnCancel
        AddHandler btnFind.Click, Sub() subSearch()
        AddHandler btnOK.Click, Sub() subPick()
        AddHandler dgvSYOHN.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then subPick()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        mblnOutFlag = False
        txtTenpo.Text = mintInTENPO.ToString
        ' A nonzero lock makes the store box read-only, so searches stay on mintInTENPO.
        txtTenpo.ReadOnly = (mintSyohnTenpoLock <> 0)
        dgvSYOHN.MultiSelect = mblnMultiSelect
        If mbln初期表示 Then Call subSearch()
        ActiveControl = txtKey
    End Sub

    ''' <summary>Enter picks in the list, presses a button and searches elsewhere.</summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Enter on a button goes to the base handling so that the button is pressed; every other
        ' key passes through unchanged.
        If keyData <> Keys.Enter OrElse TypeOf ActiveControl Is Button Then Return MyBase.ProcessCmdKey(msg, keyData)
        If dgvSYOHN.ContainsFocus Then Call subPick() Else Call subSearch()
        Return True
    End Function

    Private Sub subSearch()
        Dim strKey As String = txtKey.Text.Trim
        ' For the key "45" the query lists names that contain 45 and codes that start with 45. The
        ' store comes from the box through Val, so a blank box gives 0. mblnTaxMode adds the two
        ' tax-included columns.
        dgvSYOHN.DataSource = CommDB.fncGetTable("SELECT CD AS ｺｰﾄﾞ, NM AS 商品名, DKIN AS 原価, UKIN AS 売価" &
            If(mblnTaxMode, ", DKINS AS 税込原価, UKINS AS 税込売価", "") &
            " FROM SYOHN WHERE KAISYA = @p0 AND TENPO = @p1 AND (NM LIKE @p2 OR CAST(CD AS CHAR) LIKE @p3) ORDER BY CD",
            mintInKaisya, CInt(Val(txtTenpo.Text)), "%" & strKey & "%", strKey & "%")
        dgvSYOHN.AutoResizeColumns()
        ' The focus moves to the grid only when rows came back, so the next Enter picks; an empty
        ' result leaves the focus in the search box.
        If dgvSYOHN.RowCount > 0 Then dgvSYOHN.Focus()
    End Sub

    Private Sub subPick()
        If dgvSYOHN.SelectedRows.Count = 0 Then Exit Sub
        ' The array is resized to the number of selected rows, so each selected row gets one
        ' entry.
        ReDim mudtOutSYOHN(dgvSYOHN.SelectedRows.Count - 1)
        For intI As Integer = 0 To mudtOutSYOHN.Length - 1
            ' Cells(0) is the ｺｰﾄﾞ column, the first column of the SELECT.
            mudtOutSYOHN(intI).lngCD = CLng(dgvSYOHN.SelectedRows(intI).Cells(0).Value)
        Next
        mblnOutFlag = True
        DialogResult = DialogResult.OK
    End Sub

End Class
