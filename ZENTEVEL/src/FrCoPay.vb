' Shows one patient's credits from the COPAY table in a grid and lets the user add, edit, delete,
' refund, print and take card payments. Every action that changes data reruns LoadData, rebinds
' the grid to the new view, selects the first row and calls SetControls, so the buttons follow the
' row count and the user's ENPATIENT rights. Edit and delete are refused when the row's ID is
' referenced by PAYNADJ.IDCOPAY. The patient fields set by the second constructor are passed
' unchanged to every child form and report.
Option Strict Off
Option Explicit On
Public Class FrCoPay
    'screen to add/edit/delete Copayments in the database
    '
    Inherits bsFormRf
    ''' <summary>
    ''' Set once the grid is bound; RePos resizes columns only when this is true, so a failed first
    ''' load never touches the unconfigured grid.
    ''' </summary>
    Private IsGridFilled As Boolean
    ''' <summary>
    ''' Replaced on each successful LoadData; stays Nothing if the first load fails, which
    ''' SetControls treats the same as an empty list.
    ''' </summary>
    Private dvData As DataView
    ''' <summary>
    ''' Left at 0 by the parameterless constructor, so LoadData then queries IDPATIENT=0.
    ''' </summary>
    Private IdPatient As Integer
    Private PatientPAN As String
    Private PatientName As String
    Private PatientDOB As String

    Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()
    End Sub
    ''' <summary>
    ''' The patient fields are stored before FormNew runs, because FormNew calls LoadData, whose
    ''' query uses IdPatient.
    ''' </summary>
    Sub New(ByVal nIdPatient As Integer, ByVal lPatientPAN As String, ByVal lPatientName As String, ByVal lPatientDOB As String)
        'upon initialization save patient ID information to use internally

        IdPatient = nIdPatient 'save patient ID
        PatientPAN = lPatientPAN 'save patient PAN
        PatientName = lPatientName 'save patient Name
        PatientDOB = lPatientDOB 'save patient DOB

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()
    End Sub

    ''' <summary>
    ''' LoadData must come before GridInit, which reads the table name from dvData; the wait cursor
    ''' set here is reset in FormShown.
    ''' </summary>
    Private Sub FormNew()
        Dim bOk As Boolean
        Cursor = Cursors.WaitCursor
        Text = "Credit"
        IsGridFilled = False
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()
        bOk = LoadData()
        If bOk Then
            GridInit()
        End If
        RePos()
        SetControls()
        WaitDelete()
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
    ''' <summary>
    ''' Rights are applied first and then overridden by the row count. For example, a user with the
    ''' edit right and zero rows gets Add enabled but Edit and Delete disabled; Receipt, View and
    ''' Refund depend on the row count alone.
    ''' </summary>
    Private Sub SetControls()
        'disable/enable controls
        BtAdd.Enabled = SC.GetRight("ENPATIENT").CanEdit
        BtDelete.Enabled = SC.GetRight("ENPATIENT").CanDelete
        BtEdit.Enabled = SC.GetRight("ENPATIENT").CanEdit
        If dvData Is Nothing OrElse dvData.Count = 0 Then
            BtDelete.Enabled = False
            BtReceipt.Enabled = False
            BtEdit.Enabled = False
        Else
            BtReceipt.Enabled = True
        End If
        If dvData IsNot Nothing AndAlso dvData.Count > 0 Then
            BtView.Enabled = True
            BtRefund.Enabled = True
        Else
            BtView.Enabled = False
            BtRefund.Enabled = False

        End If

    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAdd.Click
        'Open credit entry form with a zero ID as a new entry
        Dim fr As New FrCopayEdit(0, IdPatient, PatientPAN, PatientName, PatientDOB)
        fr.ShowDialog()
        If fr.DialogResult = DialogResult.OK Then
            If LoadData() Then
                Grid1.DataSource = dvData
                ' This selects the first row in SORTDATE order, which is not necessarily the entry
                ' just added.
                Grid1.SelectRow(0)
                IsGridFilled = True
            End If
        End If
        fr.Dispose()
        fr = Nothing
        SetControls()
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtDelete.Click
        'delete copay entry in the database
        Dim sMsg, sDate As String
        Dim response As Integer
        Dim nIdCoPay As Integer
        ' Columns 0, 1 and 2 are read as ID, date and amount, matching the order GridInit adds
        ' them; sDate is only used in the messages.
        sDate = CDate(Grid1.Item(Grid1.CurrentRowIndex, 1)).ToShortDateString _
                & " ( $" & CStr(Grid1.Item(Grid1.CurrentRowIndex, 2)).Trim & " ) "
        nIdCoPay = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        ' A row whose ID is 0 or less is ignored without any message.
        If nIdCoPay > 0 Then
            'do not delete an entry used in the PayNadj table
            If DM.IsIdInUse(nIdCoPay, "PAYNADJ", "IDCOPAY") Then
                MsgBox("Cannot delete Credit, " & sDate & " , data in use.", CStl(MsgBoxStyle.Exclamation), "Delete Credit")
                Exit Sub
            End If
            sMsg = "Delete Credit " & sDate & " ?"
            response = MsgBox(sMsg, CStl(MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2), "Delete Credit")
            If response = C_MB_YES Then
                DM.CoPay.DeleteRowById(nIdCoPay)
                If LoadData() Then
                    Grid1.DataSource = dvData
                    Grid1.SelectRow(0)
                    IsGridFilled = True
                End If
                SetControls()
            End If
        End If
    End Sub

    Private Sub BtReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtReceipt.Click
        'invoke receipt report
        Dim rp As New RptReceipt(IdPatient)
        rp.RunReport()
        rp = Nothing
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtClose.Click
        'close form
        Close()
    End Sub

    Private Sub BtView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtView.Click
        'invoke credit view report
        Dim rp As New RptCreditView(IdPatient)
        rp.RunReport()
        rp = Nothing
    End Sub

    Private Sub BtRefund_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtRefund.Click
        'invoke refund credit form
        Dim fr As FrRefundEdit
        Dim lAmount As Decimal
        Dim nIdCopay As Integer
        lAmount = 0
        ' CurrentRowIndex is -1 when no row is selected, and then nothing happens.
        If Grid1.CurrentRowIndex > -1 Then
            ' Column 3 is Balance in GridInit's order, so the refund form receives the remaining
            ' balance rather than the original amount.
            lAmount = Grid1.Item(Grid1.CurrentRowIndex, 3)
            nIdCopay = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
            fr = New FrRefundEdit(nIdCopay, IdPatient, PatientPAN, PatientName, PatientDOB, lAmount)
            fr.ShowDialog()
            If fr.DialogResult = DialogResult.OK Then
                If LoadData() Then
                    Grid1.DataSource = dvData
                    Grid1.SelectRow(0)
                    IsGridFilled = True
                End If
            End If
            fr.Dispose()
            fr = Nothing
            SetControls()
        End If


    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub
    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Grid1.DoubleClick
        ' Double-click follows the Edit button's state, so users without the edit right, or with
        ' an empty list, cannot reach the edit form this way.
        If BtEdit.Enabled Then
            If Grid1.CurrentRowIndex = -1 Then
                Exit Sub
            End If
            EditItem()
        End If
    End Sub
    Private Sub BtCreditcard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCreditcard.Click
        Dim fr1 As MWQuestion
        ' The merchant settings are reloaded on every click. If any of the three values is empty,
        ' the user is warned first and the card payment continues only when that dialog returns
        ' OK.
        SI.LoadData()
        If SI.CredentialName.Length = 0 Or SI.CredentialKey.Length = 0 Or SI.SiteId.Length = 0 Then
            'Need merchant info to take payments from client card

            '  If not loaded, shows warning to Load
            fr1 = New MWQuestion
            RF.RunModal(fr1)
            If fr1.DialogResult = DialogResult.OK Then
                'we got answer 
                AddCreditCopay()
            End If
        Else
            AddCreditCopay()
        End If
    End Sub
    ''' <summary>
    ''' Returns False and keeps the previous dvData when the query gives Nothing, so the grid keeps
    ''' showing its old rows. DATE is turned into display text by dtoc, while the raw DATE is kept
    ''' as SORTDATE so the sort stays chronological rather than textual.
    ''' </summary>
    Private Function LoadData() As Boolean
        'Load payments from the database
        Dim dvNew As DataView = DM.GetData("select ID, IDPATIENT, dtoc(DATE) as DATE, AMOUNT, BALANCE, DATEREFUND, REFUND, DATE as SORTDATE from COPAY where IDPATIENT=" _
                  & IdPatient.ToString & " order by DATE")
        If dvNew Is Nothing Then
            Return False
        End If
        dvData = dvNew
        ' The table name must match the MappingName that GridInit gives the grid's table style.
        dvData.Table.TableName = "COPAY"
        dvData.Sort = "[SORTDATE]"
        Return True
    End Function
    ''' <summary>
    ''' Runs only when the keyed card form reports OK. The COPAY row is saved first because its
    ''' returned ID becomes IDTRANS on the COPAYRESULT row, which links the card reference and auth
    ''' code to the credit.
    ''' </summary>
    Private Sub AddCreditCopay()
        Dim fr As FrMWKeyed
        Dim IdTrans As Integer
        Dim dr As DataRow, dr1 As DataRow
        fr = New FrMWKeyed
        RF.RunModal(fr)
        If fr.DlgResult = DialogResult.OK Then
            'Utility to get row to add a copay

            IdTrans = 0
            dr = DM.CoPay.GetRowAddById(0)
            dr1 = DM.CoPayResult.GetRowAddById(0)
            dr("DATE") = Today
            dr("IDPATIENT") = IdPatient
            dr("AMOUNT") = fr.Amount
            ' A new credit starts with its balance equal to the amount, since nothing has been
            ' applied or refunded yet.
            dr("BALANCE") = fr.Amount
            dr("IDPMTYPE") = CN_CREDITCARD_3
            IdTrans = DM.CoPay.SaveRowById(dr, 0)

            dr1("REFNUM") = fr.RefNum
            dr1("AUTHCODE") = fr.AuthCode
            dr1("IDPATIENT") = IdPatient
            dr1("IDTRANS") = IdTrans
            ' The flags record that this card result belongs to a credit, not to a payment or
            ' adjustment.
            dr1("ISPAYNADJ") = False
            dr1("ISCREDIT") = True

            'put data into database
            DM.CoPayResult.SaveRowById(dr1, 0)

            'reload grid
            If LoadData() Then
                Grid1.DataSource = dvData
                Grid1.SelectRow(0)
                IsGridFilled = True
            End If

            SetControls()
        End If
    End Sub
    Private Sub GridInit()
        'displays data in the Grid and adjusts 

        Grid1.TableStyles(0).MappingName = dvData.Table.TableName

        ' A width of 0 hides the ID, but it stays column 0, which the delete, edit and refund code
        ' reads.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("DATE", "Date", 100)
        Grid1.AddTextColumn("AMOUNT", "Amount", 185, 1000)
        Grid1.AddTextColumn("BALANCE", "Balance", 185, 1000)
        Grid1.IsUseSelectMode = True
        Grid1.IsUseShiftSelectMode = False
        Grid1.DataSource = dvData
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Public Overrides Sub RePos()
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If
    End Sub
    ''' <summary>
    ''' An existing row's ID is passed to the edit form. A row with an ID of 0 or less skips the
    ''' in-use check and still opens the form.
    ''' </summary>
    Public Sub EditItem()
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Dim sDate As String = CDate(Grid1.Item(Grid1.CurrentRowIndex, 1)).ToShortDateString _
                            & " ( $" & CStr(Grid1.Item(Grid1.CurrentRowIndex, 2)).Trim & " ) "
        Dim nIdCoPay As Integer = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        If nIdCoPay > 0 Then
            'do not allow edit if it in the PayNAdj table
            If DM.IsIdInUse(nIdCoPay, "PAYNADJ", "IDCOPAY") Then
                MsgBox("Credit " & sDate & " is currently in Use ", CStl(MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2), "Credit In Use")
                Exit Sub
            End If
        End If

        'invoke credit edit form
        Dim fr As New FrCopayEdit(nIdCoPay, IdPatient, PatientPAN, PatientName, PatientDOB)
        fr.ShowDialog()
        If fr.DialogResult = DialogResult.OK Then
            If LoadData() Then
                Grid1.DataSource = dvData
                Grid1.SelectRow(0)
                IsGridFilled = True
            End If
        End If
        fr.Dispose()
        fr = Nothing
        SetControls()
    End Sub

    ''' <summary>
    ''' Unbinds the grid before clearing the table so the grid is not bound to rows while they are
    ''' removed.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Grid1.DataSource = Nothing
        Grid1.Dispose()
        Grid1 = Nothing

        dvData.Table.Clear()
        dvData.Dispose()
        dvData = Nothing

    End Sub
End Class
