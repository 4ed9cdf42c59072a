Imports System.ComponentModel

''' <summary>
''' One page of TbEBClaims. The caller puts the claim grid on the page and keeps it in Grid1.
''' </summary>
<DesignerCategory("code")> _
Public Class TpEBClaims
    Inherits TabPage

    Public Grid1 As bsDataGrid

    Public Sub New()
        MyBase.New()
        Me.UseVisualStyleBackColor = True
    End Sub
End Class
