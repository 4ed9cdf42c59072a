' Shows the payment, billing and adjustment rows of one claim in a grid, with the claim's balance
' and patient portion, and lets the user add, edit or delete rows. The constructor stores the
' claim and patient ids, then FormNew calls LoadData, which adds display-only text columns filled
' by FillPayNBillColumns and computes Balance, before GridInit binds the grid sorted by the _ORDER
' key. Add and edit pass a DataRow and a starting balance to FrPaynBillEdit. Delete removes the
' row here and recalculates the co-pay, claim and patient balances. ReLoadData rebuilds the view
' while keeping its sort, and RePos lays out every control on each resize.
Option Strict On
Option Explicit On
Imports ExtAPI

Public Class FrPayNBill

    ''' <summary>
    ''' Set to True only by DeleteItem, so a caller can tell after the form closes that rows were
    ''' removed.
    ''' </summary>
    Public IsDataChanged As Boolean = False
    ''' <summary>
    ''' Both ids stay 0 when the parameterless constructor is used, so LoadData then queries claim 0
    ''' and patient 0.
    ''' </summary>
    Dim IdClaim As Integer = 0
    Dim IdPatient As Integer = 0
    Dim dvPNB As DataView
    Dim TotalCharge As Decimal
    Dim PatPortion As Decimal
    Dim Paid As Decimal
    ''' <summary>
    ''' 12/30/1899 is the value this form treats as an empty date. LoadData resets ServiceDate to it
    ''' when the claim is not found, and FillPayNBillColumns shows a blank date for rows carrying
    ''' it.
    ''' </summary>
    Dim ServiceDate As Date = #12/30/1899#
    ''' <summary>
    ''' Claim total charge minus Paid. It is recomputed on every LoadData and is the starting amount
    ''' for new rows.
    ''' </summary>
    Dim Balance As Decimal
    ''' <summary>
    ''' Stays False until GridInit has added the columns, so RePos does not resize columns that do
    ''' not exist yet.
    ''' </summary>
    Dim IsGridFilled As Boolean
    ''' <summary>
    ''' These three flags decide in RePos whether each button is placed in the bottom row or hidden
    ''' and disabled.
    ''' </summary>
    Dim IsAddButton As Boolean = True
    Dim IsDeleteButton As Boolean = True
    Dim IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()
        _New()
    End Sub
    ''' <summary>
    ''' The ids are stored before _New because FormNew loads the data immediately and needs them.
    ''' </summary>
    Public Sub New(ByVal nIdClaim As Integer, ByVal nIdPatient As Integer)
        MyBase.New()
        IdClaim = nIdClaim
        IdPatient = nIdPatient
        _New()
    End Sub
    Private Sub _New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#Region " Form New "
    Private Sub FormNew()
        ' The wait cursor set here is reset to the default in FormShown, after the data has
        ' loaded.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        Me.Text = "Payments and Adjustments"

        Me.SetSize(560, 350, 540, 200)

        Me.Left += GetRandPos()
        Me.Top += GetRandPos()

        IsUseDataPaynAdj = True
        IsEditButton = True

        BtEdit.Enabled = True
        BtEdit.Visible = True
        PcUgol.Image = IC.Ugol
        ' Users without the edit right keep the button, but it is relabelled View, so it only
        ' opens rows for viewing.
        If SC.GetRight("ENPAYNADJ").CanEdit Then
        Else
            BtEdit.Text = "&View"
        End If

        BtAdd.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
        BtDelete.Enabled = SC.GetRight("ENPAYNADJ").CanDelete

        ' GridInit binds dvPNB, so it is skipped when the rows could not be loaded.
        If LoadData() Then
            GridInit()
        End If

        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region " Form Shown "
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '*** Cursor = Default ***
        Me.Cursor = Cursors.Default

        Grid1.Focus()
    End Sub
#End Region

