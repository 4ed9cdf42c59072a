' Owner-drawn Windows Forms menu item that also carries a string id, an optional icon with an
' IsIcon flag, and an item width; both constructors turn owner drawing on.
Option Strict On

<System.ComponentModel.DesignerCategory("code")> _
Public Class bsMenuItem
    Inherits System.Windows.Forms.MenuItem

    Public Id As String = ""
    Public Icon As System.Drawing.Image
    Public IsIcon As Boolean = False
    Public ItemWidth As Integer


    Public Sub New()
        MyBase.New()
        Me.OwnerDraw = True
    End Sub


    ''' <summary>
    ''' IsIcon records whether an icon was passed; Index, Text and Shortcut go straight to the base
    ''' MenuItem.
    ''' </summary>
    Public Sub New(ByVal sIdNewItem As String, ByVal Index As Integer, ByVal Text As String, ByVal ShortCut As System.Windows.Forms.Shortcut, ByVal oIcon As System.Drawing.Image, ByVal nWidth As Integer)
        Id = sIdNewItem
        Me.Index = Index
        Me.Text = Text
        Me.Shortcut = ShortCut
        Me.ItemWidth = nWidth
        Me.OwnerDraw = True
        If oIcon Is Nothing Then
            IsIcon = False
            Icon = Nothing
        Else
            IsIcon = True
            Icon = oIcon
        End If
    End Sub

End Class
