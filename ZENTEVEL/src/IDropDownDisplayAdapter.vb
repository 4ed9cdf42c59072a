''' <summary>
''' Wraps a Windows Forms control and exposes its color, its text and a drop-down appearance flag,
''' with an event raised when that flag changes.
''' </summary>
Public Interface IDropDownDisplayAdapter
    Property Color() As Drawing.Color
    Property Text() As String
    Property HasDropDownAppearance() As Boolean
    Event DropDownAppearanceChanged As EventHandler
    Overloads ReadOnly Property Adaptee() As Windows.Forms.Control
End Interface
