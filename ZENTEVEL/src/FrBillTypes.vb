' Lists billing types in a grid and opens the add, edit, delete and in-use actions for the
' selected row. LoadData takes a data view from DM.BillTypes, sorted by code, and GridInit binds
' it to Grid1. The handlers then read the current row's cells by column position: 0 is the Id, 1
' is the code and 2 is the description. RePos lays out the buttons, box and grid again whenever
' the form resizes.
#Region " Option & Imports "

Option Strict On
Option Explicit On 

#End Region

Public Class FrBillTypes
    Inherits bsFormRf

#Region " Private Fields "
    ''' <summary>
    ''' Filled by LoadData and bound as the grid's DataSource. It stays Nothing if DM.BillTypes
    ''' returns no view.
    ''' </summary>
    Private dvBilltypes As DataView

#End Region

#Region " Form Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub

#End Region

#Region " Form Initialize "

    Private Sub FormNew()

        SetSize(500, 380, 485, 138)

        ' The grid is only set up when a view exists, because GridInit binds to it. RePos still
        ' runs so the layout is right with an empty grid.
        If LoadData() Then
            GridInit()
        End If

        RePos()

        WaitDelete()
    End Sub

#End Region

#Region " FORM EVENTS "

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default


        'GRID: Permet de gerer le SELECT AUTO lorsque l'on affiche la Grille
        Grid1.Focus()

    End Sub

#End Region

#Region " Form Load "

    Private Function LoadData() As Boolean

        dvBilltypes = DM.BillTypes.GetDataView()
        If dvBilltypes Is Nothing Then Return False
        ' The grid shows rows in CODE order, whatever order the data source gives.
        dvBilltypes.Sort = "[CODE]"

        Return True
    End Function

    Private Sub GridInit()

        ' The column order added below sets the indices that every handler reads through
        ' Grid1.Item: 0 is ID, 1 is CODE and 2 is NAME.
        Grid1.TableStyles(0).MappingName = "BILLTYPES"
        ' A width of 0 hides the Id, but its value can still be read for edit, delete and in-use.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 60)
        Grid1.AddTextColumn("NAME", "Description", 50, 1000)

        Grid1.DataSource = dvBilltypes

        Grid1.SelectRow(0)
    End Sub

#End Region

#Region " FORM RESIZE "

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
     End Sub

    Public Overrides Sub RePos()
        SuspendLayout()

        Dim x As Int32
        Dim y As Int32
        ' Every button shares the Close button's height for its top. For example, a client height
        ' of 350 and a button height of 23 give y = 324.
        y = ClientSize.Height - BtClose.Height - 3
        ' Buttons are packed left to right with a 5 pixel gap. With widths of 75, BtAdd starts at
        ' 85 and BtDelete at 165.
        x = 5

        BtEdit.Left = x : BtEdit.Top = y : x += BtEdit.Width + 5
        BtAdd.Left = x : BtAdd.Top = y : x += BtAdd.Width + 5
        BtDelete.Left = x : BtDelete.Top = y : x += BtDelete.Width + 5
        BtInUse.Left = x : BtInUse.Top = y

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The box bottom ends at ClientHeight - BtClose.Height - 6. This leaves a 3 pixel gap
        ' above the button row.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        Grid1.ResizeColumns()
        ' Passing False applies no pending layout, since every position above is set directly.
        ResumeLayout(False)
    End Sub

#End Region

#Region " ITEMS ADD DELETE EDIT "

    Public Sub EditItem()

        ' Only a positive Id opens the modal editor, which is disposed once it closes.
        Dim billTypeId As Integer = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))

        If billTypeId > 0 Then
            Dim o As New FrBillTypesEdit(billTypeId)
            o.ShowDialog()
            o.Dispose()
        End If

    End Sub

    Public Sub AddItem()
        Dim x As New FrBillTypesEdit
        x.ShowDialog()
        x.Dispose()
    End Sub

    Public Sub DeleteItem()
        Dim m As Integer
        Dim billTypes As String
        Dim billTypeId As Integer

        ' The trimmed CODE from column 1 names the item in the confirmation prompt.
        billTypes = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString.Trim
        billTypeId = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))

        If billTypeId > 0 Then
            m = MsgBox("Delete Billing type " + billTypes + " ?", CStl(vbYesNo + vbQuestion + vbDefaultButton2 + vbApplicationModal), "Delete Billing Type")
            ' The row is removed from DM.BillTypes only when the user answers Yes.
            If m = C_MB_YES Then
                DM.BillTypes.DeleteRowById(billTypeId)
            End If
        End If


    End Sub

#End Region

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        ' A CurrentRowIndex of -1 means no row is selected. Reading cells then would fail, so the
        ' click is ignored.
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtInUse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Return

        Dim FieldsList As String = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim Message As String = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString
        ' The table name, the row's Id and its code text are handed to DM.ShowDataInUse.
        Dim Id As Integer = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))

        Cursor = Cursors.WaitCursor
        DM.ShowDataInUse("BILLTYPES", Id, Message)
        Cursor = Cursors.Default
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter on a selected row opens the editor, like a double-click, but without the wait
        ' cursor.
        If e.KeyChar = ChrW(Keys.Enter) AndAlso Grid1.CurrentRowIndex <> -1 Then EditItem()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Escape Then
            Me.Close()
            ' Returning True marks Escape as handled, so the base class never processes it.
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
