' A bare Label subclass whose DesignerCategory attribute makes it open in code view.
Imports System.ComponentModel

<DesignerCategory("code")>
Public Class BsLabel
    Inherits System.Windows.Forms.Label
End Class
