Imports System.ComponentModel
Imports System.Collections.Generic

''' <summary>
''' Compares two items by the value of one of their properties, in the given direction.
''' </summary>
Public Class PropertyComparer(Of T)
    Implements IComparer(Of T)

    Private mProperty As PropertyDescriptor
    Private mDirection As ListSortDirection

    Public Sub New(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        SetPropertyAndDirection(prop, direction)
    End Sub

    ''' <summary>
    ''' Sets the property to compare and the direction of the sort.
    ''' </summary>
    Public Sub SetPropertyAndDirection(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        mProperty = prop
        mDirection = direction
    End Sub

    ''' <summary>
    ''' Nothing sorts before any value, so rows of unreadable files sort too.
    ''' </summary>
    Public Function Compare(ByVal x As T, ByVal y As T) As Integer Implements IComparer(Of T).Compare
        If mDirection = ListSortDirection.Descending Then
            Return System.Collections.Comparer.Default.Compare(mProperty.GetValue(y), mProperty.GetValue(x))
        End If
        Return System.Collections.Comparer.Default.Compare(mProperty.GetValue(x), mProperty.GetValue(y))
    End Function
End Class
