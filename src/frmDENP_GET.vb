''' <summary>Slip search: lists the stored order lines of a store; a pick gives its store and number.</summary>
Public Class frmDENP_GET
    Inherits Form

    ''' <summary>
    ''' The query runs directly on this connection, so it must already be open when the dialog is
    ''' shown.
    ''' </summary>
    Public mcnnMate As MySqlConnector.MySqlConnection
    Public gintInMode As Integer
    Public gintInDenpNo As Integer
    Public gintInIKaisya As Integer
    Public gintIn区分 As Integer
    Public gintIn処理日付 As Integer
    Public gintIn伝票日付 As Integer
    ''' <summary>
    ''' Together with gintInIKaisya, the store that is bound into the query and also returned as
    ''' gintOut店舗.
    ''' </summary>
    Public gintIn店舗 As Integer
    Public glngIn担当者 As Long
    Public gintIn伝票番号 As Integer
    ''' <summary>
    ''' gintOut店舗 is copied from gintIn店舗 and gintOut伝票番号 comes from the picked row; gblnOutFlag is
    ''' reset on each show and set only by a pick.
    ''' </summary>
    Public gintOut店舗 As Integer
    Public gintOut伝票番号 As Integer
    Public gblnOutFlag As Boolean

    ''' <summary>
    ''' MultiSelect off makes SelectedItems(0) the single pick; HideSelection off keeps its
    ''' highlight when the list loses the focus.
    ''' </summary>
    Private WithEvents lvwList As New ListView With {.Name = "lvwList", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(320, 6)}

    Public Sub New()
        Dim btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(405, 6), .DialogResult = DialogResult.Cancel}
        Dim pnlBtn As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
        lvwList.Columns.Add("伝票番号", 70)
        lvwList.Columns.Add("発注日", 85)
        lvwList.Columns.Add("商品コード", 110)
        lvwList.Columns.Add("商品名", 130)
        lvwList.Columns.Add("数量", 80, HorizontalAlignment.Right)
        pnlBtn.Controls.AddRange({btnOK, btnCancel})
        Me.Controls.AddRange({lvwList, pnlBtn})
        Me.Text = "伝票検索"
        Me.ClientSize = New Size(500, 360)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' KeyPreview lets frm_KeyDown see Enter and Esc before the focused control does.
        Me.KeyPreview = True
    End Sub

    ''' <summary>Each show: the order lines of the company and store afresh, in number order.</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Me.Visible Then Exit Sub
        gblnOutFlag = False
        ' BeginUpdate and EndUpdate make the list repaint once after every row is added.
        lvwList.BeginUpdate()
        lvwList.Items.Clear()
        Using cmd As New MySqlConnector.MySqlCommand("SELECT SEQ, HDATE, JAN, JANNM, KOSU FROM HACF WHERE KAISYA = @p0 AND TENPO = @p1 ORDER BY SEQ", mcnnMate)
            cmd.Parameters.AddWithValue("@p0", gintInIKaisya)
            cmd.Parameters.AddWithValue("@p1", gintIn店舗)
            Using rdr As MySqlConnector.MySqlDataReader = cmd.ExecuteReader()
                Do While rdr.Read()
                    ' An eight-digit yyyymmdd HDATE gets slashes after its fourth and sixth
                    ' digits; KOSU shows 1234.5 as "1,234.5" and 12 as "12".
                    lvwList.Items.Add(New ListViewItem({rdr("SEQ").ToString, Format(rdr("HDATE"), "0000/00/00"), rdr("JAN").ToString, rdr("JANNM").ToString, Format(rdr("KOSU"), "#,0.##")}))
                Loop
            End Using
        End Using
        ' The first row is selected and focused, so Enter or OK picks it without the user moving.
        If lvwList.Items.Count > 0 Then
            lvwList.Items(0).Selected = True
            lvwList.Items(0).Focused = True
        End If
        lvwList.EndUpdate()
        Me.ActiveControl = lvwList
    End Sub

    ''' <summary>Enter picks, Esc cancels, wherever the focus is.</summary>
    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call subPick(sender, e)
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
        End Select
    End Sub

    Private Sub subPick(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click, lvwList.DoubleClick
        ' With no row selected the pick does nothing and the dialog stays open.
        If lvwList.SelectedItems.Count = 0 Then Exit Sub
        gintOut店舗 = gintIn店舗
        ' Column 0 holds SEQ, so the slip number returned is the SEQ of the picked row.
        gintOut伝票番号 = CInt(lvwList.SelectedItems(0).Text)
        gblnOutFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
