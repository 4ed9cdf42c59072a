' Box with the fixed mask "0000-0000-0000-0000-0000-0000-0000", typed in overwrite mode, with
' ExcludeMaskFromValue on and an empty starting value.
Imports System.ComponentModel

Namespace bsMask
Public Class bsSerialTextBox
    Inherits bsMaskedTextBox

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property InputMask() As String    'Read Only
        Get
            Return MyBase.InputMask
        End Get
    End Property

    Public Sub New()
        MyBase.InputMask = "0000-0000-0000-0000-0000-0000-0000"
        Me.oMask.OverWriteMode = True
        Me.ExcludeMaskFromValue = True
        Me.Value = ""

    End Sub


End Class
End Namespace
