''' <summary>
''' EOS code lookup: the products of a store that carry an EOS code. With several, ShowDialog lists
''' them; Enter, double-click or OK gives Yes with the chosen code in gstrJan.
''' </summary>
Public Class frmEosCode
    Inherits Form

    Public gstrJan As String
    Private mdtbJan As DataTable
    Private lstJan As New ListBox With {.Name = "lstJan", .Dock = DockStyle.Fill}

    Public Sub New()
        Text = "EOSｺｰﾄﾞ 商品選択"
        Size = New Size(420, 240)
        StartPosition = FormStartPosition.CenterParent
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
        Dim btnNo As New Button With {.Text = "ｷｬﾝｾﾙ", .DialogResult = DialogResult.No}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
        pnl.Controls.AddRange({btnOK, btnNo})
        Controls.Add(lstJan)
        Controls.Add(pnl)
        AcceptButton = btnOK
        CancelButton = btnNo
        AddHandler btnOK.Click, AddressOf subPick
        AddHandler lstJan.DoubleClick, AddressOf subPick
    End Sub

    ''' <summary>How many products of the store carry the EOS code; with one, gstrJan is its code.</summary>
    Public Function GetJanFromEosCode(ByVal lngEOS As Long, ByVal intTENPO As Integer, ByVal intMode As Integer) As Integer
        mdtbJan = gobjCommDB.fncGetTable("SELECT CD, NM FROM SYOHN WHERE KAISYA = @p0 AND TENPO = @p1 AND EOS = @p2 ORDER BY CD", gintIni会社, intTENPO, lngEOS)
        lstJan.Items.Clear()
        For Each row As DataRow In mdtbJan.Rows
            lstJan.Items.Add(row("CD").ToString & "  " & row("NM").ToString)
        Next
        If mdtbJan.Rows.Count > 0 Then lstJan.SelectedIndex = 0
        If mdtbJan.Rows.Count = 1 Then gstrJan = mdtbJan.Rows(0)("CD").ToString
        Return mdtbJan.Rows.Count
    End Function

    Private Sub subPick(ByVal sender As Object, ByVal e As EventArgs)
        If lstJan.SelectedIndex < 0 Then Exit Sub
        gstrJan = mdtbJan.Rows(lstJan.SelectedIndex)("CD").ToString
        DialogResult = DialogResult.Yes
    End Sub

End Class
