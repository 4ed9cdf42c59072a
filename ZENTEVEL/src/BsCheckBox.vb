' Check box that raises ValueChanged and flags its edit form's data as changed, but only when the
' state differs from the last recorded one; Enter moves focus onward.
Imports System.ComponentModel
<DesignerCategory("code")>
Public Class BsCheckBox
	Inherits CheckBox
	Private __bOldValue As Boolean

	Public Event ValueChanged()

	Private Sub BsCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) Handles Me.CheckedChanged
		Dim form As Form

		' Compares with the last recorded state, so a notification without a net change raises
		' nothing.
		If __bOldValue = Me.Checked Then
			Return
		End If
		RaiseEvent ValueChanged()
		form = Me.FindForm()
		If TypeOf form Is bsFormEdit Then
			CType(form, bsFormEdit).IsDataChanged = True
		ElseIf TypeOf form Is bsFormOkCancel Then
			CType(form, bsFormOkCancel).IsDataChanged = True
		End If
		' Recorded after notifying.
		Me.__bOldValue = Me.Checked
	End Sub

	Private Sub OnKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
		If e.KeyChar = ControlChars.Cr Then
			Me.Parent.SelectNextControl(Me, True, True, True, True)
		End If
	End Sub

End Class
