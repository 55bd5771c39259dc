' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid (a commercial control that cannot be had):
' only the members frmMT0201 calls, written from its calls.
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

    Public Class MLeaveCellEventArgs
        Inherits EventArgs
        Public MoveStatus As Integer
        Public Cancel As Boolean
    End Class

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

    Public Class MultiRowSheet
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Data As TemplateData
        Public MaxMRows As Integer
        Public RowFooters As Object
        Public RowHeaders As Object
        Public ScrollBars As ScrollBars
        Public EditType As EditType
        Public AlternateMRowColor As Boolean
        Public MRowColorPattern As Color()
        Public KeepHighlighted As Boolean
        Public HighlightEditText As Boolean
        Public ExitOnArrows As Boolean
        Public AllowUserToAddMRows As Boolean
        Public Shortcuts As Object
        Public ActiveMRowIndex As Integer
        Public ActiveCellKey As String
        Public ActiveCell As Object

        Public Event CellNotify(ByVal sender As Object, ByVal e As MCellNotifyEventArgs)
        Public Event EnterEdit(ByVal sender As Object, ByVal e As MEnterEditEventArgs)
        Public Event MRowInserted(ByVal sender As Object, ByVal e As MRowInsertedEventArgs)
        Public Event LeaveCell(ByVal sender As Object, ByVal e As MLeaveCellEventArgs)

        Default Public ReadOnly Property Item(ByVal intMRow As Integer, ByVal strKey As String) As Object
            Get
                Return Nothing
            End Get
        End Property

        Public Function ColumnHeaders(ByVal intCol As Integer, ByVal intRow As Integer) As Object
            Return Nothing
        End Function

        Public Function MRows(ByVal intMRow As Integer) As Object
            Return Nothing
        End Function

        Public Sub Clear()
        End Sub

        Public Sub KeyAction(ByVal enmAction As MKeyAction)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
