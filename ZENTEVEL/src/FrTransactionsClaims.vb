Partial Public Class FrTransactionsClaims
    Inherits bsFormRf

    ''' <summary>
    ''' View over the claim query result. LoadData replaces it on every load, and the grid is bound
    ''' to it.
    ''' </summary>
    Private dvClaims As DataView
    ''' <summary>
    ''' Only the two-argument constructor sets this. LoadData reads PAN, _DOB and the full name from
    ''' it directly.
    ''' </summary>
    Private rwPatient As DataRow

    Private IdPatient As Integer        'Current patient id
    ''' <summary>
    ''' GridInit sets this to True. Until then RePos skips Grid1.ResizeColumns, because Resize can
    ''' fire before the columns are added.
    ''' </summary>
    Private IsGridFilled As Boolean = False

    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()
        _New()
    End Sub

    ''' <summary>
    ''' Both fields are assigned before _New, because FormNew calls LoadData, which needs the
    ''' patient id and row.
    ''' </summary>
    Public Sub New(ByVal nIdPatient As Integer, ByVal rw As DataRow)
        MyBase.New()
        IdPatient = nIdPatient
        rwPatient = rw
        _New()
    End Sub

    'Initializing
    Private Sub _New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        ' Continue initializing your components here.
        Me.Cursor = Cursors.WaitCursor
        ' Layout stays suspended so that sizing, the random offset and RePos are applied together
        ' when ResumeLayout runs at the end.
        Me.SuspendLayout()

        Me.SetSize(555, 495, 545, 198)

        ' Random offset to positioning Form
        Left += GetRandPos() : Top += GetRandPos()

        PcUgol.Image = IC.Ugol

        ' The grid is configured only when the query returns a view. Otherwise GridInit is skipped
        ' and IsGridFilled stays False.
        If LoadData() Then
            GridInit()
        End If

        Me.RePos()
        WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The wait cursor set in FormNew is cleared only here, once the form is actually shown.
        Me.Cursor = Cursors.Default
        Me.Grid1.Focus()
    End Sub

    Private Sub SetControls()
    End Sub

    ''' <summary>
    ''' Opens the claim under the current row in a modal FrTransactionsClaim. It passes the hidden
    ''' ID from grid column 0 and the text of grid column 1, which GridInit fills from _DOS.
    ''' </summary>
    Public Sub ShowClaim()
        Dim nIdClaim As Integer
        Me.Cursor = Cursors.WaitCursor
        If Grid1.CurrentRowIndex > -1 Then
            nIdClaim = CType(Grid1.Item(Grid1.CurrentRowIndex, 0), Integer)
            ' Ids of zero or less are ignored, so no dialog opens.
            If nIdClaim > 0 Then
                Dim isChanged As Boolean
                Dim iForm As New FrTransactionsClaim(IdPatient, nIdClaim, CStr(Grid1.Item(Grid1.CurrentRowIndex, 1)))
                ' The cursor is restored while the modal dialog is open and set back to wait
                ' afterwards.
                Me.Cursor = Cursors.Default
                iForm.ShowDialog()
                Me.Cursor = Cursors.WaitCursor
                ' The changed flag is read before Dispose, while the dialog object is still
                ' usable.
                isChanged = iForm.IsDataChanged
                iForm.Dispose()
                If isChanged Then
                    ' The recalculation runs before LoadData, so the reload reads the claim after
                    ' it has been recalculated.
                    Main.DM.CalcClaimPaynAdjFlags(nIdClaim)
                    If LoadData() Then
                        ' LoadData builds a new view, so the grid must be rebound or it keeps
                        ' showing the old rows.
                        Grid1.DataSource = dvClaims
                    End If
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOpen.Click
        ShowClaim()
    End Sub

    'Add keys events for Grid
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter (character 13) opens the selected claim, the same as BtOpen.
        If e.KeyChar = Chr(13) Then ShowClaim()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' A double-click with no current row does nothing.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ShowClaim()
        Me.Cursor = Cursors.Default
    End Sub


    ' Load tables from Database
    Private Function LoadData() As Boolean
        Me.LbPAN.Text = rwPatient.Item("PAN")
        Me.LbPatient.Text = Main.DM.Patient.GetFullName(rwPatient)
        Me.LbDOB.Text = rwPatient.Item("_DOB")

        ' One row per claim. SERVFROM and SERVFROM2 are the earliest and latest service dates
        ' among the claim's transactions. Left joins keep claims that have no active Primary or
        ' Secondary insurance, no transactions or no matching physician, leaving those columns
        ' null.
        dvClaims = Main.DM.GetData("select CLAIMS.ID, PI.CODE as PICODE, SI.CODE as SICODE, PHYS.LASTNAME as PHYSLNAME, PHYS.FIRSTNAME as PHYSFNAME, PATIENT2.NOINSUR, CLAIMS.PAID, CLAIMS.BALANCE, min(TRANSACT.SERVFROM) as SERVFROM, max(TRANSACT.SERVFROM) as SERVFROM2 from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS left join INSUR PI on PINS.IDINSUR = PI.ID left join INSUR SI on SINS.IDINSUR = SI.ID left join PHYS on INT(PHYS.ID) = INT(CLAIMS.IDRENDPROV) order by CLAIMS.ID where CLAIMS.IDPATIENT=" & IdPatient.ToString & " group by 1,2,3,4,5,6,7,8")
        If dvClaims Is Nothing Then Return False
        ' These are display-only columns. UpdateFields derives them from the queried columns.
        dvClaims.Table.Columns.Add("_DOS")
        dvClaims.Table.Columns.Add("_DOSTO")
        dvClaims.Table.Columns.Add("_RENDPROV")
        dvClaims.Table.Columns.Add("_INSURANCE")
        dvClaims.Table.Columns.Add("_SECONDARY")
        dvClaims.Table.Columns.Add("_STATUS")

        ' The new columns start as DBNull, so both insurance columns are blanked first.
        ' UpdateFields then sets them again for every row.
        For Each r As DataRow In dvClaims.Table.Rows
            If TypeOf (r("_INSURANCE")) Is System.DBNull Then r("_INSURANCE") = ""
            If TypeOf (r("_SECONDARY")) Is System.DBNull Then r("_SECONDARY") = ""
        Next

        UpdateFields()

        IsAddButton = False
        IsDeleteButton = False

        Return True
    End Function

    Private Sub UpdateFields()
        For Each r As DataRow In dvClaims.Table.Rows
            r("_DOS") = FieldDateToString(r("SERVFROM"))
            r("_DOSTO") = FieldDateToString(r("SERVFROM2"))
            ' A single-day claim has equal strings, for example both dates the same, so To DoS is
            ' shown blank.
            If CType(r("_DOS"), String) = CType(r("_DOSTO"), String) Then
                r("_DOSTO") = ""
            End If

            ' A patient flagged NOINSUR shows "Patient" as primary and no secondary, whatever
            ' insurance codes the query found.
            If CType(r("NOINSUR"), Boolean) Then
                r("_INSURANCE") = "Patient"
                r("_SECONDARY") = ""
            Else
                If TypeOf (r("PICODE")) Is System.DBNull Then
                    r("_INSURANCE") = ""
                Else
                    r("_INSURANCE") = r("PICODE")
                End If
                If TypeOf (r("SICODE")) Is System.DBNull Then
                    r("_SECONDARY") = ""
                Else
                    r("_SECONDARY") = r("SICODE")
                End If
            End If

            ' A null name part converts to an empty string. With no physician the result is just
            ' ", ".
            r("_RENDPROV") = r("PHYSLNAME").ToString.Trim & ", " & r("PHYSFNAME").ToString.Trim
            ' Or evaluates both sides. A balance of 0 with PAID False gives Closed, and a balance
            ' of 25.00 with PAID False gives Open.
            If CType(r("BALANCE"), Decimal) = 0 Or CType(r("PAID"), Boolean) Then
                r("_STATUS") = "Closed"
            Else
                r("_STATUS") = "Open"
            End If
        Next
    End Sub

    Private Sub GridInit()
        ' The table style applies only when its mapping name equals the bound table's name.
        Grid1.TableStyles(0).MappingName = dvClaims.Table.TableName
        ' Width 0 hides the ID column, but ShowClaim still reads it as column 0.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("_DOS", "DoS", 65)
        Grid1.AddTextColumn("_DOSTO", "To DoS", 65)
        Grid1.AddTextColumn("_RENDPROV", "Rendering Provider", 150)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 80)
        Grid1.AddTextColumn("_SECONDARY", "Secondary", 80)
        Grid1.AddTextColumn("_STATUS", "Status", 60, 1000)

        Grid1.DataSource = dvClaims

        ' The first row is preselected so that Enter and Open work without clicking first.
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub     'Resize Event

    Public Overrides Sub RePos()
        Dim ButtonTop, TextLeft As Integer
        Me.SuspendLayout()

        ' Both buttons sit 3 pixels above the bottom edge of the client area.
        ButtonTop = ClientSize.Height - BtClose.Height - 3
        TextLeft = 5

        'Right Bottom Corner
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        'Left 
        Lb2.Left = 5
        Lb2.Top = 5
        Lb1.Left = 5
        Lb1.Top = 25
        Label1.Left = 5
        Label1.Top = 45

        'Right
        LbPAN.Left = 50
        LbPAN.Top = 5
        LbPatient.Left = 50
        LbPatient.Top = 25
        LbDOB.Left = 50
        LbDOB.Top = 45

        BtOpen.Left = TextLeft : BtOpen.Top = ButtonTop

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = ButtonTop

        BxGrid.Left = 5 : BxGrid.Top = 65
        BxGrid.Width = ClientSize.Width - 10
        ' The grid box starts below the three header label rows at top 65, and leaves room for the
        ' buttons beneath it.
        BxGrid.Height = ClientSize.Height - 105

        Grid1.Left = 10
        ' The grid is inset 5 pixels inside the box on each side, hence the 10-pixel reductions.
        Grid1.Top = BxGrid.Top + 5
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub     'RePos()

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        RF.Close(Me)
    End Sub
End Class