#Region " EditItem "
    Public Sub EditItem()
        ' Column 0 holds the hidden ID column set up in GridInit, so this reads the database id of
        ' the selected row.
        Dim id As Integer = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))

        If id = 0 Then
            Return
        End If

        Dim dr As DataRow
        dr = DM.PaynAdj.GetRowById2(id)

        ' b is the balance as it would be without this row, so the edit form starts from the other
        ' rows only. For example, Balance 100 and a 30 payment give b = 130. Billed rows subtract
        ' their amount. Reassign and patient-responsibility rows leave the balance unchanged.
        ' Every other type adds its amount back.
        Dim i As Integer = CType(dr("PNBTYPE"), Integer)
        Dim b As Decimal
        If i = CN_PAYMENT_1 Then
            b = Me.Balance + CType(dr("AMOUNT"), Decimal)
        Else
            If i = CN_BILLED_2 Then
                b = Me.Balance - CType(dr("AMOUNT"), Decimal)
            Else
                If i = CN_ADJUSTMENTS_3 Then
                    b = Me.Balance + CType(dr("AMOUNT"), Decimal)
                Else
                    If i = CN_REASSIGN_8 Then
                        b = Me.Balance
                    Else
                        If i = CN_PAT_RESPONSIBILITY_10 Then
                            b = Me.Balance
                        Else
                            b = Me.Balance + CType(dr("AMOUNT"), Decimal)
                        End If
                    End If
                End If
            End If
        End If

        ' The editor gets the row's own date, whereas AddItem passes the claim's date of service.
        Dim Fr As New FrPaynBillEdit(dr, b, CType(dr("PNBDATE"), Date), C_EDIT)
        RF.Run(Fr)
        Fr = Nothing

        dr = Nothing
    End Sub
#End Region

#Region " Add Item "
    Public Sub AddItem()
        Dim dr As DataRow
        dr = DM.PaynAdj.GetNewRow()

        ' A new row starts dated today for the full outstanding balance, for example 50.00 when
        ' Balance is 50, and is tied to this claim and patient.
        dr("PNBDATE") = Date.Now
        dr("AMOUNT") = Balance
        dr("IDCLAIMS") = IdClaim
        dr("IDPATIENT") = IdPatient

        Dim Fr As New FrPaynBillEdit(dr, Balance, ServiceDate, C_NEW)
        RF.Run(Fr)
        Fr = Nothing

        dr = Nothing
    End Sub
#End Region

#Region " Delete Item "
    Public Sub DeleteItem()
        ' Ids of zero or below are ignored, so only rows with a positive id can be deleted.
        Dim id As Integer = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        If id <= 0 Then
            Return
        End If

        Dim r As Integer = CInt(MsgBox("Delete Item?", CStl(292), C_MED))
        If r = C_MB_YES Then

            Dim id_CoPay As Integer
            ' The co-pay id is fetched by the row's id while that row still exists, before
            ' DeleteRowById removes it.
            id_CoPay = DM.GetIdCoPayPaynAdj(id)

            DM.PaynAdj.DeleteRowById(id)
            ' The co-pay balance, the claim's and patient's balances (as FrPaynBillEdit saves them)
            ' and the claim flags are recalculated only after the row is gone, so the deleted
            ' amount no longer counts.
            DM.UpdateCoPayBalance(id_CoPay)
            DM.UpdateClaimPaidFlag(IdClaim)
            DM.SaveClaimBalances(IdClaim, DM.GetClaimBalance(IdClaim), DM.GetClaimPatPortion(IdClaim, IdPatient))
            DM.UpdatePatientBalance(IdPatient)
            DM.CalcClaimPaynAdjFlags(IdClaim)

            ' The refresh with -1 is followed by IsDataChanged, which tells the caller that rows
            ' were deleted.
            RF.RefreshData(RF.C_PaynAdj, -1)
            IsDataChanged = True
        End If
    End Sub
#End Region

#Region " Event Grid1_DoubleClick "
    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' CurrentRowIndex is -1 when the grid has no current row, so nothing is opened.
        If Grid1.CurrentRowIndex = -1 Then
            Return
        End If

        '*** Cursor = WaitCursor ***
        Me.Cursor = Cursors.WaitCursor

        EditItem()

        '*** Cursor = Default ***
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Event BtAdd_Click "
    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click

        '*** Cursor = WaitCursor ***
        Me.Cursor = Cursors.WaitCursor

        AddItem()

        '*** Cursor = Default ***
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Event BtEdit_Click "
    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then
            Return
        End If

        '*** Cursor = WaitCursor ***
        Me.Cursor = Cursors.WaitCursor

        EditItem()

        '*** Cursor = Default ***
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Event BtDelete_Click "
    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then
            Return
        End If

        '*** Cursor = WaitCursor ***
        Me.Cursor = Cursors.WaitCursor

        DeleteItem()

        '*** Cursor = Default ***
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Event Grid1.KeyPress "
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter in the grid adds a new item; it does not edit the selected one.
        If e.KeyChar = CType(vbCr, Char) Then
            AddItem()
            Grid1.Focus()
        Else
        End If
    End Sub
