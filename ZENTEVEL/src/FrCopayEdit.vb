''' <summary>
''' Edits one credit row in a dialog. Each constructor stores the id and treats id 0 as a new
''' record, and the fullest one also stores patient details and shows them in labels before FormNew
''' runs. FormNew fetches the row for CurID through DM.CoPay, fills the controls from it, and locks
''' them when the ENPATIENT right cannot edit. BtSave_Click checks the inputs, writes them back into
''' the same row, adjusts BALANCE, saves by id and closes with OK. When the form's handle is
''' destroyed, the row reference is dropped.
''' </summary>
Public Class FrCopayEdit
    Inherits bsFormEdit

    Private rwCoPay As DataRow
    Private CurID As Integer
    Private Mode As Integer
    Private IdPatient As Integer
    Private PatientPAN As String
    Private PatientName As String
    Private PatientDOB As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub

    Public Sub New(ByVal lCurId As Integer)
        MyBase.New()

        CurID = lCurId

        ' An Integer compared with Nothing tests against 0, so id 0 selects new mode.
        If lCurId = Nothing Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub
    Public Sub New(ByVal lCurId As Integer, ByVal nIdpatient As Integer, ByVal lPatientPAN As String, ByVal lPatientName As String, ByVal lPatientDOB As String)
        MyBase.New()

        CurID = lCurId

        If lCurId = Nothing Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        IdPatient = nIdpatient
        PatientPAN = lPatientPAN
        PatientName = lPatientName
        PatientDOB = lPatientDOB
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        LbPAN.Text = PatientPAN
        LbName.Text = PatientName
        LbDOB.Text = PatientDOB
        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub

#End Region




    Private Sub FormNew()

        rwCoPay = DM.CoPay.GetRowAddById(CurID)
        ' When no row is returned, the controls stay unfilled and the rights check is skipped.
        If rwCoPay Is Nothing Then Exit Sub

        CmPMType.ReloadData()

        Select Case Mode
            Case C_NEW
                Text = "Edit New Credit Data"

                ' Only new rows get today's date, set before the controls read the row.
                rwCoPay("DATE") = Today
            Case Else
                Text = "Edit Credit Data"


        End Select

        TxDate.Value = rwCoPay("DATE")
        TxAmount.Value = rwCoPay("AMOUNT")
        CmPMType.Value = rwCoPay("IDPMTYPE")
        TxCheck.Text = rwCoPay("CHECKNO")

        TxCheck.MaxLength = 20

        If Not SC.GetRight("ENPATIENT").CanEdit Then
            TxDate.Enabled = False
            TxAmount.Enabled = False
            CmPMType.Enabled = False
            TxCheck.Enabled = False
            BtSave.Enabled = False
        End If

    End Sub

    Private Sub Form_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Cursor = Cursors.Default
        Select Case Mode
            Case C_NEW

                TxDate.Focus()

            Case Else
                TxDate.Focus()

        End Select

    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' A value equal to this literal counts as an unset date and blocks saving.
        If TxDate.Value = #12/30/1899# Then
            TxDate.Focus()
            Exit Sub
        End If

        ' A zero amount blocks saving, and focus goes to the field that failed.
        If TxAmount.Value = 0 Then
            TxAmount.Focus()
            Exit Sub
        End If

        rwCoPay("DATE") = TxDate.Value
        ' A patient id of 0, which the first two constructors leave, keeps the row's existing
        ' IDPATIENT.
        If IdPatient <> 0 Then rwCoPay("IDPATIENT") = IdPatient

        ' A new credit starts with BALANCE at the full AMOUNT; an edit shifts BALANCE by the change in AMOUNT.
        If Mode = C_NEW Then
            rwCoPay("BALANCE") = TxAmount.Value
        Else
            ' This must run before AMOUNT is overwritten. For example, with BALANCE 40, an old
            ' AMOUNT of 100 and a new amount of 120, BALANCE becomes 60.
            rwCoPay("BALANCE") = rwCoPay("BALANCE") + (TxAmount.Value - rwCoPay("AMOUNT"))
        End If
        rwCoPay("AMOUNT") = TxAmount.Value

        rwCoPay("IDPMTYPE") = CmPMType.Value

        rwCoPay("CHECKNO") = TxCheck.Text.Trim

        ' The row is saved under the id the form was opened with.
        DM.CoPay.SaveRowById(rwCoPay, CurID)
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed

        ' Releases the row so the closed form no longer holds it.
        rwCoPay = Nothing

    End Sub


End Class
