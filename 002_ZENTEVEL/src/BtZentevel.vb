''' <summary>
''' Base of the program's buttons (the Bt* classes in Base.vb and the bsBt* classes): a plain
''' button; each subclass sets its name, size, caption and icon.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class BtZentevel
    Inherits System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    End Sub
End Class
