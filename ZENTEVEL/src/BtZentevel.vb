''' <summary>
''' Base of the program's buttons (the Bt* classes in Base.vb and the bsBt* classes): a plain
''' button with a tool tip (Hint); each subclass sets its name, size, caption and icon.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class BtZentevel
    Inherits System.Windows.Forms.Button

    Private _Hint As String = ""
    Private _ToolTip As ToolTip

    Public Sub New()
        MyBase.New()
        TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' The tool tip shown over the button; an empty hint shows none.
    ''' </summary>
    Public Property Hint() As String
        Get
            Return _Hint
        End Get
        Set(ByVal value As String)
            _Hint = value
            If _ToolTip Is Nothing Then _ToolTip = New ToolTip
            _ToolTip.SetToolTip(Me, _Hint)
        End Set
    End Property
End Class
