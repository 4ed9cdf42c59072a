' Lists patients in a grid and opens a per-patient payments and adjustments form for the chosen
' row. The form shows either every patient with an unpaid claim or, when built with a patient id
' and patient selection turned off, that one patient. The constructors set the patient fields and
' call FormNew, which runs LoadData, then GridInit, then RePos. ReLoadData repeats the load and
' rebinds the grid while keeping the current row. Buttons launch the check, e-payment and
' credit-card flows, and HandleDestroyed releases the shared DataView and tells Main.RF the form
' is closed.
Imports System.ComponentModel
Public Class FrPayAdjustments
    Inherits bsFormRf

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Leaves IdPatient at 0 and CanSelectPatient at True, so LoadData lists all patients with
    ''' unpaid claims; only this constructor sets IsRunOneInstance.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        IsRunOneInstance = True
        'Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub

    ''' <summary>
    ''' The fields are assigned before FormNew runs because LoadData reads CanSelectPatient and
    ''' IdPatient to choose its query; assigning them afterwards would load the wrong list.
    ''' </summary>
    Public Sub New(ByVal nIdPatient As Integer, ByVal sPatientFullName As String, ByVal lCanSelectPatient As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.

        IdPatient = nIdPatient
        CanSelectPatient = lCanSelectPatient
        PatientFullName = sPatientFullName
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub

    ''' <summary>
    ''' Holds the patient rows the grid is bound to; each LoadData replaces it and
    ''' FormHandleDestroyed clears and disposes it.
    ''' </summary>
    Private dvClaims As DataView
    Private IdPatient As Integer
    Private PatientFullName As String
    ''' <summary>
    ''' Defaults to True so the parameterless constructor shows every patient rather than one.
    ''' </summary>
    Private CanSelectPatient As Boolean = True
#End Region

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        SetSize(665, 495, 665, 138)

        Left += Main.GetRandPos()
        Top += Main.GetRandPos()

        IsUseDataPaynAdj = True
        IsUseDataClaims = True

        PcUgol.Image = Main.IC.Ugol

        ' If LoadData returns False the grid gets no columns and IsGridFilled stays False, so
        ' RePos never calls ResizeColumns on an empty grid.
        If LoadData() Then
            GridInit()
        End If

        SetControls()
        RePos()

        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Set only at the end of GridInit; RePos also runs from Resize and must not resize columns
    ''' before they exist.
    ''' </summary>
    Private IsGridFilled As Boolean = False

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub FrPayNAdj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title names the patient only when the form is locked to one patient.
        Me.Text = IIf(CanSelectPatient, "Payments and Adjustments", "Payments and Adjustments for " + PatientFullName)
    End Sub



    Private Sub SetControls()
    End Sub

#Region "Button"

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Grid"

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If (e.KeyChar = vbCr) Then
            If (Grid1.CurrentRowIndex = -1) Then Return
            OpenItem()
        End If
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Enter is caught here during dialog-key processing, and returning True marks it handled
        ' so the base class does not act on it too; no current row (-1) falls through to the base.
        If Me.ActiveControl Is Grid1 AndAlso keyData = Keys.Enter AndAlso Grid1.CurrentRowIndex >= 0 Then
            OpenItem()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If (Grid1.CurrentRowIndex = -1) Then Return
        OpenItem()
    End Sub

    Private Sub BtOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOpen.Click
        If (Grid1.CurrentRowIndex = -1) Then Return
        OpenItem()
    End Sub

    Private Sub BtCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheck.Click
        Dim fr As New FrChecks
        Main.RF.Run(fr)
    End Sub

    Private Sub BtEPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEPayment.Click
        Dim fr As New FrEPImport
        Main.RF.Run(fr)
    End Sub

    Private Sub BtCreditCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCreditCard.Click
        ' The settings are reloaded first so the check sees the stored values; if any of the three
        ' is empty, AddCredit runs only after MWQuestion returns OK.
        Main.SI.LoadData()

        If Main.SI.CredentialName.Length = 0 Or Main.SI.CredentialKey.Length = 0 Or Main.SI.SiteId.Length = 0 Then

            Dim mw As New MWQuestion
            Main.RF.RunModal(mw)

            If mw.DialogResult = Windows.Forms.DialogResult.OK Then
                AddCredit()
            End If
        Else
            AddCredit()
        End If
    End Sub

#End Region

    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim ln As Integer
        ' Every button shares one baseline 3 pixels above the bottom edge; the left-hand buttons
        ' are packed from x=5 with 5-pixel gaps, so a 75-pixel BtOpen puts BtCheck at 85, while
        ' BtClose is pinned to the right edge.
        Dim top As Integer = Me.ClientSize.Height - BtClose.Height - 3
        ln = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtOpen.Left = ln
        BtOpen.Top = top
        ln += BtOpen.Width + 5
        BtCheck.Left = ln
        BtCheck.Top = top
        ln += BtCheck.Width + 5
        BtEPayment.Left = ln
        BtEPayment.Top = top
        ln += BtEPayment.Width + 5
        BtCreditCard.Left = ln
        BtCreditCard.Top = top
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = top

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        ' The 11 pixels cover the 5-pixel top margin, the button height and the gap above the
        ' button row.
        BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then Grid1.ResizeColumns()

        Me.ResumeLayout(False)
    End Sub

    Public Overrides Sub ReLoadData()
        ' LoadData saves the current row id and unbinds the grid, so the view must be rebound here
        ' before RestoreCurRowId can reselect the row.
        LoadData()
        Grid1.DataSource = dvClaims
        Grid1.RestoreCurRowId()
    End Sub


    Public Sub OpenItem()
        Me.Cursor = Cursors.WaitCursor
        ' Column 0 is the zero-width ID column added first in GridInit, so this reads the id of
        ' the current row; a value of 0 or below opens nothing.
        Dim IdClaim As Integer = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        If (IdClaim > 0) Then
            Dim fr As New FrPatPaynAdj(IdClaim)
            Main.RF.Run(fr)
            fr = Nothing
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AddCredit()
        Dim f As New FrMWKeyed
        Main.RF.RunModal(f)

        If f.DlgResult = Windows.Forms.DialogResult.OK Then
            ' The row comes from GetRowAddById(0); RefNum and AuthCode from the keyed dialog are
            ' stored, the patient and transaction ids are set to 0, both flags are False, and it
            ' is saved back under id 0.
            Dim dr = Main.DM.CoPayResult.GetRowAddById(0)

            dr.Item("REFNUM") = f.RefNum
            dr.Item("AUTHCODE") = f.AuthCode

            dr.Item("IDPATIENT") = 0
            dr.Item("IDTRANS") = 0
            dr.Item("ISPAYNADJ") = False
            dr.Item("ISCREDIT") = False

            Main.DM.CoPayResult.SaveRowById(dr, 0)
        End If
    End Sub

    Private Sub bsForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.RePos()
    End Sub

