Imports System.ComponentModel

''' <summary>
''' Tab control of the claim lists (FrLookUpClaims, FrLookUpReProcess, FrEBSelectClaims,
''' FrEBReProcess): one TpEBClaims page per claim form or per carrier.
''' </summary>
<DesignerCategory("code"), Description("bs class TabControl of claim lists")> _
Public Class TbEBClaims
    Inherits bsTabControl

    Sub New()
        MyBase.New()
        Me.Multiline = True
    End Sub
End Class
