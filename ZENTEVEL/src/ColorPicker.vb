''' <summary>
''' A check box drawn as a button that shows a color dialog when pressed. Color holds the chosen
''' color and ColorChanged tells the form that it changed.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class ColorPicker
    Inherits System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The two values equal WinForms Appearance.Normal (0) and Appearance.Button (1), so the
    ''' property casts between the enums directly.
    ''' </summary>
    Public Enum ColorPickerAppearance
        Normal = 0
        Button = 1
    End Enum

    Public Event ColorChanged As EventHandler

    Private _Color As Color = SystemColors.Control

    Public Overloads Property Appearance() As ColorPickerAppearance
        Get
            Return CType(MyBase.Appearance, ColorPickerAppearance)
        End Get
        Set(ByVal value As ColorPickerAppearance)
            MyBase.Appearance = CType(value, System.Windows.Forms.Appearance)
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return _Color
        End Get
        Set(ByVal value As Color)
            ' Setting the same color neither repaints nor raises ColorChanged, so a handler that
            ' sets Color again does not loop.
            If value = _Color Then Return
            _Color = value
            Invalidate()
            RaiseEvent ColorChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Using dlg As New ColorDialog
            dlg.Color = _Color
            ' If the dialog is cancelled, Color keeps its value and no event is raised.
            If dlg.ShowDialog(Me.FindForm) = DialogResult.OK Then Color = dlg.Color
        End Using
        ' Checked is cleared so the check box never stays shown as pressed after a click.
        Checked = False
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using br As New SolidBrush(_Color)
            ' The swatch is 12 px wide and inset 4 px from the left, top and bottom; a 23 px high
            ' control gets a 15 px tall swatch.
            e.Graphics.FillRectangle(br, 4, 4, 12, Height - 8)
        End Using
    End Sub
End Class
