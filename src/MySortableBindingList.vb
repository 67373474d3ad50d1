Imports System.ComponentModel

''' <summary>
''' A BindingList that a bound DataGridView can sort, by the bound property of a column, in either
''' direction. Values are compared as they are stored, so text sorts as text.
''' </summary>
Public Class MySortableBindingList(Of T)
    Inherits BindingList(Of T)

    Private mIsSorted As Boolean
    Private mSortProperty As PropertyDescriptor
    Private mSortDirection As ListSortDirection

    Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ListSortDirection)
        Dim Sign As Integer = If(direction = ListSortDirection.Descending, -1, 1)
        CType(Items, List(Of T)).Sort(Function(x, y) Sign * Comparer.Default.Compare(prop.GetValue(x), prop.GetValue(y)))
        mSortProperty = prop
        mSortDirection = direction
        mIsSorted = True
        OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        mIsSorted = False
        mSortProperty = Nothing
    End Sub

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return mIsSorted
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return mSortProperty
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return mSortDirection
        End Get
    End Property
End Class
