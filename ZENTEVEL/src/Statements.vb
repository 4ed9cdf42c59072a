''' <summary>
''' Patient statements (Billing > Statements [84] and the toolbar). Run lists the claims kept for
''' statements (CLAIMS.STATSHOW) in FrStatements, or the closed claims after the Closed/Opened
''' button, and prints the chosen ones through FrRptStatements, one statement per patient and
''' rendering provider. When the statements were printed and "Record Transaction" is checked, a
''' patient billing is recorded on each claim.
''' </summary>
Public Class Statements

    Public Enum StatementDataType
        ''' <summary>The claims on the statements list.</summary>
        ToPrint = 1
        ''' <summary>The claims that can be added to the list.</summary>
        ToAdd = 2
    End Enum

    Friend Shared Function Run(ByVal loFrMain As FrMain) As Boolean
        Dim IsShowClaimsClosed As Boolean = False
        Dim dv As DataView
        Dim fr As FrStatements
        Dim Result As DialogResult
        Dim IsRecordTransaction As Boolean

        LoadLogo()

        Do
            Main.WaitShow()
            dv = GetPatient4Statements(StatementDataType.ToPrint, IsShowClaimsClosed)
            If dv Is Nothing Then
                Main.WaitDelete()
                Return False
            End If
            dv.AllowNew = False
            dv.Sort = "[LASTNAME],[FIRSTNAME]"

            If IsShowClaimsClosed Then
                fr = New FrStatements("Statements - Closed Claims", dv, GetBrowseInfo(), 0, IsShowClaimsClosed)
            Else
                fr = New FrStatements("Statements", dv, GetBrowseInfo(), 0, IsShowClaimsClosed)
            End If
            Result = fr.ShowDialog(loFrMain)
            IsRecordTransaction = fr.ChRecordTransaction.Checked
            fr.Dispose()
            fr = Nothing

            ' Retry switches between the open and the closed claims.
            If Result <> DialogResult.Retry Then Exit Do
            IsShowClaimsClosed = Not IsShowClaimsClosed
        Loop

        If Result <> DialogResult.OK Then Return False

        Return PrintStatements(dv, IsShowClaimsClosed, IsRecordTransaction)
    End Function

    ''' <summary>
    ''' Prints the checked rows of dv. Claims are passed to Reports.GetRepStatement sorted by
    ''' patient, as it groups consecutive claims of one patient.
    ''' </summary>
    Friend Shared Function PrintStatements(ByVal dv As DataView, ByVal IsShowClaimsClosed As Boolean, ByVal IsRecordTransaction As Boolean) As Boolean
        Dim aIdClaims As New List(Of Integer)
        Dim aIdPatients As New List(Of Integer)
        Dim rw As DataRow

        For Each rw In dv.Table.Select("[_SELECT] = True", "LASTNAME, FIRSTNAME, ID, DOS")
            aIdClaims.Add(CInt(rw("CLAIMSID")))
            aIdPatients.Add(CInt(rw("ID")))
        Next
        If aIdClaims.Count = 0 Then Return False

        Main.WaitShow()
        Dim IdClaims() As Integer = aIdClaims.ToArray
        Dim rep As New Reports
        Dim ar As ArrayList = rep.GetRepStatement(IdClaims, aIdPatients.ToArray)
        Main.WaitDelete()

        Dim FrmRep As New FrRptStatements(ar, IsShowClaimsClosed)
        Dim IsPrinted As Boolean = (FrmRep.ShowDialog() = DialogResult.Yes)
        FrmRep.Dispose()

        ' The billing is recorded only for statements that were printed.
        If IsPrinted AndAlso IsRecordTransaction Then
            Main.DM.AddBillSentRest(IdClaims, Now, Main.CN_PATIENT_3)
        End If
        Return IsPrinted
    End Function

    ''' <summary>
    ''' One row per claim with its patient (ID), rendering provider and insurers. ToPrint gives
    ''' the open claims on the statements list, or every closed claim (zero balance or paid) when
    ''' IsShowClaimsClosed; ToAdd gives the open (or closed) claims whether listed or not. Claims
    ''' marked not to bill the patient and providers outside the user's filter are left out.
    ''' The _SELECT column starts unchecked.
    ''' </summary>
    Public Shared Function GetPatient4Statements(ByVal DataType As StatementDataType, ByVal IsShowClaimsClosed As Boolean) As DataView
        Dim sWhere As String
        If IsShowClaimsClosed Then
            sWhere = "(CLAIMS.BALANCE=0 or CLAIMS.PAID)"
        Else
            sWhere = "CLAIMS.BALANCE<>0 and not CLAIMS.PAID"
            If DataType = StatementDataType.ToPrint Then sWhere &= " and CLAIMS.STATSHOW"
        End If

        Dim dv As DataView = Main.DM.GetData("select PATIENT1.ID, CLAIMS.ID as CLAIMSID, PATIENT1.PAN, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, " & _
            "PATIENT2.DOB, PHYS.LASTNAME as PHYSLN, PHYS.FIRSTNAME as PHYSFN, CLAIMS.DOS, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC, " & _
            "CLAIMS.STATSHOW, CLAIMS.BALANCE, PINS.IDINSUR as PIIDINSUR, SINS.IDINSUR as SIIDINSUR " & _
            "from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
            "left join PHYS on PHYS.ID=CLAIMS.IDRENDPROV " & _
            "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
            "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
            "where " & sWhere & " and not CLAIMS.NOTBILLPAT and CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn())
        If dv Is Nothing Then Return Nothing

        Dim dvIns As DataView = Main.DM.GetData("select ID, CODE from INSUR")
        dv.Table.Columns.Add("_SELECT", GetType(Boolean))
        dv.Table.Columns.Add("_RENDPROV")
        dv.Table.Columns.Add("_INSURANCE")
        dv.Table.Columns.Add("_SECONDARY")
        dv.Table.Columns.Add("_BALANCE")

        Dim rw As DataRow
        For Each rw In dv.Table.Rows
            rw("_SELECT") = False
            If TypeOf rw("PHYSLN") Is DBNull Then rw("PHYSLN") = ""
            If TypeOf rw("PHYSFN") Is DBNull Then rw("PHYSFN") = ""
            If CStr(rw("PHYSFN")).Trim.Length > 0 Then
                rw("_RENDPROV") = CStr(rw("PHYSLN")).Trim & ", " & CStr(rw("PHYSFN")).Trim
            Else
                rw("_RENDPROV") = CStr(rw("PHYSLN")).Trim
            End If
            rw("_INSURANCE") = GetInsCode(dvIns, rw("PIIDINSUR"))
            rw("_SECONDARY") = GetInsCode(dvIns, rw("SIIDINSUR"))
            rw("_BALANCE") = CDec(rw("BALANCE")).ToString("#0.00")
        Next
        Return dv
    End Function

    ''' <summary>
    ''' The columns of the statements list. FrStatements right-aligns the eleventh, the balance.
    ''' </summary>
    Private Shared Function GetBrowseInfo() As bsDataGrid.bsBrowseInfo
        Dim style As New bsDataGrid.bsBrowseInfo
        style.AddBoolColumn("_SELECT", "", 20, 20, False)
        If Main.SI.IsPAN2 Then
            style.AddTextColumn("PAN", "PAN", 65)
        Else
            style.AddTextColumn("PAN", "PAN", 60)
        End If
        style.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        style.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        style.AddDateColumn("DOB", "Birthday", 65)
        style.AddTextColumn("_RENDPROV", "Rendering Provider", 110)
        style.AddTextColumn("_INSURANCE", "Primary", 70)
        style.AddTextColumn("_SECONDARY", "Secondary", 70)
        style.AddDateColumn("DOS", "DoS", 65)
        style.AddDateColumn("DATEPROC", "Processed", 65)
        style.AddTextColumn("_BALANCE", "Balance", 60)
        Return style
    End Function

    Private Shared Function GetInsCode(ByVal dvIns As DataView, ByVal oId As Object) As String
        If TypeOf oId Is DBNull Then Return ""
        Dim rw As DataRowView
        For Each rw In dvIns
            If CInt(rw("ID")) = CInt(oId) Then Return CStr(rw("CODE")).Trim
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The statement logo (US.Logo, read by FrRptStatements) is the logo file kept in
    ''' SYSINFO.LOGOPATH, which FrStatementsSetup edits.
    ''' </summary>
    Friend Shared Sub LoadLogo()
        Dim rw As DataRow = Main.DM.GetDataRow("select LOGOPATH from SYSINFO")
        If rw Is Nothing OrElse TypeOf rw("LOGOPATH") Is DBNull Then Return
        Main.US.Logo = CStr(rw("LOGOPATH")).Trim
    End Sub

End Class
