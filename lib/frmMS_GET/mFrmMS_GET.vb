''' <summary>Master search: lists code and name of a master within the given ranges.</summary>
Public Class mFrmMS_GET
    Inherits Form

    ''' <summary>
    ''' Chooses the table that subList reads: 3, 5, 8 and 14 each name one master, and any other
    ''' value makes subList return before the list is cleared, so the rows already shown stay.
    ''' </summary>
    Public mintInMaster As Integer
    Public mintInKaisya As Integer
    ''' <summary>
    ''' When False, condition 1's label and boxes are hidden and subList passes 0 to Long.MaxValue
    ''' for it, so it filters nothing; the same holds for condition 2.
    ''' </summary>
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    ''' <summary>
    ''' Read into the boxes on each show, and written back from the boxes on every edit, so after
    ''' the dialog closes they hold the last range the user typed.
    ''' </summary>
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long
    Public mblnInCond2_Flag As Boolean
    Public mstrInCond2_Name As String
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long
    ''' <summary>
    ''' The Out members are set only by subPick; mblnOutFlag is reset on every show, so a False
    ''' after ShowDialog means no row was picked.
    ''' </summary>
    Public mlngOutCD As Long
    Public mstrOutNM As String
    Public mblnOutFlag As Boolean

    Private mobjCommDB As clsCommDB.mclsCommDB
    ''' <summary>
    ''' MultiSelect off makes SelectedItems(0) the single pick; HideSelection off keeps the chosen
    ''' row highlighted while a range box has the focus.
    ''' </summary>
    Private WithEvents lvwList As New ListView With {.Name = "lvwList", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(150, 6)}
    Private pnlCond As New Panel With {.Dock = DockStyle.Top}
    Private mlblCond(1) As Label
    Private mtxtFrom(1) As TextBox
    Private mtxtTo(1) As TextBox
    ''' <summary>
    ''' True while OnVisibleChanged fills the boxes, so subCond_Changed neither copies the
    ''' half-filled boxes back into the members nor runs a query for each of the four assignments.
    ''' </summary>
    Private mblnSet As Boolean

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
        Dim btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(235, 6), .DialogResult = DialogResult.Cancel}
        Dim pnlBtn As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
        ' Two condition rows, 28 dots apart: row 0 sits at y 8 and row 1 at y 36.
        For intI As Integer = 0 To 1
            mlblCond(intI) = New Label With {.Location = New Point(8, 8 + intI * 28), .Size = New Size(70, 20)}
            mtxtFrom(intI) = New TextBox With {.Location = New Point(80, 5 + intI * 28), .Width = 90}
            mtxtTo(intI) = New TextBox With {.Location = New Point(200, 5 + intI * 28), .Width = 90}
            ' All four boxes share one handler, which rereads every box, so any edit requeries
            ' with both ranges.
            AddHandler mtxtFrom(intI).TextChanged, AddressOf subCond_Changed
            AddHandler mtxtTo(intI).TextChanged, AddressOf subCond_Changed
            pnlCond.Controls.AddRange({mlblCond(intI), mtxtFrom(intI), New Label With {.Text = "～", .Location = New Point(176, 8 + intI * 28), .Size = New Size(20, 20)}, mtxtTo(intI)})
        Next
        lvwList.Columns.Add("コード", 90)
        lvwList.Columns.Add("名称", 220)
        pnlBtn.Controls.AddRange({btnOK, btnCancel})
        ' lvwList comes first in the collection, so it is docked last and its Fill takes only the
        ' space that the bottom and top panels leave.
        Me.Controls.AddRange({lvwList, pnlBtn, pnlCond})
        Me.Text = "マスター検索"
        Me.ClientSize = New Size(330, 400)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' With KeyPreview the form sees Enter and Esc before the focused control, so frm_KeyDown
        ' also works while a range box has the focus.
        Me.KeyPreview = True
    End Sub

    ''' <summary>Each show: the ranges from the members, the list afresh, no choice yet.</summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Me.Visible Then Exit Sub
        mblnOutFlag = False
        mblnSet = True
        ' The arguments are read at the moment of the call. Without mblnSet, filling row 0 would
        ' already have copied row 1's old box text into mlngInCond2_From and mlngInCond2_To before
        ' this second call read them.
        Call subSetCond(0, mblnInCond1_Flag, mstrInCond1_Name, mlngInCond1_From, mlngInCond1_To)
        Call subSetCond(1, mblnInCond2_Flag, mstrInCond2_Name, mlngInCond2_From, mlngInCond2_To)
        mblnSet = False
        ' 60 fits two rows and 32 fits one; when condition 2 is on the panel is 60 high whatever
        ' condition 1 is, and with neither on it shrinks to 0.
        pnlCond.Height = If(mblnInCond2_Flag, 60, If(mblnInCond1_Flag, 32, 0))
        Call subList()
        ' The list takes the focus, so the arrow keys and Enter act on it at once.
        Me.ActiveControl = lvwList
    End Sub

    ''' <summary>
    ''' The numbers are written even into hidden boxes; subList ignores them while the flag is off.
    ''' </summary>
    Private Sub subSetCond(ByVal intI As Integer, ByVal blnFlag As Boolean, ByVal strName As String, ByVal lngFrom As Long, ByVal lngTo As Long)
        mlblCond(intI).Text = strName
        mtxtFrom(intI).Text = lngFrom.ToString
        mtxtTo(intI).Text = lngTo.ToString
        mlblCond(intI).Visible = blnFlag
        mtxtFrom(intI).Visible = blnFlag
        mtxtTo(intI).Visible = blnFlag
    End Sub

    Private Sub subCond_Changed(ByVal sender As Object, ByVal e As EventArgs)
        If mblnSet Then Exit Sub
        ' Val reads the leading number and stops at the first other character: "120a" gives 120
        ' and a blank box gives 0.
        mlngInCond1_From = CLng(Val(mtxtFrom(0).Text))
        mlngInCond1_To = CLng(Val(mtxtTo(0).Text))
        mlngInCond2_From = CLng(Val(mtxtFrom(1).Text))
        mlngInCond2_To = CLng(Val(mtxtTo(1).Text))
        Call subList()
    End Sub

    ''' <summary>Code and name of the master within the ranges that are on, in code order.</summary>
    Private Sub subList()
        Dim strTable As String
        Select Case mintInMaster
            Case 3 : strTable = "TENPO"
            Case 5 : strTable = "BUMON"
            Case 8 : strTable = "SIIRE"
            Case 14 : strTable = "TANTO"
            Case Else : Exit Sub
        End Select
        ' With condition 1 on at 100 to 199 and condition 2 off, the query keeps codes from 100 to
        ' 199 that also lie between 0 and Long.MaxValue. A From above its To matches no row, which
        ' gives an empty list.
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT CD, NM FROM " & strTable & " WHERE KAISYA = @p0 AND CD BETWEEN @p1 AND @p2 AND CD BETWEEN @p3 AND @p4 ORDER BY CD",
            mintInKaisya, If(mblnInCond1_Flag, mlngInCond1_From, 0L), If(mblnInCond1_Flag, mlngInCond1_To, Long.MaxValue),
            If(mblnInCond2_Flag, mlngInCond2_From, 0L), If(mblnInCond2_Flag, mlngInCond2_To, Long.MaxValue))
        ' BeginUpdate and EndUpdate make the list repaint once after all rows are added, not once
        ' per row.
        lvwList.BeginUpdate()
        lvwList.Items.Clear()
        For Each row As DataRow In dtb.Rows
            lvwList.Items.Add(New ListViewItem({row("CD").ToString, row("NM").ToString}))
        Next
        ' The first row is selected and focused, so Enter or OK picks it without the user moving.
        If lvwList.Items.Count > 0 Then
            lvwList.Items(0).Selected = True
            lvwList.Items(0).Focused = True
        End If
        lvwList.EndUpdate()
    End Sub

    ''' <summary>Enter picks, Esc cancels, wherever the focus is.</summary>
    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call subPick(sender, e)
            Case Keys.Escape
                ' Setting DialogResult closes ShowDialog; mblnOutFlag stays False.
                Me.DialogResult = DialogResult.Cancel
        End Select
    End Sub

    Private Sub subPick(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click, lvwList.DoubleClick
        ' With no row selected the pick does nothing and the dialog stays open.
        If lvwList.SelectedItems.Count = 0 Then Exit Sub
        With lvwList.SelectedItems(0)
            ' Column 0 holds CD as text and column 1 holds NM.
            mlngOutCD = CLng(.Text)
            mstrOutNM = .SubItems(1).Text
        End With
        mblnOutFlag = True
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
