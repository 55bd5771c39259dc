''' <summary>
''' Screen settings for the store, operator and date fields (gudt項目Data), one row each; save gives
''' Yes, cancel No. A comma would break the definition line (fncMake1Line) and is refused.
''' </summary>
Public Class frmMT0201_設定
    Inherits Form

    ''' <summary>
    ''' With no user-added rows the grid holds exactly the three rows that the constructor adds,
    ''' which btnSave_Click reads as rows 0 to 2.
    ''' </summary>
    Private dgv設定 As New DataGridView With {.Name = "dgv設定", .Dock = DockStyle.Fill, .AllowUserToAddRows = False,
        .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}

    Public Sub New()
        Text = "画面設定"
        Size = New Size(1000, 190)
        StartPosition = FormStartPosition.CenterParent
        ' The column order matches the 項目 fields, and btnSave_Click reads the cells back by index
        ' 0 to 7 in this same order.
        For Each strCol As String In {"項目名", "表示(>0)", "初期値", "ﾀﾌﾞ順", "ﾀﾌﾞｽﾄｯﾌﾟ", "ﾌｫｰｶｽ", "既定値", "ｶﾞｲﾄﾞﾒｯｾｰｼﾞ"}
            dgv設定.Columns.Add(strCol, strCol)
        Next
        ' KeyCtrl runs from 2 to 4, so grid row n holds gudt項目Data(2 + n).
        For intI As Integer = KeyCtrl.店舗 To KeyCtrl.発注日付
            With gudt項目Data(intI)
                dgv設定.Rows.Add(.strName, .intLevel, .intInit, .intIndex, .intTabStop, .intFocus, .strNewSet, .strMemo1)
            End With
        Next
        Dim btnSave As New Button With {.Name = "btnSave", .Text = "保存"}
        Dim btnNo As New Button With {.Text = "ｷｬﾝｾﾙ", .DialogResult = DialogResult.No}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
        pnl.Controls.AddRange({btnSave, btnNo})
        Controls.Add(dgv設定)
        Controls.Add(pnl)
        CancelButton = btnNo
        AddHandler btnSave.Click, AddressOf btnSave_Click
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' EndEdit commits the cell being typed in, so the check sees its new value.
        dgv設定.EndEdit()
        For Each row As DataGridViewRow In dgv設定.Rows
            For Each cel As DataGridViewCell In row.Cells
                Dim strMsg As String = ""
                ' Concatenating with "" turns a Nothing cell into "", so empty cells pass the
                ' comma test.
                If (cel.Value & "").Contains(",") Then
                    strMsg = "カンマ（,）は入力できません。"
                ElseIf cel.ColumnIndex >= 1 AndAlso cel.ColumnIndex <= 5 AndAlso Not Integer.TryParse(cel.Value & "", 0) Then
                    strMsg = "数字を入力して下さい。"
                End If
                If strMsg <> "" Then
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The focus moves to the first bad cell, and nothing has been written back
                    ' yet.
                    dgv設定.CurrentCell = cel
                    Exit Sub
                End If
            Next
        Next
        ' Values are written only after every cell has passed, so a refusal never leaves
        ' gudt項目Data half updated.
        For intI As Integer = 0 To 2
            Dim cels As DataGridViewCellCollection = dgv設定.Rows(intI).Cells
            With gudt項目Data(KeyCtrl.店舗 + intI)
                .strName = cels(0).Value & ""
                ' The integer check above ensures that these five conversions parse.
                .intLevel = CInt(cels(1).Value)
                .intInit = CInt(cels(2).Value)
                .intIndex = CInt(cels(3).Value)
                .intTabStop = CInt(cels(4).Value)
                .intFocus = CInt(cels(5).Value)
                .strNewSet = (cels(6).Value & "").Trim
                .strMemo1 = (cels(7).Value & "").Trim
            End With
        Next
        ' Yes tells the caller to keep the new settings, while the cancel button returns No.
        DialogResult = DialogResult.Yes
    End Sub

End Class
