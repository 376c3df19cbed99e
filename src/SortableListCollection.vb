Imports System.ComponentModel
Imports System.Collections.Generic

''' <summary>
''' Clase que proporciona un listado de generics que puede ser
''' ordenado mediante la llamada a ApplySortCore.
''' </summary>
Public Class SortableListCollection(Of T)
    Inherits BindingList(Of T)
    ' Comparadores ya creados, uno por cada tipo de propiedad
    ' por la que se ordena
    Private ReadOnly mComparers As Dictionary(Of Type, PropertyComparer(Of T))
    ' Indica si la lista está ordenada
    Private mIsSortedCore As Boolean
    ' Variable para almacenar la dirección de la ordenación
    Private mSortDirectionCore As ListSortDirection
    ' Variable donde almacenaremos la propiedad por la que se
    ' ordena
    Private mSortPropertyCore As PropertyDescriptor


    ''' <summary>
    ''' Constructor de clase
    ''' </summary>
    Public Sub New()
        ' Wrapping a List(Of T) makes Items that list, which ApplySortCore relies on to sort
        ' in place with List.Sort.
        MyBase.New(New List(Of T))

        mComparers = New Dictionary(Of Type, PropertyComparer(Of T))()
    End Sub
    ''' <summary>
    ''' Indica si se ha  ordenado
    ''' </summary>
    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return mIsSortedCore
        End Get
    End Property
    ''' <summary>
    ''' Atributo que almacena el sentido de la ordenación
    ''' </summary>
    Protected Overrides ReadOnly Property SortDirectionCore() As _
        ListSortDirection
        Get
            Return mSortDirectionCore
        End Get
    End Property
    ''' <summary>
    ''' Propiedad por la que se ordena
    ''' </summary>
    Protected Overrides ReadOnly Property SortPropertyCore() As _
        PropertyDescriptor
        Get
            Return mSortPropertyCore
        End Get
    End Property
    ''' <summary>
    ''' Indica si soporta ordenamiento
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSortingCore() As _
        Boolean
        Get
            ' Returning True lets bound controls such as a grid sort the list when a column
            ' header is clicked.
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Ordena por la propiedad indicada
    ''' </summary>
    ''' <param name="prop">Propiedad por la que se quiere ordenar</param>
    ''' <param name="direction">Dirección de la ordenación</param>
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        Dim comparer As PropertyComparer(Of T) = Nothing
        ' Sorting this inner list moves items without raising per-item change events, so the
        ' Reset event at the end makes up for that.
        Dim list As List(Of T) = Me.Items

        Dim type As Type

        ' Tipo por el que se ordena
        type = prop.PropertyType

        ' Buscamos en el diccionario si ya fue creado uno de esos
        ' comparadores para el tipo indicado
        If Not mComparers.TryGetValue(type, comparer) Then
            ' De verdad se necesita uno
            comparer = New PropertyComparer(Of T)(prop, direction)
            mComparers.Add(type, comparer)
        End If

        ' Indicamos al comparador la propiedad indicada y la
        ' dirección de la ordenación pedida
        comparer.SetPropertyAndDirection(prop, direction)

        ' Realizamos la ordenación mediante el método de la clase
        ' List usando nuestro comparador
        list.Sort(comparer)

        ' Almacenamos la propiedad por la que se ordenó, la 
        ' dirección de ordenación y que se ordenó
        mSortPropertyCore = prop
        ' These are saved only after Sort returns, so a failing comparison leaves the previous
        ' sort state unchanged.
        mSortDirectionCore = direction
        mIsSortedCore = True

        ' Notificamos que todo el orden ha cambiado
        OnListChanged( _
            New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub
End Class
