' Shows the patients visible under the current user filter in a grid with a checkbox column, so
' the user can pick patients and an optional service-date range for the patient ledger report. The
' constructor runs FormNew, which calls LoadData to read saved report parameters and query
' patients, then GridInit to bind the view, then RePos for layout. On print, the dates are checked
' and saved, and the IDs of checked rows are collected into Params before the report runs.
' IsGridFilled stops RePos from resizing columns before the grid is bound.
#Region " Imports "
Imports ZENTEVEL.Interfaces
#End Region


Public Class FrRptPatientLedger : Inherits bsFormRf


#Region " Windows Form Designer generated code "

#Region "Constructors, Dispose"
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub

#End Region

#End Region

#Region " Private Members "
    ''' <summary>
    ''' Set only at the end of GridInit; RePos checks it because resize events can fire before the
    ''' grid has columns.
    ''' </summary>
    Private IsGridFilled As Boolean
    Private dvPatient As DataView
    Private Params As RptPatientLedger.RptParams
#End Region

#Region " Private Event Handlers: Buttons, Form "

    Private Sub FormNew()
        ' The wait cursor set here stays until FormShown puts back the default.
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        Me.Text = "Select Patient"
        SetSize(650, 495, 640, 138)
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        PcUgol.Image = IC.Ugol

        ' LoadData returns True on every path shown, so GridInit always runs.
        If LoadData() Then GridInit()

        RePos()

        WaitDelete()
        ResumeLayout(False)

    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Grid1.CurrentRowIndex >= 0 Then
            ' Column 0 is the checkbox, so focus starts on the PAN column of the current row.
            Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        End If
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtPrintClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click

        'Validate Dates
        If TxFrom.Value <> EMPTYDATE And TxTo.Value = EMPTYDATE Then
            TxTo.Focus()
            Exit Sub
        End If
        If TxFrom.Value = EMPTYDATE And TxTo.Value <> EMPTYDATE Then
            TxFrom.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value

        ' For example, From and To both set gives IsServDate True; both empty gives False, so no
        ' date range is applied.
        If Params.ReportFrom <> EMPTYDATE And Params.ReportTo <> EMPTYDATE Then Params.IsServDate = True Else Params.IsServDate = False

        ' Parameters are saved before IdPatients is filled in, and whether or not any patient is
        ' checked.
        RP.SaveRptPatientLedgerParams(Params)

        If DM.IsSomeSelected(dvPatient) Then

            Params.IdPatients = New ArrayList

            For CntRow As Integer = 0 To dvPatient.Count - 1
                ' Rows are walked through the view, not the table, so the IDs follow the view's
                ' LASTNAME sort.
                If CBool(dvPatient(CntRow)("_SELECT")) Then
                    Params.IdPatients.Add(CInt(dvPatient(CntRow)("ID")))

                End If
            Next

            With New RptPatientLedger(Params)
                .RunReport()
            End With

            Cursor = Cursors.Default
            Close()

        Else
            'no patient selected
            Cursor = Cursors.Default
            MessageBox.Show("Please select patients to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub TxFrom_ValueChanged() Handles TxFrom.ValueChanged
        ' Fills an empty To with the From date so a range is never left half set.
        If TxTo.Value = EMPTYDATE Then TxTo.Value = TxFrom.Value
    End Sub

#End Region

#Region " Load Data "

    Private Function LoadData() As Boolean
        Params = RP.LoadRptPatientLedgerParams
        ' The left joins keep patients with no active primary or secondary insurance; their
        ' insurance codes come back as DBNull.
        dvPatient = DM.GetData("select PATIENT1.ID,PAN,str(val(PAN),10,0) as PANNUM,PATIENT1.LASTNAME,FIRSTNAME,_DOB,_PROVIDER,PI.CODE AS _INSURANCE,SI.CODE AS _SECONDARY" + _
                                                " from PATIENT1 join PATIENT2 on PATIENT1.ID=PATIENT2.ID" + _
                                                " left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE" + _
                                                " left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" + _
                                                " left join INSUR PI on PINS.IDINSUR = PI.ID" + _
                                                " left join INSUR SI on SINS.IDINSUR = SI.ID where PATIENT2.IDPHYSPROV" + SC.GetUserFilterIn + "order by PATIENT1.LASTNAME")


        ' _SELECT is added only on the client side; it holds the checkbox state and is read back
        ' in BtPrintClick.
        dvPatient.Table.Columns.Add("_SELECT", GetType(Boolean))

        Dim row As DataRow

        For Each row In dvPatient.Table.Rows
            row("_SELECT") = False
            ' DBNull insurance codes are replaced with empty strings so the grid shows blanks.
            If TypeOf row("_INSURANCE") Is DBNull Then row("_INSURANCE") = ""
            If TypeOf row("_SECONDARY") Is DBNull Then row("_SECONDARY") = ""
        Next
        row = Nothing

        ' TxFrom is set first; its ValueChanged may copy From into an empty To, but the next line
        ' then sets the saved To, so the saved value wins.
        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo

        Return True
    End Function

    Protected Sub GridInit()
        Grid1.TableStyles(0).MappingName = dvPatient.Table.TableName

        Grid1.AddBoolColumn("_SELECT", "", 20, False)

        If SI.IsPAN2 Then
            Grid1.AddTextColumn("PAN", "PAN", 65)
        Else
            Grid1.AddTextColumn("PAN", "PAN", 60, 60, HorizontalAlignment.Right)
        End If
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 110)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 80)
        Grid1.AddTextColumn("_SECONDARY", "Secondary", 80)
        ' Width 0 keeps ID bound but hidden; BtPrintClick reads it from the view.
        Grid1.AddTextColumn("ID", "Id", 0)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True

        Grid1.ReadOnly = True

        dvPatient.Sort = "[LASTNAME]"

        ' No new or deleted rows, so the view holds only the patients loaded.
        dvPatient.AllowNew = False
        dvPatient.AllowDelete = False


        Grid1.DataSource = dvPatient

        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

#End Region

#Region " Form ReSize "

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()

        Dim Lt As Integer
        Dim Tp As Integer

        ' With a client height of 400 and a button height of 23, the buttons sit at top 374, the
        ' group box is 366 high, and the grid is 316 high.
        Tp = ClientSize.Height - BtClose.Height - 3
        Lt = 5

        'lower right angle billet
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = Tp
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Tp

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        'grid
        Grid1.Left = 10
        Grid1.Top = 50
        Grid1.Width = BxGrid.Width - 10
        ' The grid starts 50 pixels down, leaving space above it inside the box.
        Grid1.Height = BxGrid.Height - 10 - 40


        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Unbinds the grid before the view reference is dropped.
        Grid1.DataSource = Nothing
        dvPatient = Nothing
    End Sub

#End Region

End Class
