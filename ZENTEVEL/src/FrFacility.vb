' Shows facility records in a grid sorted by facility name, with an added _SERVPLNAME column
' filled by matching IDSERVPL against the service-place NAME. The constructor loads the view,
' builds the grid columns once, applies the ENSETUP right and lays out the controls. ReLoadData
' later fetches a new view and rebinds the grid. Add, Edit, double-click and Enter pass a
' FrFacilityEdit to RF.Run, while Delete first checks CLAIMS usage and then asks for confirmation.
' IsGridFilled stops RePos from resizing grid columns until the grid is bound.
Option Strict On
Option Explicit On 

Imports System.Data

Public Class FrFacility
#Region "Variables"
    ''' <summary>
    ''' Replaced on every LoadData and used as Grid1's data source, so any rebind must follow a
    ''' fresh LoadData.
    ''' </summary>
    Private dvFacility As DataView

    ''' <summary>
    ''' Stays False until a view is bound, so resize events during construction or reload skip
    ''' Grid1.ResizeColumns.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' These three flags are never changed here, so every button is placed; a False flag would hide
    ''' and disable that button and let the following buttons move left into its slot.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#Region "Window Form Functions"

#Region "New Form procedures: New, Init (Placement, Grids, Combos...), ReInit"
    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        SetSize(550, 380, 550, 138)
        Left += GetRandPos()
        Top += GetRandPos()
        Text = "Facility Data"
        IsUseDataFacility = True
        PcUgol.Image = IC.Ugol
        ' Columns are added only when loading succeeds; otherwise the grid stays unbound and
        ' IsGridFilled stays False.
        If LoadData() Then GridInit()
        SetControls()
        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Resets the wait cursor that FormNew set during construction.
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
    Private Sub SetControls()
        ' Without the right, the Edit button is relabelled View but still opens FrFacilityEdit in
        ' C_EDIT mode, and Add and Delete are disabled.
        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess

    End Sub

#End Region

#Region "Controls functions"
    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub
    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        ' Grid columns 0, 1 and 2 are ID, CODE and FACILITY (see GridInit), so the title joins
        ' code and name.
        Dim sTitle As String = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 2))
        Dim lId As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        Cursor = Cursors.WaitCursor
        DM.ShowDataInUse("FACILITY", lId, sTitle)
        Cursor = Cursors.Default
    End Sub
    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub
    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub
    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub
    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Chr(13) is the Enter key, which acts like a double-click when a row is current.
        If e.KeyChar = Chr(13) AndAlso Grid1.CurrentRowIndex <> -1 Then EditItem()
    End Sub
#End Region

#Region "Functions to work with data on form"
    Public Overrides Sub ReLoadData()
        ' Cleared before reloading, so a RePos during the reload does not resize columns of a
        ' stale binding.
        IsGridFilled = False
        If LoadData() Then
            Grid1.TableStyles(0).MappingName = "Facility"
            Grid1.DataSource = dvFacility
            IsGridFilled = True
        End If
    End Sub

    Public Sub EditItem()
        Dim lId As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        ' Rows whose id is zero or negative are ignored.
        If lId > 0 Then
            Dim FrNewEdit As New FrFacilityEdit(C_EDIT, lId)
            RF.Run(FrNewEdit)
        End If
    End Sub
    Public Sub AddItem()
        Dim FrNewEdit As New FrFacilityEdit(C_NEW, 0)
        RF.Run(FrNewEdit)
    End Sub
    Public Sub DeleteItem()
        Dim ans As Integer
        Dim sTitle As String = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 2))
        Dim lId As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        If lId > 0 Then
            ' A facility referenced by any CLAIMS row through IDFACILITY cannot be deleted; for id
            ' 7 with such a claim, only the warning is shown.
            If DM.IsIdInUse(lId, "CLAIMS", "IDFACILITY") Then
                MsgBox("Cannot delete " & sTitle & " , data in use.", CStl(MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation), "Delete Facility")
                Exit Sub
            End If
            ' DefaultButton2 makes No the default, so pressing Enter cancels the deletion.
            ans = MsgBox("Delete Facility " & sTitle & " ?", CStl(MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question), "Delete Facility")
            If ans = C_MB_YES Then DM.Facility.DeleteRowById(lId)
        End If
    End Sub
    Public Function LoadData() As Boolean
        dvFacility = Nothing
        dvFacility = DM.Facility.GetDataView()
        If dvFacility Is Nothing Then Return False
        ' The derived name column must exist before FillFieldInTable writes to it, and sorting
        ' comes last, after the view is complete.
        If Not DM.Facility.AddColumn("_SERVPLNAME") Then Return False
        DM.ServPl.FillFieldInTable(dvFacility, "_SERVPLNAME", "IDSERVPL", "NAME")
        dvFacility.Sort = "[FACILITY]"
        Return True
    End Function


    Public Sub GridInit()
        Grid1.TableStyles(0).MappingName = "Facility"
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 50)
        Grid1.AddTextColumn("FACILITY", "Facility", 120, 1000)
        Grid1.AddTextColumn("MEDICAID", "Medicaid ID", 80)
        Grid1.AddTextColumn("MEDICARE", "Medicare ID", 70)
        Grid1.AddTextColumn("BLUEID", "Blue Shield ID", 90)
        Grid1.AddTextColumn("_SERVPLNAME", "Place of Service", 90, 120)

        Grid1.DataSource = dvFacility
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

#End Region


#End Region

#Region "Function:  Form Resize, Repos"

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()
        ' All buttons share one row 3 px above the bottom; for example, a client height of 350 and
        ' a button height of 23 give t = 324.
        Dim t As Integer = ClientSize.Height - BtClose.Height - 3
        Dim l As Integer = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            ' Buttons are placed left to right from x = 5 with 5 px gaps; with 75 px widths, Edit,
            ' Add, Delete and In Use land at 5, 85, 165 and 245.
            BtEdit.Left = l : BtEdit.Top = t : l += (BtEdit.Width + 5)
        Else
            BtEdit.Visible = False : BtEdit.Enabled = False
        End If
        If IsAddButton Then
            BtAdd.Left = l : BtAdd.Top = t : l += (BtAdd.Width + 5)
        Else
            BtAdd.Visible = False : BtAdd.Enabled = False
        End If
        If IsDeleteButton Then
            BtDelete.Left = l : BtDelete.Top = t : l += (BtDelete.Width + 5)
        Else
            BtDelete.Visible = False : BtDelete.Enabled = False
        End If
        BtInUse.Left = l : BtInUse.Top = t

        BtClose.Left = ClientSize.Width - BtClose.Width - 5 : BtClose.Top = t


        BxGrid.Left = 5 : BxGrid.Top = 5
        ' The box ends 11 px above the buttons; with a height of 350, the box is 316 high and
        ' Grid1 is 306.
        BxGrid.Width = ClientSize.Width - 10 : BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10 : Grid1.Height = BxGrid.Height - 10

        ' Column resizing is only done on a bound grid.
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Detaches the view from the grid before the form is passed to RF.Close.
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub

#End Region

End Class
