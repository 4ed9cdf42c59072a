''' <summary>
''' Look-ups of the patient data: the co-pay of an insurance as the patient form shows it, the
''' next account number (PAN_KEY) and the patient lists the reindex checks.
''' </summary>
Partial Friend Class DataManager

    ''' <summary>
    ''' The co-pay as text: dollars when COPAYIND is set ("$ 10.00"), else the percent ("20 %").
    ''' Fits PATIENT1._COPAYPRI (8 characters) for co-pays under $ 10,000.
    ''' </summary>
    Friend Function GetCoPay(ByVal IsDollar As Boolean, ByVal nDollars As Decimal, ByVal nPercent As Integer) As String
        If IsDollar Then Return "$ " & nDollars.ToString("0.00")
        Return nPercent.ToString & " %"
    End Function

    ''' <summary>
    ''' The co-pay in dollars due for each visit; a percent co-pay has no fixed amount and gives 0.
    ''' </summary>
    Friend Function GetCoPay2(ByVal IsDollar As Boolean, ByVal nDollars As Decimal, ByVal nPercent As Integer) As Decimal
        If IsDollar Then Return nDollars
        Return 0
    End Function

    ''' <summary>
    ''' Sets the next account number the program gives a new patient (PAN_KEY.P_KEY).
    ''' </summary>
    Friend Sub UpdatePatientNewPan(ByVal nNewPan As Integer)
        Dim oSQL As New SQL("update PAN_KEY set P_KEY=?")
        oSQL.AddInteger("@P_KEY", nNewPan)
        oSQL.Execute()
    End Sub

    ''' <summary>
    ''' Every PATIENT1 row (id, last and first name, account number), in ID order.
    ''' </summary>
    Friend Function GetAllPatients1() As arPatients
        Dim Pats As New arPatients
        Dim dv As DataView = GetData("select ID, LASTNAME, FIRSTNAME, PAN from PATIENT1 order by ID")
        For Each rw As DataRow In dv.Table.Rows
            Pats.AddPatient(CInt(rw("ID")), CStr(rw("LASTNAME")).Trim, CStr(rw("FIRSTNAME")).Trim, CStr(rw("PAN")).Trim)
        Next
        Return Pats
    End Function

    ''' <summary>
    ''' Every PATIENT2 row (id only), in ID order.
    ''' </summary>
    Friend Function GetAllPatients2() As arPatients
        Dim Pats As New arPatients
        Dim dv As DataView = GetData("select ID from PATIENT2 order by ID")
        For Each rw As DataRow In dv.Table.Rows
            Pats.AddPatient(CInt(rw("ID")))
        Next
        Return Pats
    End Function

End Class
