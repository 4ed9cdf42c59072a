''' <summary>
''' Prints one claim as an HCFA-1500 form, a patient statement, or both. The constructor stores the
''' patient, claim and insurance ids and then calls SetControls. SetControls lets Print work only
''' when at least one output box is checked, and disables the HCFA box when the caller passed False.
''' The Print handler hides the dialog and first builds the 1500 report from a one-row view chosen
''' by the patient's insurance type. It then shows the statement preview, records the bill as sent
''' when the user answers Yes, and finally calls WaitDelete and closes.
''' </summary>
Public Class FrClaimPrt
    Inherits ZENTEVEL.bsFormRf

    Private IdClaim As Integer
    Private IdPatient As Integer
    Private IdInsurance As Integer
    ''' <summary>
    ''' When False, SetControls disables the HCFA-1500 checkbox.
    ''' </summary>
    Private IsHCFA1500 As Boolean

    Public Sub New(ByVal IdPatient As Integer, ByVal IdClaim As Integer, ByVal IdInsurance As Integer, ByVal IsHCFA1500 As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.IdClaim = IdClaim
        Me.IdPatient = IdPatient
        Me.IdInsurance = IdInsurance
        Me.IsHCFA1500 = IsHCFA1500

        ' Runs after the fields are set, because SetControls reads IsHCFA1500.
        FormNew()
    End Sub

    Private Sub FormNew()
        SetControls()
    End Sub

    Private Sub SetControls()
        ' Only the Enabled state changes; the checked state is left as it is.
        If Not IsHCFA1500 Then ChIsHCFA1500.Enabled = False
        ' Print is enabled exactly when at least one of the two boxes is checked.
        If ChIsHCFA1500.Checked = False And ChIsStatements.Checked = False Then
            BtPrint.Enabled = False
        Else
            BtPrint.Enabled = True
        End If
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        ' Hidden, not disposed: mono's modal loop of a disposed dialog never ends (the claim form stays
        ' disabled behind it). A hidden one ends when this handler returns.
        Me.Hide()
        If ChIsHCFA1500.Checked = True Then
            Dim s As String = ""

            Dim typeIndex As Integer
            Dim rdr As DataRow
            rdr = Main.DM.GetDataRow("Select INSTYPE from INSURDETAILS where IDPATIENT = " & IdPatient.ToString & " and IDINSUR = " & Me.IdInsurance.ToString)
            ' If the patient has no INSURDETAILS row for this insurance, the HCFA form is skipped.
            ' The statement, if checked, is still printed and WaitDelete is still called.
            If rdr IsNot Nothing Then
                ' The comparison ignores case and surrounding spaces, so " independent" counts.
                ' Every other value, such as Primary or Secondary, goes to the PRIMARY branch.
                If Trim(CStr(rdr("INSTYPE")).ToUpper) = "INDEPENDENT" Then
                    typeIndex = Main.INDEPENDENT
                    ' Independent coverage is paired with an active Tertiary policy as SIIDINSUR.
                    ' MIN(TRANSACT.SERVFROM) gives the earliest service date across the claim's
                    ' transactions.
                    s = "select PATIENT1.PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, " & _
                        "PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                          "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                          "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                          "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE " & _
                          "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                          "GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13  where CLAIMS.ID = " & IdClaim.ToString
                Else
                    typeIndex = Main.PRIMARY
                    ' Primary coverage on the claim's insurance is paired with an active Secondary
                    ' policy.
                    s = "select PATIENT1.PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, " & _
                        "PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                          "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                          "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                          "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                          "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                          "GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13  where CLAIMS.ID = " & IdClaim.ToString
                End If

                Dim dv As DataView = Main.DM.GetData(s)
                ' The report expects a _SELECT column. Only row 0 is marked, so the claim must
                ' return at least one row.
                dv.Table.Columns.Add("_SELECT", GetType(Boolean))
                dv.Table.Rows(0)("_SELECT") = True
                Dim FrmRep As New Rep1500Form
                FrmRep.CreateReport1500Form(dv, typeIndex, True, True)
            End If
        End If
        If ChIsStatements.Checked = True Then
            Dim ar As New ArrayList
            Dim BlSent() As Integer
            Dim rep As New Reports
            ' ReDim with upper bound 1 gives two elements. Only index 0 gets the claim id; index 1
            ' stays 0.
            ReDim BlSent(1)
            BlSent(0) = IdClaim
            ar.Add(rep.GetRepStatementOnePatient(IdClaim.ToString))
            Dim FrmRep As New FrRptStatements(ar, False)
            ' The bill-sent record, stamped with Now and Main.CN_PATIENT_3, is written only when
            ' the statement dialog returns Yes.
            If FrmRep.ShowDialog = DialogResult.Yes Then
                Main.DM.AddBillSentRest(BlSent, Now, Main.CN_PATIENT_3)
            End If
        End If
        ' Runs whichever outputs were printed, including when the HCFA part was skipped.
        Main.WaitDelete()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both checkboxes share this handler, so toggling either one updates the Print button.
    ''' </summary>
    Private Sub ChStatementsOrHCFA1500_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsHCFA1500.CheckedChanged, ChIsStatements.CheckedChanged
        SetControls()
    End Sub
End Class