#End Region

#Region " ReLoadData "
    ''' <summary>
    ''' The current sort is kept across the reload. It falls back to _ORDER when no view exists yet.
    ''' </summary>
    Public Overrides Sub ReLoadData()
        Dim st As String

        If dvPNB Is Nothing Then
            st = "_ORDER"
        Else
            st = dvPNB.Sort
        End If

        ' The grid is unbound first so that it never shows the old view while LoadData replaces
        ' dvPNB.
        Grid1.DataSource = Nothing

        ' If the load fails the grid stays unbound, with no rows shown.
        If Not LoadData() Then
            Return
        End If

        dvPNB.Sort = st

        Grid1.DataSource = dvPNB
        Grid1.Refresh()
    End Sub
#End Region

#Region " LoadData "
    Private Function LoadData() As Boolean
        Dim dv As DataView
        Dim dr As DataRow

        dr = DM.Patient.GetRowById1(IdPatient)
        LbPAN.Text = CType(dr("PAN"), String)
        LbName.Text = DM.Patient.GetFullName(dr)
        dr = Nothing

        dvPNB = DM.GetData("select * from PAYNADJ where IDCLAIMS=" + IdClaim.ToString)
        If dvPNB Is Nothing Then
            Return False
        End If

        ' Columns added without a type are string columns. They hold the formatted text the grid
        ' displays and the sort key in _ORDER, leaving the stored columns untouched.
        dvPNB.Table.Columns.Add("_PNBTYPE")
        dvPNB.Table.Columns.Add("_PNBDATE")
        dvPNB.Table.Columns.Add("_PNBTYPE2")
        dvPNB.Table.Columns.Add("_PNBTYPE3")
        dvPNB.Table.Columns.Add("_AMOUNT")
        dvPNB.Table.Columns.Add("_ORDER")
        FillPayNBillColumns()

        'Non-interface Totals
        dv = DM.GetData("select TOTALCHARG, DOS from CLAIMS where ID=" + IdClaim.ToString)
        ' Totals are used only when exactly one claim row matches. Otherwise TotalCharge becomes
        ' 0, since a Nothing Decimal converts to 0, and the date of service becomes the empty-date
        ' value.
        If dv.Count = 1 Then
            TotalCharge = CType(dv(0)("TOTALCHARG"), Decimal)
            ServiceDate = CType(dv(0)("DOS"), Date)
            LbDOS.Text = FieldDateToString(ServiceDate)
        Else
            TotalCharge = CType(Nothing, Decimal)
            ServiceDate = #12/30/1899#
            LbDOS.Text = FieldDateToString(#12/30/1899#)
        End If

        ' Paid sums every type except billed, document, reassign and patient responsibility. For
        ' example, a 200 charge with a 120 payment, a 30 adjustment and a 50 billed row gives Paid
        ' 150 and Balance 50. Refund amounts are added to Paid as stored.
        Paid = 0
        For Each dr In dvPNB.Table.Rows
            Select Case CType(dr("PNBTYPE"), Integer)
                Case CN_PAYMENT_1 : Paid += CType(dr("AMOUNT"), Decimal)
                Case CN_BILLED_2 : 'NOTHING
                Case CN_ADJUSTMENTS_3 : Paid += CType(dr("AMOUNT"), Decimal)
                Case CN_REFUND_4 : Paid += CType(dr("AMOUNT"), Decimal)
                Case CN_COPAY_5 : Paid += CType(dr("AMOUNT"), Decimal)
                Case CN_DEDUCTIBLE_BILLED_6 : Paid += CType(dr("AMOUNT"), Decimal)
                Case CN_DOCUMENT_7  ' nothing???
                Case CN_REASSIGN_8  ' (Feel better - NOTHING)
                Case CN_DEDUCTIBLE_PAYMENT_9 : Paid += CType(dr("AMOUNT"), Decimal)
                Case CN_PAT_RESPONSIBILITY_10  ' nothing???
                ' An unknown type reports Er349 and adds nothing, and the loop goes on with the
                ' next row.
                Case Else : mse("Er349:" + CType(dr("PNBTYPE"), Integer).ToString)
            End Select
        Next
        Balance = TotalCharge - Paid
        PatPortion = DM.GetClaimPatPortion(IdClaim, IdPatient)

        TxBalance.Text = "$ " + Balance.ToString("###,##0.00")
        TxPatPortion.Text = "$ " + PatPortion.ToString("###,##0.00")

        Return True
    End Function
#End Region

#Region " GridInit "
    Private Sub GridInit()
        ' The style must map to the view's table name, or the grid ignores these column
        ' definitions.
        Grid1.TableStyles(0).MappingName = dvPNB.Table.TableName
        ' Width 0 hides the id while keeping it at column index 0, which EditItem and DeleteItem
        ' read.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("_PNBDATE", "Date", 65)
        Grid1.AddTextColumn("_PNBTYPE2", "Payer", 60, 1000)
        Grid1.AddTextColumn("_PNBTYPE", "Transaction", 60, 1000)
        Grid1.AddTextColumn("_PNBTYPE3", "Type", 80)
        Grid1.AddTextColumn("_AMOUNT", "Amount", 60)
        Grid1.AddTextColumn("CHECKNO", "Check", 155)
        ' Index 5 is the Amount column, counting from the hidden ID column at 0.
        Grid1.TableStyles(0).GridColumnStyles(5).Alignment = HorizontalAlignment.Right
        ' Header sorting is off, so rows always follow the _ORDER key.
        Grid1.TableStyles(0).AllowSorting = False

        Grid1.DataSource = dvPNB
        dvPNB.Sort = "_ORDER"
        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub
#End Region

#Region " FillPayNBillColumns "
    Private Sub FillPayNBillColumns()
        Dim dv As DataView
        ' PAYTYPE is read once here, and GetName searches it for each row.
        dv = DM.GetData("select * from PAYTYPE")

        Dim dr As DataRow
        For Each dr In dvPNB.Table.Rows
            dr("_AMOUNT") = CType(dr("AMOUNT"), Decimal).ToString("###,##0.00")
            dr("_PNBTYPE3") = GetName(dv, CType(dr("IDPAYTYPE"), Integer))

            Dim ch As String
            Select Case CType(dr("PNBTYPE"), Integer)
                Case CN_PAYMENT_1 : dr("_PNBTYPE") = "Payment"
                Case CN_BILLED_2 : dr("_PNBTYPE") = "Billed"
                Case CN_ADJUSTMENTS_3 : dr("_PNBTYPE") = "Adjustments"
                ' Refunds show their amount negated and leave the Type column blank.
                Case CN_REFUND_4 : dr("_PNBTYPE") = "Refund" : dr("_PNBTYPE3") = "" : dr("_AMOUNT") = (-CType(dr("AMOUNT"), Decimal)).ToString("###,##0.00")
                Case CN_COPAY_5 : dr("_PNBTYPE") = "Co-Pay"
                Case CN_DEDUCTIBLE_BILLED_6 : dr("_PNBTYPE") = "Deduc-Bill"
                Case CN_DOCUMENT_7 : dr("_PNBTYPE") = "Document"
                Case CN_REASSIGN_8 : dr("_PNBTYPE") = "Reassign"
                Case CN_DEDUCTIBLE_PAYMENT_9 : dr("_PNBTYPE") = "Deduc-Pay"
                Case CN_PAT_RESPONSIBILITY_10 : dr("_PNBTYPE") = "Pat Response"
                Case Else : mse("Er290") : dr("_PNBTYPE") = "?"
            End Select

            ' _ORDER is a fixed-width string, so ascending text order puts the newest dates first
            ' and, within one date, the higher id first. For 03/15/2023 and id 42 the key is 7976,
            ' 96, 84 joined to 99999957. An empty date takes the 99999999 prefix, so such rows
            ' sort after all dated ones.
            ch = (99999999 - CType(dr("ID"), Integer)).ToString("00000000")
            If CType(dr("PNBDATE"), Date) = #12/30/1899# Then
                dr("_PNBDATE") = "  /  /    "
                ch = "99999999" + ch
            Else
                dr("_PNBDATE") = (CType(dr("PNBDATE"), Date)).ToString("MM/dd/yyyy")

                ch = (9999 - CType(dr("PNBDATE"), Date).Year).ToString("####") + _
                     (99 - CType(dr("PNBDATE"), Date).Month).ToString("##") + _
                     (99 - CType(dr("PNBDATE"), Date).Day).ToString("##") + ch
            End If

            ' This runs after the transaction switch, so for document payers the document name
            ' overwrites the Type text set earlier, even for refunds.
            Select Case CType(dr("PNBTYPE2"), Integer)
                Case CN_PRIMARY_1 : dr("_PNBTYPE2") = "Primary"
                Case CN_SECONDARY_2 : dr("_PNBTYPE2") = "Secondary"
                Case CN_TERTIARY_6 : dr("_PNBTYPE2") = "Tertiary"
                Case CN_INDEPENDENT_7 : dr("_PNBTYPE2") = "Independent"
                Case CN_PATIENT_3 : dr("_PNBTYPE2") = "Patient"
                Case CN_LAWYER_4 : dr("_PNBTYPE2") = "Lawyer"
                Case CN_DOCS_5 : dr("_PNBTYPE2") = "" : dr("_PNBTYPE3") = DM.PatDocs.GetDocName(CType(dr("IDPAYTYPE"), Integer))
                Case Else : mse("Er452:" + CType(dr("PNBTYPE2"), Integer).ToString) : dr("_PNBTYPE2") = "?"
            End Select

            dr("_ORDER") = ch
        Next
    End Sub
#End Region

    ''' <summary>
    ''' A linear scan of the PAYTYPE rows. It returns an empty string when no row has the given id.
    ''' </summary>
    Private Function GetName(ByRef dv As DataView, ByRef id As Integer) As String
        Dim dr As DataRow
        For Each dr In dv.Table.Rows
            If CType(dr("ID"), Integer) = id Then
                Return CType(dr("NAME"), String)
            End If
        Next
        Return ""
    End Function

