''' <summary>
''' Plain typed collection of paragraph texts by id.
''' </summary>
Public Class arParTexts
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Appends a row that holds only the id, with both texts empty, so ItemLast returns this row
    ''' right after the call.
    ''' </summary>
    Public Sub AddParText(ByVal nId As Integer)
        List.Add(New drParText(nId))
    End Sub
    Public Default Property Item(ByVal Index As Integer) As drParText
        Get
            ' The cast throws if the slot holds anything other than a drParText, and an index
            ' outside 0 to Count - 1 throws before the cast is reached.
            Return CType(Me.List.Item(Index), drParText)
        End Get
        Set(ByVal Value As drParText)
            Me.List.Item(Index) = Value
        End Set
    End Property
    Public ReadOnly Property ItemLast() As drParText
        Get
            If List.Count > 0 Then
                Return CType(Me.List.Item(List.Count - 1), drParText)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Class drParText
        Public Id As Integer
        ''' <summary>
        ''' Both texts start as "" rather than Nothing.
        ''' </summary>
        Public TextLines As String = ""
        Public TextLinesWord As String = ""
        Public Sub New(ByVal nId As Integer)
            Id = nId
        End Sub
    End Class
End Class
