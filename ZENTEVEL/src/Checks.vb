''' <summary>
''' Manages payment checks in CHECKS and the CHECKSPM link table, which ties each check ID to
''' payment-and-adjustment rows in PAYNADJ. A check's BALANCE is its AMOUNT minus the sum of the
''' amounts of its linked PAYNADJ rows. CalcBalance recomputes and stores that balance, and the
''' methods that change links (SavePatientAmount, DeleteCheckPaynAdj) call it for every check they
''' touch. The read methods build arChecks lists through AddCheck, or a patient list for one check
''' by joining its links to PATIENT1 and CLAIMS.
''' </summary>
Public Class Checks
    Public IsLoaded As Boolean = False
    Public IsBuffered As Boolean = True

    Public Sub New()
        IsLoaded = False
    End Sub

    ''' <summary>
    ''' SaveCheck treats an Id of 0 as a check that is not yet stored and inserts it.
    ''' </summary>
    Public Function GetNewCheck() As arChecks.drCheck
        Return New arChecks.drCheck
    End Function
    ''' <summary>
    ''' Adds one arPatients entry per CHECKSPM link of the check, so a patient linked through two
    ''' payment rows appears twice. Each entry carries the payment amount and date plus the claim's
    ''' DOS. A check with Id 0 or less returns an empty list without querying.
    ''' </summary>
    Public Function GetCheckPatients(ByVal Check As arChecks.drCheck) As arPatients
        Dim dv As DataView
        Dim i As Integer
        Dim ap As New arPatients
        If Check.Id > 0 Then
            dv = Main.DM.GetData("select PAYNADJ.AMOUNT,PAYNADJ.PNBDATE," & _
                "PATIENT1.*, CLAIMS.DOS from PAYNADJ, PATIENT1, CLAIMS where " & _
                "PAYNADJ.ID in ( select IDPAYNADJ from CHECKSPM where " & _
                "ID=" & Check.Id.ToString & ") and " & _
                "PATIENT1.ID=PAYNADJ.IDPATIENT and CLAIMS.ID = PAYNADJ.IDCLAIMS")
            For i = 0 To dv.Count - 1
                ap.AddPatient(dv(i)("ID"))
                ap.ItemLast.Amount = dv(i)("AMOUNT")
                ap.ItemLast.PAN = CStr(dv(i)("PAN")).Trim()
                ap.ItemLast.LastName = CStr(dv(i)("LASTNAME")).Trim()
                ap.ItemLast.FirstName = CStr(dv(i)("FIRSTNAME")).Trim()
                ' Built from the trimmed parts, e.g. "Smith" and "Ann" give "Smith, Ann".
                ap.ItemLast.FullName = ap.ItemLast.LastName & ", " & ap.ItemLast.FirstName
                ap.ItemLast.DOSPayAdj = dv(i)("PNBDATE")
                ap.ItemLast.DOSClaim = dv(i)("DOS")
            Next i
        End If
        Return ap
    End Function
    ''' <summary>
    ''' Moves the payment row to Check. It removes the payment's existing link to any check and
    ''' recalculates those checks, then links it to Check and recalculates that check.
    ''' </summary>
    Public Sub SavePatientAmount(ByVal Check As arChecks.drCheck, _
            ByVal IdPatient As Integer, _
            ByVal IdPaynAdj As Integer, _
            ByVal Amount As Decimal)
        Dim dv As DataView
        Dim i As Integer
        Dim BalanceCheck As Decimal
        Dim IdCheck As Integer
        Dim sql As SQL
        ' The old links are read before the delete so the IDs of the checks losing this payment
        ' are still known for the recalculation loop.
        dv = Main.DM.GetData("select * from CHECKSPM where IDPAYNADJ=" & IdPaynAdj.ToString)
        sql = New SQL("delete from CHECKSPM where IDPAYNADJ=?")
        sql.AddInteger("@ID", IdPaynAdj)
        sql.Execute()
        For i = 0 To dv.Count - 1
            IdCheck = dv(i)("ID")
            CalcBalance(IdCheck)
        Next i
        ' Because the delete runs first, after this insert the payment is linked only to Check
        ' through this method.
        sql = New SQL("insert into CHECKSPM (ID,IDPAYNADJ) values (?,?)")
        sql.AddInteger("@ID", Check.Id)
        sql.AddInteger("@IDPAYNADJ", IdPaynAdj)
        sql.Execute()
        CalcBalance(Check.Id)
    End Sub

    Public Function GetChecks(ByVal IsReLoad As Boolean) As arChecks
        Dim dv As DataView
        Dim dr As DataRow
        Dim ada As arChecks = New arChecks
        ' The left join with nvl keeps checks that have no pay type and gives them an empty
        ' PAYTYPE name. Rows are ordered by check date.
        dv = Main.DM.GetData("select CHECKS.*, nvl(PAYTYPE.NAME,'') as PAYTYPE " & _
            "from CHECKS left outer join PAYTYPE on PAYTYPE.ID=CHECKS.IDPAYTYPE " & _
            "order by DATE")
        For Each dr In dv.Table.Rows
            ada.AddCheck(dr)
        Next dr
        ' Clears the fetched rows once every row has been passed to AddCheck.
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return ada
    End Function
    ''' <summary>
    ''' Returns the ID of a check linked to the payment row, or 0 when the payment has no link.
    ''' </summary>
    Public Function GetIdCheckByIdPaynAdj(ByVal IdPaynAdj As Integer) As Integer
        Dim dr As DataRow
        Dim RetVal As Integer
        dr = Main.DM.GetDataRow("select * from CHECKSPM where IDPAYNADJ=" & IdPaynAdj.ToString)
        If dr Is Nothing Then
            Return 0
        End If
        RetVal = dr("ID")
        Return RetVal
    End Function
    Public Function GetChecks() As arChecks
        Dim RetVal As arChecks
        RetVal = GetChecks(True)
        Return RetVal
    End Function
    ''' <summary>
    ''' Same as GetChecks but keeps only checks with a positive balance. For example, a check for
    ''' 500 with 500 allocated has balance 0 and is left out.
    ''' </summary>
    Public Function GetChecksWithBalance() As arChecks
        Dim dv As DataView
        Dim dr As DataRow
        Dim ada As arChecks = New arChecks
        dv = Main.DM.GetData("select CHECKS.*, nvl(PAYTYPE.NAME,'') as PAYTYPE " & _
            "from CHECKS left outer join PAYTYPE on PAYTYPE.ID=CHECKS.IDPAYTYPE " & _
            "where CHECKS.BALANCE>0 " & _
            "order by DATE")
        For Each dr In dv.Table.Rows
            ada.AddCheck(dr)
        Next dr
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return ada
    End Function

    ''' <summary>
    ''' If no row matches, the blank drCheck from New is returned with none of these fields set.
    ''' </summary>
    Public Function GetCheck(ByVal Id As Integer) As arChecks.drCheck
        Dim dr As DataRow
        Dim drc As arChecks.drCheck
        dr = Main.DM.GetDataRow("select * from CHECKS where ID=" & Id.ToString)
        drc = New arChecks.drCheck
        If dr IsNot Nothing Then
            drc.Id = dr("ID")
            drc.Name = dr("NAME")
            drc.Datex = dr("DATE")
            drc.IdPayType = dr("IDPAYTYPE")
            drc.Amount = dr("AMOUNT")
            drc.Balance = dr("BALANCE")
        End If
        Return drc
    End Function
    ''' <summary>
    ''' Link rows are removed before the check row, so no CHECKSPM row is left pointing at the
    ''' deleted check. An Id of 0 or less runs nothing.
    ''' </summary>
    Public Function DeleteCheck(ByVal Check As arChecks.drCheck) As Boolean
        If Check.Id > 0 Then
            Main.DM.Execute("delete from CHECKSPM where ID=" & Check.Id.ToString)
            Main.DM.Execute("delete from CHECKS where ID=" & Check.Id.ToString)
        End If
    End Function
    ''' <summary>
    ''' Removes every link of the payment row, then recalculates each check that had been linked. An
    ''' IdPaynAdj of 0 or less does nothing.
    ''' </summary>
    Public Function DeleteCheckPaynAdj(ByVal IdPaynAdj As Integer) As Boolean
        Dim dv As DataView
        Dim i As Integer
        Dim sql As SQL
        Dim IdCheck As Integer
        If IdPaynAdj > 0 Then
            dv = Main.DM.GetData("select * from CHECKSPM where IDPAYNADJ=" & _
                IdPaynAdj.ToString)
            Main.DM.Execute("delete from CHECKSPM where IDPAYNADJ=" & _
                IdPaynAdj.ToString)
            For i = 0 To dv.Count - 1
                IdCheck = dv(i)("ID")
                CalcBalance(IdCheck)
            Next i
        End If
    End Function
    ''' <summary>
    ''' Example: a check for 1000 linked to payments of 300 and 450 gets balance 250. With no links
    ''' the balance equals the amount, and overallocation gives a negative balance.
    ''' </summary>
    Public Sub CalcBalance(ByVal IdCheck As Integer)
        Dim CheckAmount As Decimal
        Dim Balance As Decimal
        Dim dv As DataView
        Dim i As Integer
        Dim AmountPatients As Decimal
        Dim sql As SQL
        CheckAmount = Main.DM.GetDataFieldDec(
            "select AMOUNT from CHECKS where ID=" & _
            IdCheck.ToString)
        dv = Main.DM.GetData("select * from PAYNADJ where ID in " & _
            "(select IDPAYNADJ from CHECKSPM where ID=" & IdCheck.ToString & ")")
        AmountPatients = 0
        For i = 0 To dv.Count - 1
            AmountPatients += CDec(dv(i)("AMOUNT"))
        Next i
        Balance = CheckAmount - AmountPatients
        Balance = Balance
        sql = New SQL("update CHECKS set BALANCE=? where ID=?")
        sql.AddDecimal("@BALANCE", Balance)
        sql.AddInteger("@ID", IdCheck)
        sql.Execute()
    End Sub
    Public Function SaveCheck(ByVal Check As arChecks.drCheck) As Boolean
        Dim sql As SQL
        Dim RetVal As Boolean
        ' For a new check the ID comes from Main.PK and is written into Check.Id before the
        ' insert.
        If Check.Id = 0 Then
            Check.Id = Main.PK.GetNewId()
            sql = New SQL("insert into CHECKS (ID,NAME,DATE,IDPAYTYPE,BALANCE,AMOUNT) values (?,?,?,?,?,?)")
            sql.AddInteger("@ID", Check.Id)
            sql.AddString("@NAME", Check.Name)
            sql.AddDate("@DATE", Check.Datex)
            sql.AddInteger("@IDPAYTYPE", Check.IdPayType)
            ' Balance is stored as the caller supplied it, not recomputed from links; CalcBalance
            ' brings it in line with CHECKSPM.
            sql.AddDecimal("@BALANCE", Check.Balance)
            sql.AddDecimal("@AMOUNT", Check.Amount)
            sql.Execute()
        Else
            sql = New SQL("update CHECKS set " & _
                "NAME=?," & _
                "DATE=?," & _
                "IDPAYTYPE=?," & _
                "BALANCE=?," & _
                "AMOUNT=? where ID=?")
            sql.AddString("@NAME", Check.Name)
            sql.AddDate("@DATE", Check.Datex)
            sql.AddInteger("@IDPAYTYPE", Check.IdPayType)
            sql.AddDecimal("@BALANCE", Check.Balance)
            sql.AddDecimal("@AMOUNT", Check.Amount)
            sql.AddInteger("@ID", Check.Id)
            sql.Execute()
        End If
        ' The result is True on both the insert path and the update path.
        RetVal = True
        Return RetVal
    End Function

End Class
