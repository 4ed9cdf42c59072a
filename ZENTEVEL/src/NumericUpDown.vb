' Provides a DataGridView column whose cells are edited with a spinner that allows only whole
' numbers from 0 to 3. The column hands the grid a NumericUpDownCell as its template. When editing
' starts, the grid creates the control named by the cell's EditType, and InitializeEditingControl
' copies the cell value into it. Each change in the spinner marks the current cell dirty, and the
' grid reads the result back as text through the formatted-value members.
Imports System.ComponentModel
Imports ExtAPI

''' <summary>
''' Column type that bsGrid.AddColumnNumericUpDown creates; ColMode stores the mode passed there.
''' </summary>
Public Class bsColNumericUpDown
    Inherits DataGridViewColumn
    Public ColMode As bsGrid.ColMode

    Public Sub New()
        ' Passing a new NumericUpDownCell makes it the template that the grid clones for every
        ' cell of this column.
        MyBase.New(New NumericUpDownCell)
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' A Nothing template passes this check and goes straight to the base.
            If Not ((value Is Nothing)) AndAlso Not value.[GetType]().IsAssignableFrom(GetType(NumericUpDownCell)) Then
                Throw New InvalidCastException("Must be a NumericUpDownCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class

Public Class NumericUpDownCell
    Inherits DataGridViewTextBoxCell
    Public Sub New()
    End Sub
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Set the value of the editing control to the current cell value.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid has already created the editing control from EditType, so this cast holds for
        ' this cell.
        Dim ctl As NumericUpDownEditingControl = CType(DataGridView.EditingControl, NumericUpDownEditingControl)
        Try
            ' A DBNull or non-numeric cell value, or a number outside 0 to 3, throws here. The
            ' spinner then starts from the cell's default new-row value.
            ctl.Value = CInt(Me.Value)
        Catch ex As Exception
            ctl.Value = CInt(Me.DefaultNewRowValue)
        End Try

    End Sub
    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing control that NumericUpDownCell uses.
            Return GetType(NumericUpDownEditingControl)
        End Get

    End Property
    ''' <summary>
    ''' Integer tells the grid to parse committed text such as "2" back into an Integer cell value.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Return the type of the value that NumericUpDownCell contains.
            Return GetType(Integer)
        End Get

    End Property
    ''' <summary>
    ''' 1 lies inside the spinner's 0 to 3 range, so the fallback in InitializeEditingControl can
    ''' always be assigned.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 1
        End Get

    End Property
End Class

''' <summary>
''' Spinner that the grid uses as its editing control; the fields below back the
''' IDataGridViewEditingControl properties that the grid sets and reads.
''' </summary>
Class NumericUpDownEditingControl
    Inherits NumericUpDown
    Implements IDataGridViewEditingControl
    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        ' Maximum is set before Minimum, and with the default Value of 0 both assignments stay
        ' valid; any later Value outside 0 to 3 throws.
        Me.Maximum = 3
        Me.Minimum = 0
    End Sub
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Gives the text of the spinner value, such as "2", which the grid parses into the
            ' Integer cell value.
            Return Me.Value.ToString()
        End Get
        Set(ByVal value As Object)
            ' Only a boxed Integer is applied; a String or any other type leaves the spinner
            ' unchanged.
            If TypeOf value Is Integer Then
                'Return a value of the appropriate type.
                Me.Value = New System.Decimal(Integer.Parse(CType(value, String)))
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Value.ToString()
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        ' The back colour ignores the cell style and is light green whenever the control is
        ' editing.
        Me.BackColor = Color.LightGreen
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the NumericUpDown handle the keys listed.
        Select Case key And Keys.KeyCode
            Case Keys.Up, Keys.Down
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' No preparation needed when a DataGridView requests for edit. 
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The control's size and position don't depend on its value.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Me.Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell have changed.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)

        MyBase.OnValueChanged(eventargs)
    End Sub

End Class
