Public Class FrDocsSelectPat
    Inherits bsFormRf

    ''' <summary>
    ''' Not created in this form; BtNextClick clears it and fills it with the ID of every checked
    ''' row, so it must already hold a list when Next is pressed.
    ''' </summary>
    Public IdPatients As ArrayList
    ''' <summary>
    ''' Set only at the end of GridInit so RePos, which also runs from FormNew and from Resize,
    ''' resizes columns only once they exist.
    ''' </summary>
    Private IsGridFilled As Boolean
    Private dvPatient As DataView

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Этот вызов является обязательным для конструктора форм Windows Forms.
        InitializeComponent()

        Me.FormNew()


    End Sub

#End Region

    ''' <summary>
    ''' The wait cursor set here stays until FormShown resets it; data is loaded and the grid bound
    ''' before RePos lays out the controls.
    ''' </summary>
    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        Text = "Select Patient"
        SetSize(660, 495, 650, 138)
        PcUgol.Image = Main.IC.Ugol
        Left += Main.GetRandPos()
        Top += Main.GetRandPos()
        If LoadData() Then
            GridInit()
        End If
        RePos()
        ResumeLayout(False)
        Main.WaitDelete()
    End Sub

    ''' <summary>
    ''' Column 1 is PAN, because column 0 holds the check box, so focus lands on a text cell of the
    ''' current row.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Grid1.CurrentRowIndex >= 0 Then
            Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        End If
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' IDs are collected in view order, which GridInit sorts by last name.
    ''' </summary>
    Private Sub BtNextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtNext.Click
        If Main.DM.IsSomeSelected(dvPatient) Then
            IdPatients.Clear()
            Dim i As Integer
            For i = 0 To dvPatient.Count - 1
                If CType(dvPatient.Item(i)("_SELECT"), Boolean) Then _
               IdPatients.Add(CType(dvPatient.Item(i)("ID"), Integer))
            Next i
            DialogResult = DialogResult.OK
            Close()
        Else
            MessageBox.Show("Please select patients.", Main.C_ZENTEVEL, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Adds an unbound _SELECT column, unchecked on every row, and turns missing insurance codes
    ''' into empty strings so the grid shows blanks; it always returns True.
    ''' </summary>
    Private Function LoadData() As Boolean
        ' Left joins keep patients with no active primary or secondary insurance; their code then
        ' comes back as DBNull.
        dvPatient = Main.DM.GetData("select PATIENT1.ID,PATIENT1.PAN,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1._DOB," + _
                                    "PATIENT1._PROVIDER,PI.CODE AS _INSURANCE,SI.CODE AS _SECONDARY from PATIENT1 left join " + _
                                    "INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                    "left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and " + _
                                    "SINS.ISACTIVE left join INSUR PI on PINS.IDINSUR=PI.ID left join INSUR SI on SINS.IDINSUR=SI.ID order by PATIENT1.LASTNAME")
        dvPatient.Table.Columns.Add("_SELECT", GetType(System.Boolean))
        Dim dRow As DataRow
        For Each dRow In dvPatient.Table.Rows
            dRow("_SELECT") = False
            If TypeOf dRow("_INSURANCE") Is DBNull Then
                dRow("_INSURANCE") = ""
            End If
            If TypeOf dRow("_SECONDARY") Is DBNull Then
                dRow("_SECONDARY") = ""
            End If
        Next
        dRow = Nothing

        Return True
    End Function

    ''' <summary>
    ''' The table style only applies when its MappingName equals the bound table's name. The ID
    ''' column has width 0, so it stays in the view for BtNextClick but is not visible.
    ''' </summary>
    Protected Sub GridInit()
        Grid1.TableStyles(0).MappingName = dvPatient.Table.TableName
        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("PAN", "PAN", 65)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 110)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 80)
        Grid1.AddTextColumn("_SECONDARY", "Secondary", 80)
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True
        dvPatient.Sort = "[LASTNAME]"
        ' No new-row line: mono's grid would edit it on focus when there is no patient.
        dvPatient.AllowNew = False
        Grid1.DataSource = dvPatient
        Grid1.DataSource = dvPatient
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' With a client height of 460 and a button height of 23, the buttons sit at Y1 = 434 and the
    ''' grid box gets 460 - 23 - 11 = 426 pixels.
    ''' </summary>
    Public Overrides Sub RePos()
        SuspendLayout()
        Dim Y1 As Integer = ClientSize.Height - BtClose.Height - 3
        Dim X1 As Integer = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Y1
        BtNext.Left = BtClose.Left - BtNext.Width - 5
        BtNext.Top = Y1
        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        ' Before GridInit has run there are no columns to resize.
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Unbinding the grid on dispose leaves it holding no reference to dvPatient.
    ''' </summary>
    Private Sub FormDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Grid1.DataSource = Nothing
    End Sub

End Class
