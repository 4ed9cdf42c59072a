' Area-code box with the mask "(###)" in overwrite mode, ExcludeMaskFromValue on, an empty
' starting value, and ValueEmpty taken from the mask's empty string.
Imports System.ComponentModel

Namespace bsMask
Public Class bsTxPhoneAreaCode
    Inherits bsMaskedTextBox

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property InputMask() As String    'Read Only
        Get
            Return MyBase.InputMask
        End Get
    End Property

    Sub New()
        MyBase.InputMask = "(###)"
        Me.oMask.OverWriteMode = True
        Me.ExcludeMaskFromValue = True
        Me.Value = ""
        Me.ValueEmpty = Me.oMask.GetEmptyValidString()

    End Sub

End Class

End Namespace