#Region "Load"

    Private Function LoadData() As Boolean
        ' The current row id is saved before unbinding so that ReLoadData can restore the
        ' selection.
        Grid1.SaveCurRowId()
        Grid1.DataSource = Nothing

        ' The two queries differ only in their last filter: patients with any claim where PAID is
        ' false, or the single IdPatient. Both exclude retired patients and append the user filter
        ' from Main.SC after IDPHYSPROV.
        If CanSelectPatient Then
            dvClaims = Main.DM.GetData("select PATIENT1.ID, PATIENT1.PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, PATIENT1.FIRSTNAME, PATIENT1.LASTNAME, PATIENT1._DOB, " +
                                   "PATIENT1._PROVIDER, PINSUR.CODE AS _INSURANCE, SINSUR.CODE AS _SECONDARY,PATIENT2.DOB, PATIENT2.NOINSUR " +
                                   "from PATIENT2 join PATIENT1 on PATIENT1.ID=PATIENT2.ID " +
                                   "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " +
                                   "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " +
                                   "left join INSUR PINSUR on PINS.IDINSUR=PINSUR.ID " +
                                   "left join INSUR SINSUR on SINS.IDINSUR=SINSUR.ID " +
                                   "order by PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.PAN where ISRETIRE =.F. and PATIENT2.IDPHYSPROV" + Main.SC.GetUserFilterIn() + "and PATIENT2.ID in (select IDPATIENT from CLAIMS where not PAID)")
        Else
            dvClaims = Main.DM.GetData("select PATIENT1.ID, PATIENT1.PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, PATIENT1.FIRSTNAME, PATIENT1.LASTNAME, PATIENT1._DOB, " +
                                   "PATIENT1._PROVIDER, PINSUR.CODE AS _INSURANCE, SINSUR.CODE AS _SECONDARY,PATIENT2.DOB, PATIENT2.NOINSUR " +
                                   "from PATIENT2 join PATIENT1 on PATIENT1.ID=PATIENT2.ID " +
                                   "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " +
                                   "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " +
                                   "left join INSUR PINSUR on PINS.IDINSUR=PINSUR.ID " +
                                   "left join INSUR SINSUR on SINS.IDINSUR=SINSUR.ID " +
                                   "order by PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.PAN where ISRETIRE =.F. and PATIENT2.IDPHYSPROV" + Main.SC.GetUserFilterIn() + "and PATIENT2.ID=" + IdPatient.ToString())
        End If

        If dvClaims Is Nothing Then Return False

        ' The left joins give DBNull when a patient has no active insurance of that type; for
        ' example, a patient with only a primary plan gets an empty string in _SECONDARY.
        For Each dr As DataRow In dvClaims.Table.Rows
            If TypeOf dr.Item("_INSURANCE") Is System.DBNull Then dr.Item("_INSURANCE") = ""
            If TypeOf dr.Item("_SECONDARY") Is System.DBNull Then dr.Item("_SECONDARY") = ""
        Next
        dvClaims.Sort = "[LASTNAME]"

        Return True
    End Function

    Private Sub GridInit()
        ' The table style's MappingName must equal the bound table's name, or the DataGrid ignores
        ' the style's columns.
        Grid1.TableStyles(0).MappingName = dvClaims.Table.TableName
        ' A width of 0 hides the id but keeps it at index 0 for OpenItem.
        Grid1.AddTextColumn("ID", "Id", 0)
        If Main.SI.IsPAN2 Then
            Grid1.AddTextColumn("PAN", "PAN", 65)
        Else
            ' The integer PAN column is the second column added, which is why index 1 is
            ' right-aligned.
            Grid1.AddIntegerColumn("PAN", "PAN '", 65)
            Grid1.TableStyles(0).GridColumnStyles(1).Alignment = HorizontalAlignment.Right
        End If
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddDateColumn("DOB", "Birthday", 65)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 150)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 80)
        Grid1.AddTextColumn("_SECONDARY", "Secondary", 80)

        Grid1.DataSource = dvClaims
        ' The first row is selected so that Enter or Open acts without a click.
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

#End Region

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound before the table is cleared and disposed, so it no longer points at
        ' the view once it is gone.
        Grid1.DataSource = Nothing
        If dvClaims IsNot Nothing Then
            dvClaims.Table.Clear()
            dvClaims.Dispose()
            dvClaims = Nothing
        End If
        Main.RF.Close(Me)
    End Sub

End Class
