Imports System.ComponentModel

Namespace bsMask
Public Class bsTxMonthDay
    Inherits bsMaskedTextBox

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property InputMask() As String    'Read Only
        Get
            Return MyBase.InputMask
        End Get
    End Property

    ' Note the use of the MyBase keyword in the instanciation of the oMask variable
    ' The MyBase keyword always refers to the base class, so within any sub or property,
    ' myBase is the bsMaskedTextBox class, in this case
    Sub New()
        ' Month/day box. The mask is set first because it replaces oMask. Value keeps the "/"
        ' because ExcludeMaskFromValue is False.
        MyBase.InputMask = "##/##"
        Me.oMask.OverWriteMode = True
        Me.ExcludeMaskFromValue = False
        Me.Value = ""
    End Sub

End Class
End Namespace
