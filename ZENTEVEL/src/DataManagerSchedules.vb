''' <summary>
''' Look-ups the schedules need from the patient data (RptSchedules).
''' </summary>
Partial Friend Class DataManager

    ''' <summary>
    ''' The co-pay in dollars of the patient's primary insurance (INSURDETAILS.COPAYDOL), 0 when the
    ''' patient has none.
    ''' </summary>
    Friend Function GetPatientCoPayPri(ByVal IdPatient As Integer) As Decimal
        Dim rw As DataRow = GetInsRowByType(IdPatient, "Primary")
        If rw Is Nothing OrElse IsDBNull(rw("COPAYDOL")) Then Return 0
        Return CDec(rw("COPAYDOL"))
    End Function

End Class
