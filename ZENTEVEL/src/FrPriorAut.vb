' Shows prior authorization records in a grid, either for one patient or for all, and opens a
' separate edit dialog to view, add or edit them, with delete handled here after a confirmation.
' Construction runs FormNew, which loads rows through LoadData, binds the grid in GridInit,
' applies access rights and lays out the controls. LoadData adds display-only columns computed for
' each row, and the grid shows those instead of the raw fields. IsGridFilled keeps RePos from
' resizing columns until the grid is bound. Deletion asks Main.RF to refresh, and when the handle
' is destroyed the data view is released and the form is passed to Main.RF.Close.
Imports System.Math
Imports ExtAPI
Imports ExtAPI.Utils

Public Class FrPriorAut
    Inherits bsFormRf
    Public IdCur As Integer = 0
    Public IdPatient As Integer = 0
    Public PatientFullName As String = ""
    ''' <summary>
    ''' Set by AddItem and public so a caller can read them after the dialog closes; they are true
    ''' and nonzero only when a patient is set and the edit dialog returned OK.
    ''' </summary>
    Public IsAddedNewPriorForPatient As Boolean = False
    Public IdAddedNewPriorForPatient As Integer
    Dim dvPriorAut As DataView
    ''' <summary>
    ''' False until the grid is bound; RePos runs during FormNew and on every resize, and only
    ''' resizes columns when this is True.
    ''' </summary>
    Dim IsGridFilled As Boolean = False

    ''' <summary>
    ''' These flags are never changed in this class; RePos lays out the buttons whose flag is True
    ''' and hides and disables the rest.
    ''' </summary>
    Dim IsAddButton As Boolean = True
    Dim IsDeleteButton As Boolean = True
    Dim IsEditButton As Boolean = True

    Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' The patient fields are assigned before FormNew runs, because FormNew uses IdPatient for the
    ''' title and LoadData uses it to filter the query.
    ''' </summary>
    Sub New(ByVal nIdPatient As Integer, ByVal sPatientFullName As String)
        IdPatient = nIdPatient
        PatientFullName = sPatientFullName
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        IsUseDataPriorAut = True
        If IdPatient > 0 Then
            Me.Text = "Prior Authorization for " & PatientFullName
        Else
            Me.Text = "Prior Authorization"
        End If
        SetSize(550, 300, 500, 138)

        PcUgol.Image = Main.IC.Ugol

        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()

        ' If LoadData returns False, the grid stays unbound and IsGridFilled stays False.
        If LoadData() Then
            GridInit()
        End If

        SetControls()

        RePos()
        Main.WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The wait cursor set at the start of FormNew is only reset here, once the form is shown.
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Without ENSETUP access, the edit button becomes View and Add and Delete are disabled,
        ' but rows can still be opened.
        If Main.SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
    End Sub

    Private Sub Grid1DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' CurrentRowIndex is -1 when no row is selected, for example on an empty grid.
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAddClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEditClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Pressing Enter on a selected row opens it, the same as a double click.
        If e.KeyChar = ControlChars.Cr AndAlso Grid1.CurrentRowIndex <> -1 Then
            EditItem()
        End If
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The two queries differ only in the patient filter; the left outer join keeps authorizations
    ''' with no matching patient, and nvl turns their missing names into empty strings.
    ''' </summary>
    Private Function LoadData() As Boolean
        If IdPatient > 0 Then
            dvPriorAut = Main.DM.GetData("select PRIORAUT.*, nvl(PATIENT1.FIRSTNAME,'') as FIRSTNAME, nvl(PATIENT1.LASTNAME,'') as LASTNAME from PRIORAUT LEFT outer JOIN PATIENT1 on PRIORAUT.IDPATIENT=PATIENT1.ID where PRIORAUT.IDPATIENT=" & IdPatient.ToString() & " order by CODE")
        Else
            dvPriorAut = Main.DM.GetData("select PRIORAUT.*, nvl(PATIENT1.FIRSTNAME,'') as FIRSTNAME, nvl(PATIENT1.LASTNAME,'') as LASTNAME from PRIORAUT LEFT outer JOIN PATIENT1 on PRIORAUT.IDPATIENT=PATIENT1.ID order by CODE")
        End If

        If dvPriorAut Is Nothing Then
            Return False
        End If
        dvPriorAut.Table.TableName = "PRIORAUT"
        ' The underscore columns are added after the fetch and hold display text only.
        dvPriorAut.Table.Columns.Add("_VISITED")
        dvPriorAut.Table.Columns.Add("_STATUS")
        dvPriorAut.Table.Columns.Add("_PATIENT")
        dvPriorAut.Table.Columns.Add("_MAXDATE")
        Dim rowv As DataRowView
        For Each rowv In dvPriorAut
            rowv("_MAXDATE") = Main.FieldDateToString(rowv("MAXDATE"))
            ' For example, VISITED 3 and MAXVISITS 10 give "3 of 10".
            rowv("_VISITED") = CInt(rowv("VISITED")).ToString.Trim & " of " & CInt(rowv("MAXVISITS")).ToString.Trim
            ' An IDPATIENT of zero or less gives an empty patient column.
            If CInt(rowv("IDPATIENT")) > 0 Then
                rowv("_PATIENT") = Main.DM.Patient.GetFullName(rowv)
            Else
                rowv("_PATIENT") = ""
            End If
            If CBool(rowv("ISDISABLED")) = True Then
                rowv("_STATUS") = "Disabled"
            Else
                rowv("_STATUS") = ""
            End If
        Next
        rowv = Nothing
        dvPriorAut.Sort = "[CODE]"

        Return True
    End Function

    Private Sub GridInit()
        ' The mapping name matches the table name set in LoadData, so the column styles below
        ' apply to this view.
        Grid1.TableStyles(0).MappingName = "PRIORAUT"
        ' The ID column has width 0, so it is hidden, but EditItem and DeleteItem read it as
        ' column 0.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Authorization Code", 150)
        Grid1.AddTextColumn("_VISITED", "# of Visits", 60)
        Grid1.AddTextColumn("_MAXDATE", "Expires", 70)
        Grid1.AddTextColumn("_STATUS", "Status", 60)
        Grid1.AddTextColumn("_PATIENT", "Patient", 100, 1000)

        Grid1.DataSource = dvPriorAut

        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

    Public Sub EditItem()
        ' The ID comes from hidden column 0; rows with an ID of zero or less are ignored, and the
        ' grid is not reloaded here after the dialog closes.
        Dim nItemID As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If nItemID > 0 Then
            Dim frItem As New FrPriorAutEdit(nItemID, IdPatient, PatientFullName)
            frItem.ShowDialog()
            frItem.Dispose()
        End If
    End Sub

    Public Overrides Sub ReLoadData()
        ' IsGridFilled is cleared during the reload so layout skips column resizing; it stays
        ' False if LoadData fails.
        IsGridFilled = False
        If LoadData() Then
            Grid1.TableStyles(0).MappingName = "PriorAut"

            Grid1.DataSource = dvPriorAut

            Grid1.SelectRow(0)

            IsGridFilled = True
        End If
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()

        ' nY puts every button 3 pixels above the bottom edge of the client area.
        Dim nY As Integer = Me.ClientSize.Height - BtClose.Height - 3
        Dim nLeft As Integer = 5

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        'BtEdit
        If IsEditButton = True Then
            BtEdit.Left = nLeft
            BtEdit.Top = nY
            ' Each visible button moves nLeft on by its width plus a 5 pixel gap, so Edit, Add and
            ' Delete line up from the left in that order.
            nLeft += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        'BtAdd
        If IsAddButton = True Then
            BtAdd.Left = nLeft
            BtAdd.Top = nY
            nLeft += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        'BtDelete
        If IsDeleteButton = True Then
            BtDelete.Left = nLeft
            BtDelete.Top = nY
            nLeft += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        'BtClose

        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        ' Close is aligned to the right edge, apart from the other buttons.
        BtClose.Top = nY

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        ' The box height leaves room for the button row; the 11 pixels cover the top offset and
        ' the gap above the buttons.
        BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        'columns width
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If

        Me.ResumeLayout(False)
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Every resize repeats the full layout.
        RePos()
    End Sub

    Public Sub AddItem()
        ' An ID of 0 opens the edit dialog for a new record.
        Dim frItem As New FrPriorAutEdit(0, IdPatient, PatientFullName)
        If frItem.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The saved ID is recorded only in patient mode; in every other case both fields are
            ' reset.
            If IdPatient > 0 Then
                IsAddedNewPriorForPatient = True
                IdAddedNewPriorForPatient = frItem.IdSavedPriorForPatient
            Else
                IsAddedNewPriorForPatient = False
                IdAddedNewPriorForPatient = 0
            End If
        Else
            IsAddedNewPriorForPatient = False
            IdAddedNewPriorForPatient = 0
        End If
        frItem.Dispose()
    End Sub

    Public Sub DeleteItem()
        Dim nItemID As Integer
        ' The confirmation text joins grid columns 1 and 2, the authorization code and the visits
        ' text.
        Dim sItemName As String = Main.ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim nAns As Integer

        nItemID = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If nItemID > 0 Then
            nAns = MsgBox("Delete Authorization Code: " & sItemName & " ?", Main.CStl(292), "Delete")
            ' Main.C_MB_YES is the result compared against the MsgBox answer.
            If nAns = Main.C_MB_YES Then
                Main.DM.PriorAut.DeleteRowById(nItemID)

                ' No local reload is done here; the refresh is requested through Main.RF instead.
                Main.RF.RefreshData(Main.RF.C_PriorAut, 1)
            End If
        End If
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound before the table is cleared, so it is not tied to the rows being
        ' removed.
        Grid1.DataSource = Nothing
        dvPriorAut.Table.Clear()
        dvPriorAut = Nothing

        Main.RF.Close(Me)
    End Sub
End Class
