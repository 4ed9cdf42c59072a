''' <summary>
''' Code-only subclass of BtZentevel; all its behavior is inherited.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> Public Class TodoListSmallCalendar
    Inherits BtZentevel



End Class
