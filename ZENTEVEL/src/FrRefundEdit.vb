Imports System.Windows.Forms
Imports System.Data
Imports System.Math
Imports System.Drawing.Printing

Public Class FrRefundEdit
    'bsFormEdit


    Private rwCoPay As DataRow
    Private CurID As Int32
    Private Mode As Int32
    Private IdPatient As Int32
    Private PatientPAN As String
    Private PatientName As String
    Private PatientDOB As String
    Private Balance As Decimal
    Private RefundPrev As Decimal


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Ïðèìå÷àíèå. Ñëåäóþùàÿ ïðîöåäóðà ÿâëÿåòñÿ îáÿçàòåëüíîé äëÿ êîíñòðóêòîðà Windows Form. 
        'Ìîæíî èçìåíÿòü å¸ ñ ïîìîùüþ êîíñòðóêòîðà Windows Form.  
        'Íå ðåäàêòèðóéòå å¸ ñ ïîìîùüþ ðåäàêòîðà èñõîäíîãî êîäà.
        InitializeComponent()

        Call FormNew()

        'Äîáàâèòü âñïîìîãàòåëüíûé êîä èíèöèàëèçàöèè ïîñëå âûçîâà InitializeComponent

    End Sub
    Public Sub New(ByVal lCurId As Int32)

        MyBase.New()
        CurID = lCurId
        ' An id of 0 means a new refund, anything else edits an existing one.
        If lCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        'Ïðèìå÷àíèå. Ñëåäóþùàÿ ïðîöåäóðà ÿâëÿåòñÿ îáÿçàòåëüíîé äëÿ êîíñòðóêòîðà Windows Form. 
        'Ìîæíî èçìåíÿòü å¸ ñ ïîìîùüþ êîíñòðóêòîðà Windows Form.  
        'Íå ðåäàêòèðóéòå å¸ ñ ïîìîùüþ ðåäàêòîðà èñõîäíîãî êîäà.
        InitializeComponent()

        Call FormNew()

        'Äîáàâèòü âñïîìîãàòåëüíûé êîä èíèöèàëèçàöèè ïîñëå âûçîâà InitializeComponent

    End Sub
    Public Sub New(ByVal lCurId As Int32, ByVal nIdpatient As Int32, ByVal lPatientPAN As String, ByVal lPatientName As String, ByVal lPatientDOB As String, ByVal nBalance As Decimal)

        MyBase.New()
        CurID = lCurId
        If lCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        IdPatient = nIdpatient
        PatientPAN = lPatientPAN
        PatientName = lPatientName
        PatientDOB = lPatientDOB
        'Ïðèìå÷àíèå. Ñëåäóþùàÿ ïðîöåäóðà ÿâëÿåòñÿ îáÿçàòåëüíîé äëÿ êîíñòðóêòîðà Windows Form. 
        'Ìîæíî èçìåíÿòü å¸ ñ ïîìîùüþ êîíñòðóêòîðà Windows Form.  
        'Íå ðåäàêòèðóéòå å¸ ñ ïîìîùüþ ðåäàêòîðà èñõîäíîãî êîäà.
        InitializeComponent()
        LbPAN.Text = PatientPAN
        LbName.Text = PatientName
        LbDOB.Text = PatientDOB
        ' Set before FormNew, which copies Balance into REFUND as the default amount for a new
        ' refund.
        Balance = nBalance

        Call FormNew()

        'Äîáàâèòü âñïîìîãàòåëüíûé êîä èíèöèàëèçàöèè ïîñëå âûçîâà InitializeComponent

    End Sub

#End Region

    Private Sub FormNew()
        rwCoPay = DM.CoPay.GetRowById(CurID)
        ' With no row, nothing is loaded, saving is disabled and the other controls keep their designer defaults.
        If rwCoPay Is Nothing Then
            BtSave.Enabled = False
            Exit Sub
        End If

        CmPMType.ReloadData()

        ' Must be read before the new-record branch overwrites REFUND, so it keeps the stored
        ' value that the save reverses.
        RefundPrev = CDec(rwCoPay("REFUND"))

        Select Case Mode
            Case Main.C_NEW
                Me.Text = "Edit New Refund Data"
                rwCoPay("DATEREFUND") = System.DateTime.Today
                rwCoPay("REFUND") = Balance
            Case Else
                Me.Text = "Edit Refund Data"
        End Select

        ' This date is treated as unset and replaced with today.
        If CDate(rwCoPay("DATEREFUND")) = #12/30/1899# Then
            rwCoPay("DATEREFUND") = Date.Today
        End If

        TxDate.Value = CDate(rwCoPay("DATEREFUND"))
        TxAmount.Value = CDec(rwCoPay("REFUND"))
        CmPMType.Value = CInt(rwCoPay("IDPMTYPE"))
        TxCheck.Text = CStr(rwCoPay("CHECKNO"))
        TxCheck.MaxLength = 20

        ' Users without patient-edit rights can only view.
        If SC.GetRight("ENPATIENT").CanEdit = False Then
            TxDate.Enabled = False
            TxAmount.Enabled = False
            CmPMType.Enabled = False
            TxCheck.Enabled = False
            BtSave.Enabled = False
        End If
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Select Case Mode
            Case Main.C_NEW
                TxDate.Focus()
            Case Else
                TxDate.Focus()
        End Select
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' An unset date is refused; focus returns to the field and nothing is saved.
        If TxDate.Value = #12/30/1899# Then
            TxDate.Focus()
            Exit Sub
        End If
        ' A zero amount is refused the same way.
        If TxAmount.Value = 0 Then
            TxAmount.Focus()
            Exit Sub
        End If

        rwCoPay("DATEREFUND") = TxDate.Value
        rwCoPay("IDPATIENT") = IdPatient
        rwCoPay("IDPMTYPE") = CmPMType.Value
        rwCoPay("CHECKNO") = TxCheck.Text.Trim()
        rwCoPay("REFUND") = TxAmount.Value
        ' Puts back the previously stored refund, then takes off the new one. For example, with a
        ' balance of 50, a previous refund of 20 and a new refund of 30, the result is 50 + 20 -
        ' 30 = 40.
        rwCoPay("BALANCE") = CDec(rwCoPay("BALANCE")) + RefundPrev - TxAmount.Value

        DM.CoPay.SaveRowById(rwCoPay, CurID)
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Drops the row reference once the window handle is gone.
        rwCoPay = Nothing
    End Sub

End Class
