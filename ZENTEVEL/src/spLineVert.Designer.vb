Partial Class spLineVert
    Inherits UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler Paint, AddressOf OnPaint
        RemoveHandler Resize, AddressOf OnResize
        MyBase.Dispose(disposing)
    End Sub

End Class
