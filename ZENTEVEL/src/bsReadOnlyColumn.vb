' Text column whose Edit override never calls the base Edit, so no editing box opens and the cell
' stays read-only; instead it moves the grid's row highlight from the tracked row to the row being
' edited.
Imports System.ComponentModel

<DesignerCategory("code")> _
Public Class bsReadOnlyColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Dim SelectedRow As Integer = -1
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, _
         ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, _
         ByVal lreadOnly As Boolean, ByVal instantText As String, _
         ByVal cellIsVisible As Boolean)

        'ПОДСВЕТКА СТРОКИ
        If SelectedRow > -1 And SelectedRow < source.List.Count + 1 AndAlso SelectedRow <> rowNum Then
            Me.DataGridTableStyle.DataGrid.UnSelect(SelectedRow)
            SelectedRow = rowNum
            Me.DataGridTableStyle.DataGrid.Select(SelectedRow)
        End If

    End Sub
End Class
