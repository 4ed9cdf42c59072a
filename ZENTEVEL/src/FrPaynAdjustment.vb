''' <summary>
''' Shows the unpaid service lines of one patient's open claims, grouped by claim, with an overall
''' balance and the patient portion above the grid. Construction runs FormNew, which calls LoadData,
''' then GridInit only if the load succeeded, then RePos. LoadData queries the service lines and
''' adds display columns. UpdateFields fills those columns and marks where each claim starts and
''' ends. LoadData then works out the balance of each claim and of all claims together. Opening a
''' row passes its claim id and IdPatient to FrPayNBill, and Batch opens FrPaynAdjBatch for the same
''' patient.
''' </summary>
Public Class FrPaynAdjustment
    Inherits bsFormRf

    Public IdPatient As Integer

    Public Sub New()
        _New()
    End Sub
    ''' <summary>
    ''' The id is assigned before _New because FormNew loads the data during construction; the
    ''' parameterless constructor leaves IdPatient at 0.
    ''' </summary>
    Public Sub New(ByVal nIdPatient As Integer)
        IdPatient = nIdPatient
        _New()
    End Sub
    Private Sub _New()
        InitializeComponent()
        FormNew()
    End Sub
    ''' <summary>
    ''' Set only at the end of GridInit, so RePos skips ResizeColumns when it runs before the grid
    ''' is configured or when LoadData failed.
    ''' </summary>
    Private IsGridFilled As Boolean = False

    Private nPatPortion As Decimal
    Private dvClaims As DataView

    Private PatDef As arPatDefaults.drPatDefault

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()

        Text = "Payments and Adjustments"
        SetSize(430, 320, 388, 241)
        Left += Main.GetRandPos()
        Top += Main.GetRandPos()

        IsUseDataPaynAdj = True

        PcUgol.Image = Main.IC.Ugol

        ' When LoadData returns False the grid stays unbound and unstyled, and IsGridFilled stays
        ' False.
        If LoadData() Then
            GridInit()
        End If

        SetControls()

        RePos()

        Main.WaitDelete()
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Restores the wait cursor set in FormNew once the form is actually visible.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        If Main.IsDev Then
            BtDiag.Visible = True
        Else
            BtDiag.Visible = False
        End If
    End Sub
    Private Sub BtDiagClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDiag.Click
        BtDiag.ShowPatientInfo(IdPatient)
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Return
        OpenItem()
    End Sub

    Private Sub BtOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOpen.Click
        If Grid1.CurrentRowIndex = -1 Then Return
        OpenItem()
    End Sub

    Private Sub BtBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBatch.Click
        Main.WaitShow()
        Dim Ch As New FrPaynAdjBatch(IdPatient)
        Main.RF.Run(Ch)
        Ch = Nothing
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If e.KeyChar = Chr(13) Then OpenItem()
    End Sub

    ''' <summary>
    ''' Enter on the grid is caught here before default dialog processing, and returning True
    ''' consumes it. The KeyPress handler covers Enter as well.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If ActiveControl Is Grid1 AndAlso keyData = Keys.Enter AndAlso Grid1.CurrentRowIndex >= 0 Then
            OpenItem()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function
    ''' <summary>
    ''' The grid is detached before reloading so it is never bound to the view that LoadData
    ''' replaces, then rebound to the new dvClaims.
    ''' </summary>
    Public Overrides Sub ReLoadData()
        Grid1.DataSource = Nothing
        LoadData()
        Grid1.DataSource = dvClaims
        Grid1.Refresh()
    End Sub

    Public Sub OpenItem()
        If Grid1.CurrentRowIndex < 0 Then Return

        Cursor = Cursors.WaitCursor
        ' Given the order of the Add calls in GridInit, column 3 is IDCLAIMS. A non-positive id
        ' opens nothing.
        Dim nIdClaim As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 3))
        If nIdClaim > 0 Then
            Dim Ch As New FrPayNBill(nIdClaim, IdPatient)
            Main.RF.Run(Ch)
            Ch = Nothing
        End If
        Cursor = Cursors.Default
    End Sub

    Private Function LoadData() As Boolean
        PatDef = Main.DM.GetPatientDefData(IdPatient)

        ' Rows are sorted by claim id and then by transaction id ("order by 2,1"). UpdateFields
        ' depends on that order to detect claim boundaries. Only claims with a nonzero balance
        ' that are not marked paid are included.
        dvClaims = Main.DM.GetData("select TRANSACT.ID, TRANSACT.IDCLAIMS, TRANSACT.SERVFROM, TRANSACT.IDDIAGNOS, DIAGNOS.CODE as _DIAGCODE, TRANSACT.IDPROCCODE, PROCCODE.CODE as _PROCCODE, TRANSACT.UNITSDAYS as UNIT from TRANSACT left join DIAGNOS on TRANSACT.IDDIAGNOS=DIAGNOS.ID left join PROCCODE on TRANSACT.IDPROCCODE=PROCCODE.ID where TRANSACT.IDCLAIMS in (select ID from CLAIMS where CLAIMS.BALANCE<>0 and !CLAIMS.PAID and CLAIMS.IDPATIENT=" & IdPatient.ToString.Trim & ") order by 2,1")
        If dvClaims Is Nothing Then Return False

        ' The display columns are added untyped and filled by UpdateFields. The raw columns stay
        ' in the table for later calculations.
        dvClaims.Table.Columns.Add("_DOS")
        dvClaims.Table.Columns.Add("_DIAG")
        dvClaims.Table.Columns.Add("_PROC")
        dvClaims.Table.Columns.Add("_UNITS")
        dvClaims.Table.Columns.Add("_ISFIRSTSERV")
        dvClaims.Table.Columns.Add("_ISLASTSERV")
        dvClaims.Table.Columns.Add("_BALANCE")

        UpdateFields()

        nPatPortion = 0
        ' The overall balance is the sum of TOTALCHARG over the same open claims, minus the sum of
        ' PAYNADJ amounts of the listed PNBTYPE values. For example, charges of 100 and 50 with 30
        ' paid show "$ 120.00".
        Dim dvTotalCharg As DataView = Main.DM.GetData("select ID as IDCLAIMS, TOTALCHARG from CLAIMS where IDPATIENT=" & IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID ")
        Dim amountTotalChar As Decimal = 0
        Dim row As DataRow
        For Each row In dvTotalCharg.Table.Rows
            amountTotalChar += CDec(row("TOTALCHARG"))
        Next
        Dim dvPayAdj As DataView = Main.DM.GetData("select IDCLAIMS, sum(AMOUNT) as AMOUNT from PAYNADJ where IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID) and PNBTYPE in (1,3,4,5,6,7) group by 1")
        Dim amountPayAdj As Decimal = 0
        For Each row In dvPayAdj.Table.Rows
            amountPayAdj += CDec(row("AMOUNT"))
        Next
        nPatPortion = Main.DM.GetPatPortionPatient(IdPatient)
        TxBalance.Text = "$ " & (amountTotalChar - amountPayAdj).ToString("###,##0.00")
        TxPatPortion.Text = "$ " & nPatPortion.ToString("###,##0.00")

        ' Only the first row of each claim gets a balance, and the other rows keep the empty
        ' string set by UpdateFields. For example, a claim charged 200 with PAYNADJ total 80 shows
        ' "120.00". A claim with no PAYNADJ row shows its full charge.
        For Each row In dvClaims.Table.Rows
            If CBool(row("_ISFIRSTSERV")) Then
                Dim idClaim As Integer = CInt(row("IDCLAIMS"))
                Dim totalCharg As Decimal = 0
                For Each r As DataRow In dvTotalCharg.Table.Rows
                    If CInt(r("IDCLAIMS")) = idClaim Then
                        totalCharg = CDec(r("TOTALCHARG"))
                        Exit For
                    End If
                Next
                For Each r As DataRow In dvPayAdj.Table.Rows
                    If CInt(r("IDCLAIMS")) = idClaim Then
                        totalCharg -= CDec(r("AMOUNT"))
                        Exit For
                    End If
                Next
                row("_BALANCE") = totalCharg.ToString("###,##0.00")
            End If
        Next
        ' The header labels come from the patient record and do not depend on the claim queries.
        row = Main.DM.Patient.GetRowById1(IdPatient)
        LbPan.Text = CStr(row("PAN"))
        LbName.Text = Main.DM.Patient.GetFullName(row)
        LbDOB.Text = CStr(row("_DOB"))

        Return True
    End Function
    Private Sub GridInit()
        ' The order of the Add calls sets the column indexes: ID 0, the last/first flags 1 and 2,
        ' IDCLAIMS 3, then DoS through Balance 4 to 8. OpenItem reads index 3 and the alignment
        ' line targets index 8. ID has width 0.
        Grid1.TableStyles(0).MappingName = dvClaims.Table.TableName

        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddColumnLastRowInGroup("_ISLASTSERV")
        Grid1.AddColumnFirstRowInGroup("_ISFIRSTSERV")
        Grid1.AddGroupColumn("IDCLAIMS")

        Grid1.AddTextColumn("_DOS", "DoS", 65, 65, True)
        Grid1.AddTextColumn("_DIAG", "Diag", 60, 250, True)
        Grid1.AddTextColumn("_PROC", "Proc", 60, 250, True)
        Grid1.AddTextColumn("_UNITS", "Units", 60, 250, True)
        Grid1.AddTextColumn("_BALANCE", "Balance   ", 65, 250, True)
        Grid1.TableStyles(0).GridColumnStyles(8).Alignment = HorizontalAlignment.Right
        Grid1.TableStyles(0).AllowSorting = False
        Grid1.DataSource = dvClaims
        Grid1.TableStyles(0).GridLineStyle = DataGridLineStyle.None
        Grid1.HideHorizScrollBar()

        IsGridFilled = True
    End Sub

    Private Sub UpdateFields()
        ' A single pass over rows sorted by claim. lst holds the previous claim id and o the
        ' previous row. When the claim id changes, the previous row is marked as the last of its
        ' group. Claims 5, 5, 8 give first/last flags of T/F, F/T and T/T, the final T coming from
        ' the line after the loop. lst starts at -1, so the first row starts a group.
        Dim lst As Integer = -1
        Dim r As DataRow = Nothing
        Dim o As DataRow = Nothing
        For Each r In dvClaims.Table.Rows
            r("_ISLASTSERV") = False
            ' Rows whose SERVFROM equals EMPTYDATE show a blank date mask instead of a formatted
            ' date.
            If CDate(r("SERVFROM")) = EMPTYDATE Then
                r("_DOS") = "  /  /    "
            Else
                r("_DOS") = CDate(r("SERVFROM")).ToString("MM/dd/yyyy")
            End If
            If TypeOf r("_PROCCODE") Is DBNull Then r("_PROC") = "" Else r("_PROC") = r("_PROCCODE")
            If TypeOf r("_DIAGCODE") Is DBNull Then r("_DIAG") = "" Else r("_DIAG") = r("_DIAGCODE")
            r("_UNITS") = CInt(r("UNIT")).ToString("##,##0")
            If lst = CInt(r("IDCLAIMS")) Then
                r("_ISFIRSTSERV") = False
            Else
                r("_ISFIRSTSERV") = True
                lst = CInt(r("IDCLAIMS"))
                If Not o Is Nothing Then o("_ISLASTSERV") = True
            End If
            ' Cleared here so that only the first rows, filled later in LoadData, show a balance.
            r("_BALANCE") = ""
            o = r
        Next
        If Not o Is Nothing Then o("_ISLASTSERV") = True
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()

        ' Buttons share one bottom row: Open and Batch are placed from the left and Close is
        ' right-aligned.
        Dim nY As Integer = ClientSize.Height - BtClose.Height - 3
        Dim nX As Integer = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtOpen.Left = nX
        BtOpen.Top = nY

        nX += BtOpen.Width + 5

        BtBatch.Left = nX
        BtBatch.Top = nY

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = nY

        BxGrid.Left = 5
        ' The same GetScrWidth(65) offset is used for the top and subtracted from the height, so
        ' the box ends just above the button row.
        BxGrid.Top = Main.GetScrWidth(65)
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - Main.GetScrWidth(65) - BtBatch.Height - 5

        Grid1.Left = 10
        Grid1.Top = BxGrid.Top + 5
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        ' Both totals are right-aligned to the client edge, and each label is placed 5 pixels left
        ' of its box.
        TxPatPortion.Left = ClientSize.Width - 5 - TxPatPortion.Width
        TxBalance.Left = ClientSize.Width - 5 - TxBalance.Width

        LbPatPortion.Left = TxPatPortion.Left - LbPatPortion.Width - 5
        LbBalance.Left = TxBalance.Left - LbBalance.Width - 5

        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Clears and disposes the claims view when the window handle goes away, then passes the
        ' form to Main.RF.Close.
        If Not dvClaims Is Nothing Then
            dvClaims.Table.Clear()
            dvClaims.Dispose()
            dvClaims = Nothing
        End If

        Main.RF.Close(Me)
    End Sub

End Class
