Imports System.ComponentModel

Namespace bsMask
Public Class bsTxPhoneExt
    Inherits bsMaskedTextBox

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property InputMask() As String
        Get
            Return MyBase.InputMask
        End Get
    End Property

    ' Note the use of the MyBase keyword in the instanciation of the oMask variable
    ' The MyBase keyword always refers to the base class, so within any sub or property,
    ' myBase is the bsMaskedTextBox class, in this case
    Sub New()
        MyBase.InputMask = "(###) ###-#### ext #####"
        Me.oMask.OverWriteMode = True
        Me.ExcludeMaskFromValue = False
        Me.Value = ""
        ' Turns on the area-code pre-fill, and the reset to empty when only the area code or empty
        ' literals remain.
        Me.IsUseAreaCode = True
        ' Read from the mask after it is set. The focus handlers use it to tell an empty box.
        Me.ValueEmpty = Me.oMask.GetEmptyValidString()

    End Sub

End Class

End Namespace