#Region " Form_Resize "
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
#End Region

#Region " Event BtClose_Click "
    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub
#End Region

#Region " RePos "
    Public Overrides Sub RePos()
        Me.SuspendLayout()
        'mar = small margin;   marb = Bootom margin
        Dim mar As Integer, marb As Integer
        ' marb is the top of the bottom button row, 3 pixels above the client area's lower edge.
        marb = Me.ClientSize.Height - Me.BtClose.Height - 3
        mar = 5

        'Picture "Ugol"
        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        LbPAN.Left = 50
        LbPAN.Top = 0
        LbName.Left = 50
        LbName.Top = 20
        LbDOS.Left = 50
        LbDOS.Top = 40

        Lb1.Left = 5
        Lb1.Top = 0
        Lb2.Left = 5
        Lb2.Top = 20
        Lb3.Left = 5
        Lb3.Top = 40

        TxPatPortion.Left = Me.ClientSize.Width - 5 - TxPatPortion.Width
        TxPatPortion.Top = 5
        TxBalance.Left = Me.ClientSize.Width - 5 - TxBalance.Width
        TxBalance.Top = 35

        LbPatPortion.Top = 5
        LbPatPortion.Left = TxPatPortion.Left - 5 - LbPatPortion.Width
        LbBalance.Top = 35
        LbBalance.Left = TxBalance.Left - 5 - LbBalance.Width

        ' The visible buttons are placed left to right. mar advances by each button's width plus
        ' 5, so a hidden button leaves no gap.
        If IsAddButton Then
            BtAdd.Left = mar
            BtAdd.Top = marb
            mar = mar + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsEditButton Then
            BtEdit.Left = mar
            BtEdit.Top = marb
            mar = mar + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = mar
            BtDelete.Top = marb
            mar = mar + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = marb

        BxGrid.Left = 5
        BxGrid.Top = 65
        BxGrid.Width = Me.ClientSize.Width - 10
        ' The grid box starts at 65 and ends 40 pixels above the bottom, which leaves room for the
        ' button row. The grid sits 5 pixels inside the box.
        BxGrid.Height = Me.ClientSize.Height - 105

        Grid1.Left = 10
        Grid1.Top = BxGrid.Top + 5
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region " FormHandleDestroyed "
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is unbound before the table is cleared, so it does not react to the rows being
        ' removed.
        Grid1.DataSource = Nothing

        dvPNB.Table.Clear()
        dvPNB.Dispose()
        dvPNB = Nothing

    End Sub
#End Region

End Class
