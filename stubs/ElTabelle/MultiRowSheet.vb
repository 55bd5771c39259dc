' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid (a commercial control that cannot be had):
' only the members frmMT0201 calls, written from its calls. One row per line, drawn by a DataGridView
' that never takes the focus: the sheet itself holds the focus, so its own KeyDown, KeyPress,
' MouseDown, DoubleClick and Validated reach the form as from any control. Typing edits the active
' cell's value in place (the first key replaces the text when HighlightEditText is set).
Namespace GrapeCity.Win.ElTabelle

    Public Enum EditType
        Normal = 0
        [ReadOnly] = 1
    End Enum

    Public Enum MKeyAction
        Apply
        EndEdit
        Right
        Delete
    End Enum

    Public Enum CellNotifyEvents
        CheckBoxMouseDownChecked
        CheckBoxMouseUpChecked
    End Enum

    Public Class MCellNotifyEventArgs
        Inherits EventArgs
        Public Name As CellNotifyEvents
    End Class

    Public Class MEnterEditEventArgs
        Inherits EventArgs
    End Class

    Public Class MRowInsertedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>MoveStatus: 10 when Enter (MKeyAction.Apply) leaves the cell, 0 for any other move.</summary>
    Public Class MLeaveCellEventArgs
        Inherits EventArgs
        Public MoveStatus As Integer
        Public Cancel As Boolean
    End Class

    ''' <summary>
    ''' The template: one "KEY:caption:width[:flags]" item a line, columns in order. Flags: R read-only
    ''' (the cursor skips it), N number (right-aligned, 0 when empty, 0 shown blank), C check box.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Public Text As String
    End Class

    Public Class TemplateDataConverter
        Inherits System.ComponentModel.TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
            Return New TemplateData With {.Text = CStr(value)}
        End Function
    End Class

    ''' <summary>A cell: Value as set (a check box 0/1); Text is the value as a string ("" when empty,
    ''' "0" in a number cell that holds no number: emptied by Backspace, or a lone "-").</summary>
    Public Class MCell
        Friend mCell As DataGridViewCell
        Public Property Value As Object
            Get
                If TypeOf mCell.Value Is Boolean Then Return If(CBool(mCell.Value), 1, 0)
                Return mCell.Value
            End Get
            Set(ByVal value As Object)
                ' The grid draws a check box from a Boolean only.
                mCell.Value = If(TypeOf mCell Is DataGridViewCheckBoxCell, CObj(CInt(value) <> 0), value)
            End Set
        End Property
        Public Property Text As String
            Get
                If CStr(mCell.OwningColumn.Tag).Contains("N") AndAlso Not IsNumeric(mCell.Value) Then Return "0"
                Return If(mCell.Value Is Nothing, "", CStr(mCell.Value))
            End Get
            Set(ByVal value As String)
                mCell.Value = value
            End Set
        End Property
    End Class

    ''' <summary>A row or column header: Caption, and Size for a column header.</summary>
    Public Class MHeader
        Friend mCell As DataGridViewHeaderCell
        Public Size As Size
        Public Property Caption As String
            Get
                Return CStr(mCell.Value)
            End Get
            Set(ByVal value As String)
                mCell.Value = value
            End Set
        End Property
    End Class

    Public Class MRowHeaders
        Friend mGrid As DataGridView
        Public MaxMHeaders As Integer
        Public Function GetColumnWidth(ByVal intCol As Integer) As Integer
            Return mGrid.RowHeadersWidth
        End Function
        Default Public ReadOnly Property Item(ByVal intMRow As Integer, ByVal intCol As Integer, ByVal intRow As Integer) As MHeader
            Get
                Return New MHeader With {.mCell = mGrid.Rows(intMRow).HeaderCell}
            End Get
        End Property
    End Class

    Public Class MRowFooters
        Public MaxMFooters As Integer
    End Class

    Public Class MultiRowSheet
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>The drawing grid: it never takes the focus and hands its mouse to the sheet.</summary>
        Private Class MGrid
            Inherits DataGridView
            Friend mSheet As MultiRowSheet
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
            Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
                mSheet.subMouse(e, True)
            End Sub
            Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
                mSheet.subMouse(e, False)
            End Sub
            Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            End Sub
            Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            End Sub
        End Class

        Private mgrd As New MGrid
        Private mintRow As Integer = -1     '-1: no row
        Private mintCol As Integer = -1     '-1: no cell active yet (Right goes to the first)
        Private mblnFresh As Boolean        'the next key typed replaces the text
        Private mblnChkDown As Boolean
        Private mData As TemplateData
        Private mblnAlternate As Boolean
        Private mcolPattern() As Color
        Private menmEditType As EditType

        Public ReadOnly RowHeaders As New MRowHeaders
        Public ReadOnly RowFooters As New MRowFooters
        ''' <summary>Key to MKeyAction() (done in order) or Integer() ({-1}: the key does nothing).</summary>
        Public ReadOnly Shortcuts As New Dictionary(Of Keys, Object)
        Public KeepHighlighted As Boolean
        Public HighlightEditText As Boolean
        Public ExitOnArrows As Boolean
        Public AllowUserToAddMRows As Boolean

        Public Event CellNotify(ByVal sender As Object, ByVal e As MCellNotifyEventArgs)
        Public Event EnterEdit(ByVal sender As Object, ByVal e As MEnterEditEventArgs)
        Public Event MRowInserted(ByVal sender As Object, ByVal e As MRowInsertedEventArgs)
        Public Event LeaveCell(ByVal sender As Object, ByVal e As MLeaveCellEventArgs)

        Public Sub New()
            With mgrd
                .mSheet = Me
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersWidth = 40
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            End With
            Controls.Add(mgrd)
            RowHeaders.mGrid = mgrd
        End Sub

        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(ByVal value As TemplateData)
                mData = value
                mgrd.Columns.Clear()
                For Each strLine As String In value.Text.Split(ControlChars.Lf)
                    Dim str() As String = (strLine.Trim & ":").Split(":"c)
                    If str(0) = "" Then Continue For
                    Dim col As DataGridViewColumn
                    If str(3).Contains("C") Then
                        col = New DataGridViewCheckBoxColumn
                    Else
                        col = New DataGridViewTextBoxColumn
                    End If
                    col.Name = str(0)
                    col.HeaderText = str(1)
                    col.Width = CInt(str(2))
                    col.Tag = str(3)
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    If str(3).Contains("N") Then
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        col.DefaultCellStyle.Format = "0.##;-0.##;#"
                    End If
                    mgrd.Columns.Add(col)
                Next
            End Set
        End Property

        ''' <summary>Rows appear (empty; number cells 0) or go from the end.</summary>
        Public Property MaxMRows As Integer
            Get
                Return mgrd.Rows.Count
            End Get
            Set(ByVal value As Integer)
                Do While mgrd.Rows.Count > value
                    mgrd.Rows.RemoveAt(mgrd.Rows.Count - 1)
                Loop
                Do While mgrd.Rows.Count < value
                    Dim row As DataGridViewRow = mgrd.Rows(mgrd.Rows.Add())
                    For Each col As DataGridViewColumn In mgrd.Columns
                        If CStr(col.Tag).Contains("N") Then row.Cells(col.Index).Value = 0
                    Next
                Loop
                subClamp()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal intMRow As Integer, ByVal strKey As String) As MCell
            Get
                Return New MCell With {.mCell = mgrd(strKey, intMRow)}
            End Get
        End Property

        Public Function MRows(ByVal intMRow As Integer) As DataGridViewCellStyle
            Return mgrd.Rows(intMRow).DefaultCellStyle
        End Function

        Public Function ColumnHeaders(ByVal intCol As Integer, ByVal intRow As Integer) As MHeader
            Dim col As DataGridViewColumn = mgrd.Columns(intCol)
            Return New MHeader With {.mCell = col.HeaderCell, .Size = New Size(col.Width, mgrd.ColumnHeadersHeight)}
        End Function

        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                Return mintRow
            End Get
        End Property

        ''' <summary>The active cell's key ("" for none); setting it moves the cursor in the row (LeaveCell first).</summary>
        Public Property ActiveCellKey As String
            Get
                Return If(mintCol < 0, "", mgrd.Columns(mintCol).Name)
            End Get
            Set(ByVal value As String)
                If mintRow >= 0 Then fncGo(mintRow, mgrd.Columns(value).Index, 0)
            End Set
        End Property

        Public ReadOnly Property ActiveCell As MCell
            Get
                Return If(mintCol < 0, Nothing, Item(mintRow, ActiveCellKey))
            End Get
        End Property

        Public Property EditType As EditType
            Get
                Return menmEditType
            End Get
            Set(ByVal value As EditType)
                menmEditType = value
                subShow()
            End Set
        End Property

        Public Property AlternateMRowColor As Boolean
            Get
                Return mblnAlternate
            End Get
            Set(ByVal value As Boolean)
                mblnAlternate = value
                subColors()
            End Set
        End Property

        Public Property MRowColorPattern As Color()
            Get
                Return mcolPattern
            End Get
            Set(ByVal value As Color())
                mcolPattern = value
                subColors()
            End Set
        End Property

        Public Property ScrollBars As System.Windows.Forms.ScrollBars
            Get
                Return mgrd.ScrollBars
            End Get
            Set(ByVal value As System.Windows.Forms.ScrollBars)
                mgrd.ScrollBars = value
            End Set
        End Property

        Public Sub Clear()
            Dim intRows As Integer = MaxMRows
            MaxMRows = 0
            MaxMRows = intRows
        End Sub

        ''' <summary>Apply: on to the next cell as Enter does; EndEdit: nothing to do (cells hold what is
        ''' typed); Right: the next cell; Delete: the active cell's value goes.</summary>
        Public Sub KeyAction(ByVal enmAction As MKeyAction)
            Select Case enmAction
                Case MKeyAction.Apply
                    subNext(1, 10)
                Case MKeyAction.Right
                    subNext(1, 0)
                Case MKeyAction.Delete
                    If mintCol >= 0 Then mgrd(mintCol, mintRow).Value = If(CStr(mgrd.Columns(mintCol).Tag).Contains("N"), CObj(0), "")
            End Select
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return True
        End Function

        Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
            Return True
        End Function

        ' The form's KeyDown runs first; a key it handles is not handled here.
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim objAction As Object = Nothing
            If Shortcuts.TryGetValue(e.KeyData, objAction) Then
                If TypeOf objAction Is MKeyAction() Then
                    For Each enmAction As MKeyAction In CType(objAction, MKeyAction())
                        KeyAction(enmAction)
                    Next
                End If
                e.Handled = True
                Return
            End If
            Select Case e.KeyData
                Case Keys.Up, Keys.Down
                    If mintCol >= 0 Then fncGo(mintRow + If(e.KeyData = Keys.Up, -1, 1), mintCol, 0)
                Case Keys.Tab
                    subNext(1, 0)
                Case Keys.Tab Or Keys.Shift
                    subNext(-1, 0)
                Case Keys.Right, Keys.Left
                    If ExitOnArrows Then subNext(If(e.KeyData = Keys.Right, 1, -1), 0)
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        ' The form's KeyPress runs first (it may refuse a character); then the character goes into the
        ' active cell: digits, - and . only in a number cell; Backspace takes the last one off (a number
        ' cell so emptied reads 0, see MCell.Text).
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse mintCol < 0 OrElse menmEditType = EditType.ReadOnly Then Return
            Dim strFlag As String = CStr(mgrd.Columns(mintCol).Tag)
            If strFlag Like "*[RC]*" Then Return
            Dim cell As DataGridViewCell = mgrd(mintCol, mintRow)
            Dim strText As String = If(mblnFresh OrElse cell.Value Is Nothing, "", CStr(cell.Value))
            If e.KeyChar = ControlChars.Back Then
                If strText <> "" Then strText = strText.Remove(strText.Length - 1)
            ElseIf Char.IsControl(e.KeyChar) OrElse (strFlag.Contains("N") AndAlso Not e.KeyChar Like "[0-9.-]") Then
                Return
            Else
                strText &= e.KeyChar
            End If
            cell.Value = strText
            mblnFresh = False
            e.Handled = True
            subShow()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            subShow()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            subShow()
        End Sub

        ' A press on a cell moves the cursor there; on a check box (while editable) it raises CellNotify
        ' down, and the release up. The box is not toggled here: the handler sets its Value.
        Private Sub subMouse(ByVal e As MouseEventArgs, ByVal blnDown As Boolean)
            If Not blnDown Then
                OnMouseUp(e)
                If mblnChkDown Then
                    mblnChkDown = False
                    RaiseEvent CellNotify(Me, New MCellNotifyEventArgs With {.Name = CellNotifyEvents.CheckBoxMouseUpChecked})
                End If
                Return
            End If
            Focus()
            OnMouseDown(e)
            Dim hit As DataGridView.HitTestInfo = mgrd.HitTest(e.X, e.Y)
            If hit.Type = DataGridViewHitTestType.Cell AndAlso fncStop(hit.ColumnIndex) AndAlso fncGo(hit.RowIndex, hit.ColumnIndex, 0) Then
                mblnChkDown = CStr(mgrd.Columns(mintCol).Tag).Contains("C") AndAlso menmEditType = EditType.Normal
                If mblnChkDown Then RaiseEvent CellNotify(Me, New MCellNotifyEventArgs With {.Name = CellNotifyEvents.CheckBoxMouseDownChecked})
            End If
            If e.Clicks = 2 Then OnDoubleClick(EventArgs.Empty)
        End Sub

        Private Function fncStop(ByVal intCol As Integer) As Boolean
            Return Not CStr(mgrd.Columns(intCol).Tag).Contains("R")
        End Function

        ' The next cell the cursor can stop in, right (1) or left (-1), on to the next/previous row.
        Private Sub subNext(ByVal intDir As Integer, ByVal intStatus As Integer)
            Dim intRow As Integer = mintRow
            Dim intCol As Integer = mintCol
            If intRow < 0 Then Return
            Do
                intCol += intDir
                If intCol >= mgrd.Columns.Count Then intCol = 0 : intRow += 1
                If intCol < 0 Then intCol = mgrd.Columns.Count - 1 : intRow -= 1
                If intRow < 0 OrElse intRow >= MaxMRows Then Return
            Loop Until fncStop(intCol)
            fncGo(intRow, intCol, intStatus)
        End Sub

        ' Moves the cursor: LeaveCell first (Cancel keeps the cell), then EnterEdit on arrival.
        Private Function fncGo(ByVal intRow As Integer, ByVal intCol As Integer, ByVal intStatus As Integer) As Boolean
            If intRow < 0 OrElse intRow >= MaxMRows Then Return False
            If intRow = mintRow AndAlso intCol = mintCol Then Return True
            If mintCol >= 0 Then
                Dim e As New MLeaveCellEventArgs With {.MoveStatus = intStatus}
                RaiseEvent LeaveCell(Me, e)
                If e.Cancel Then Return False
            End If
            mintRow = Math.Min(intRow, MaxMRows - 1)
            mintCol = intCol
            mblnFresh = HighlightEditText
            subShow()
            If mintRow >= 0 AndAlso menmEditType = EditType.Normal Then RaiseEvent EnterEdit(Me, New MEnterEditEventArgs)
            Return True
        End Function

        ' Keeps the cursor on an existing row after rows came or went (no row: none; new rows: row 0).
        Private Sub subClamp()
            If MaxMRows = 0 Then mintCol = -1
            If mintRow >= MaxMRows OrElse mintRow < 0 Then mintRow = MaxMRows - 1
            If mintRow < 0 AndAlso MaxMRows > 0 Then mintRow = 0
            subShow()
        End Sub

        ' Shows the active cell: highlighted while the next key replaces its text, pale while typing.
        Private Sub subShow()
            If mintRow >= 0 AndAlso mintCol >= 0 Then
                mgrd.CurrentCell = mgrd(mintCol, mintRow)
            Else
                mgrd.CurrentCell = Nothing
            End If
            If Not Focused AndAlso Not KeepHighlighted Then mgrd.ClearSelection()
            Dim blnHigh As Boolean = mblnFresh OrElse menmEditType = EditType.ReadOnly
            mgrd.DefaultCellStyle.SelectionBackColor = If(blnHigh, SystemColors.Highlight, Color.LightYellow)
            mgrd.DefaultCellStyle.SelectionForeColor = If(blnHigh, SystemColors.HighlightText, SystemColors.ControlText)
        End Sub

        Private Sub subColors()
            If mcolPattern Is Nothing OrElse mcolPattern.Length < 2 Then Return
            mgrd.RowsDefaultCellStyle.BackColor = mcolPattern(0)
            mgrd.AlternatingRowsDefaultCellStyle.BackColor = If(mblnAlternate, mcolPattern(1), mcolPattern(0))
        End Sub

    End Class

End Namespace
