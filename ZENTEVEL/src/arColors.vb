' Holds a bindable list of color entries, each pairing an Id with a Color, its name, a label and a
' SolidBrush. Bound controls can sort it through ApplySortCore, and Sort separately orders the
' items by Id in place. RefreshItem tells bound controls to redraw a single entry. Each drColor
' saves a snapshot on BeginEdit so CancelEdit can restore it.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Public Class arColors
    Inherits BindingList(Of arColors.drColor)
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor
    Protected Overrides Function AddNewCore() As Object
        Dim AddedColor As New drColor
        Me.Add(AddedColor)
        Return AddedColor
    End Function
    ' bool : SupportsChangeNotification --->
    ' the data needs to support change notification.

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sorts the inner List by the requested property and direction, then raises Reset.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        Dim ItemsList As List(Of drColor) = TryCast(Me.Items, List(Of drColor))
        If ItemsList IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim pc As New DatarowsComparer(Of drColor)(prop, direction)
            ItemsList.Sort(pc)
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        Me.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property

    ''' <summary>
    ''' Only clears the flag; the order is not restored.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
        m_Sorted = False
    End Sub

    Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property

    Public Sub New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub
    ''' <summary>
    ''' Orders items by ascending Id. It swaps the first out-of-order pair of neighbours, restarts
    ''' the scan from the start, and stops after a full pass with no swap. Example: Ids 3,1,2 become
    ''' 1,3,2, then 1,2,3, and a clean pass ends the loop. Equal Ids are never swapped, so their
    ''' relative order is kept.
    ''' </summary>
    Public Sub Sort()
        If Me.Count < 2 Then Exit Sub
        Dim swap As drColor
        Dim blnAgain As Boolean = True
        Dim index As Integer
        While blnAgain
            blnAgain = False
            For index = 0 To Me.Count - 2
                If Me(index).Id > Me(index + 1).Id Then
                    swap = Me(index)
                    ' Each indexer assignment raises an ItemChanged notification while
                    ' RaiseListChangedEvents is on. This sort does not set m_Sorted.
                    Me(index) = Me(index + 1)
                    Me(index + 1) = swap
                    swap = Nothing
                    blnAgain = True
                    Exit For
                End If
            Next
        End While
    End Sub
    Public Sub AddColor()
        Me.Add(New drColor)
    End Sub
    ''' <summary>
    ''' Adds the given object itself, not a copy, so later changes to it show in the list.
    ''' </summary>
    Public Sub AddColor(ByVal oColor As drColor)
        Me.Add(oColor)
    End Sub
    ''' <summary>
    ''' Returns Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drColor
        Get
            If Me.Count > 0 Then
                Return Me(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Raises ItemChanged for the first entry with this Id; an unknown Id does nothing.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me(i).Id = nId Then
                Me.ResetItem(i)
                Return
            End If
        Next

    End Sub

    Class drColor
        Implements IEditableObject
        Private _Id As Integer
        Private _Brush As SolidBrush
        Private _ColorName As String
        Private _Color As Color
        Private _Label As String
        Private IsEditing As Boolean = False
        Private Old_Id As Integer
        Private Old_Brush As SolidBrush
        Private Old_ColorName As String
        Private Old_Color As Color
        Private Old_Label As String
        ''' <summary>
        ''' The default brush is white and is not derived from Color, so Brush and Color can differ.
        ''' </summary>
        Public Sub New()
            Me.Id = 0
            Me.Color = System.Drawing.SystemColors.ActiveCaptionText
            Me.ColorName = System.Drawing.SystemColors.ActiveCaptionText.Name
            Me.Brush = New SolidBrush(Color.White)
            Me.Label = ""
        End Sub
        Public Property Id() As Integer
            Get
                Return Me._Id
            End Get
            Set(ByVal Value As Integer)
                Me._Id = Value
            End Set
        End Property
        Public Property Color() As Color
            Get
                Return Me._Color
            End Get
            Set(ByVal Value As Color)
                Me._Color = Value
            End Set
        End Property
        Public Property ColorName() As String
            Get
                Return Me._ColorName
            End Get
            Set(ByVal Value As String)
                Me._ColorName = Value
            End Set
        End Property
        Public Property Label() As String
            Get
                Return Me._Label
            End Get
            Set(ByVal Value As String)
                Me._Label = Value
            End Set
        End Property
        Public Property Brush() As SolidBrush
            Get
                Return Me._Brush
            End Get
            Set(ByVal Value As SolidBrush)
                Me._Brush = Value
            End Set
        End Property
        ''' <summary>
        ''' The brush is saved by reference. CancelEdit puts the same SolidBrush object back, which
        ''' undoes replacing the brush but not changes made to that brush object.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If IsEditing = False Then
                IsEditing = True
                Me.Old_Id = Me._Id
                Me.Old_Color = Me._Color
                Me.Old_ColorName = Me._ColorName
                Me.Old_Brush = Me._Brush
                Me.Old_Label = Me._Label
            End If
        End Sub
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            Me._Id = Me.Old_Id
            Me._Color = Me.Old_Color
            Me._ColorName = Me.Old_ColorName
            Me._Brush = Me.Old_Brush
            Me._Label = Me.Old_Label
            IsEditing = False
        End Sub
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class
End Class
