Partial Public Class zspBox
    Inherits UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler Paint, AddressOf _OnPaint
        RemoveHandler Resize, AddressOf _OnResize
        MyBase.Dispose(disposing)
    End Sub

End Class
