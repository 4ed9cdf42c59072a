''' <summary>
''' Carries a row, a column and a Boolean from the code that raises an event to its subscribers. The
''' constructor fills all three values, and each property reads or overwrites its own field, so a
''' handler can change them.
''' </summary>
Public Class BoolValueChangedEventArgs
    Inherits System.EventArgs
    ' Data to be passed to the subscriber.
    Private _column, _row As Int32
    Private _value As [Boolean]

    ' Constructor.
    Public Sub New(row As Int32, col As Int32, val As [Boolean])
        _row = row
        _column = col
        _value = val
    End Sub

    ' Accessor functions.
    Public Property Column() As Int32
        Get
            Return _column

        End Get
        Set(value As Int32)
            _column = value
        End Set
    End Property

    Public Property Row() As Int32
        Get
            Return _row
        End Get
        Set(value As Int32)
            _row = value
        End Set
    End Property
    Public Property BoolValue() As [Boolean]
        Get
            Return _value
        End Get
        Set(value As [Boolean])
            _value = value
        End Set
    End Property
End Class
