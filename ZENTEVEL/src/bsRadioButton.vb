Imports System.ComponentModel

''' <summary>
''' A RadioButton that raises ValueChanged and marks its bsFormEdit or bsFormOkCancel form as
''' changed. This happens only when Checked really changes.
''' </summary>
<DesignerCategory("code")> _
Public Class BsRadioButton
    Inherits System.Windows.Forms.RadioButton
    Public Event ValueChanged()

    Private __bOldValue As Boolean

    Private Sub BsRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
        ' __bOldValue starts False. A CheckedChanged that leaves Checked the same as the stored
        ' value is ignored.
        If __bOldValue = Checked Then Exit Sub

        RaiseEvent ValueChanged()

        Dim pr As Form = FindForm()
        If TypeOf (pr) Is bsFormEdit Then
            CType(pr, bsFormEdit).IsDataChanged = True
        ElseIf TypeOf (pr) Is bsFormOkCancel Then
            CType(pr, bsFormOkCancel).IsDataChanged = True
        End If
        __bOldValue = Checked

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Mono's RadioButton flips Checked on a click when AutoCheck is off, where .NET leaves it to
        ' the Click handlers; the flip is undone first, so the handlers see the state as on .NET.
        If Not AutoCheck AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then Checked = Not Checked
        MyBase.OnClick(e)
    End Sub

    Private Sub BsRadioButton_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter moves focus forward to the next tab stop, including nested controls and wrapping
        ' around.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then Me.Parent.SelectNextControl(Me, True, True, True, True)
    End Sub
End Class
