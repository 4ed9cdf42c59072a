' Collects conversion settings from a converter form: the two import file paths, the patient and
' insurance flags, and the provider id. Run then hands this object to an XML or CSV converter,
' chosen by which of the form's radio buttons is checked. The chosen converter receives copies of
' both conversion flags before it runs. Helper methods empty three tables, write the IdNew and
' PanNew counters back to key tables, and reformat phone strings. Run reads MyParent, so it needs
' the constructor that takes the form.
Imports System
Imports ExtAPI

Public Class ZENTEVELConvert

    Public FileImportPatients As String
    Public FileImportInsurs As String

    Public IsConvertPatients As Boolean = True
    Public IsConvertInsurances As Boolean = True

    Public MyParent As FrConverter
    Public IdNew As Integer
    Public PanNew As Integer

    Public IdProvider As Integer

    Public Sub New(ByVal oFrConverter As FrConverter)
        MyParent = oFrConverter

        FileImportPatients = oFrConverter.TxFilePatients.Text.Trim
        FileImportInsurs = oFrConverter.TxFileInsurs.Text.Trim

        IdProvider = MyParent.IdProvider
    End Sub

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Select Case True runs the first branch whose radio button is checked, and shows message
    ''' Er315 when neither is. Main.WaitDelete follows only the XML conversion. The function returns
    ''' True on every path.
    ''' </summary>
    Function Run() As Boolean
        Dim oConvertXML As ConvertXML
        Dim oConvertCSV As ConvertCSV

        Select Case True
            Case MyParent.RbXML.Checked
                oConvertXML = New ConvertXML(Me)
                oConvertXML.IsConvertInsurances = Me.IsConvertInsurances
                oConvertXML.IsConvertPatients = Me.IsConvertPatients
                oConvertXML.Run()
                Main.WaitDelete()
            Case MyParent.RbCSV.Checked
                oConvertCSV = New ConvertCSV(Me)
                oConvertCSV.IsConvertInsurances = Me.IsConvertInsurances
                oConvertCSV.IsConvertPatients = Me.IsConvertPatients
                oConvertCSV.Run()
            Case Else
                Main.ms("Er315")
        End Select

        Return True
    End Function

    Function ZapMedEffectData() As Boolean
        ' Each call empties one table through ZapDbf, which does not check Execute's result, so
        ' this function returns True whatever happens.
        ZapDbf("PATIENT1")
        ZapDbf("PATIENT2")
        ZapDbf("INSUR")

        Return True
    End Function

    ''' <summary>
    ''' Writes the current IdNew field into every row of P_KEY, because the UPDATE has no WHERE
    ''' clause, and returns False when Execute reports failure.
    ''' </summary>
    Function SaveNewP_KEY(ByVal IdNew As Integer) As Boolean
        If Not Main.DM.Execute("update P_KEY set P_KEY=" & Me.IdNew.ToString) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Works like SaveNewP_KEY, but stores the PanNew field in the P_KEY column of PAN_KEY.
    ''' </summary>
    Function SaveNewPAN(ByVal IdNew As Integer) As Boolean
        If Not Main.DM.Execute("update PAN_KEY set P_KEY=" & Me.PanNew.ToString) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Strips dashes, spaces and parentheses, then formats by the count of remaining characters.
    ''' Seven characters such as 5551234 give "(   ) 555-1234", and ten such as 5551234567 give
    ''' "(555) 123-4567". Eight or nine use the area-code layout with a shorter tail, so 12345678
    ''' gives "(123) 456-78". Empty input returns the blank mask, and any other length is appended
    ''' unformatted after "(   ) ".
    ''' </summary>
    Public Function GetPhone(ByVal sValue As String) As String
        Dim sResult As String = "(   )                   "

        sValue = sValue.Replace("-", "")
        sValue = sValue.Replace(" ", "")
        sValue = sValue.Replace("(", "")
        sValue = sValue.Replace(")", "").Trim

        If sValue.Length = 0 Then
            Return sResult
        ElseIf sValue.Length = 7 Then
            sResult = "(   ) " & sValue.Substring(0, 3) & "-" & sValue.Substring(3)
            Return sResult
        ElseIf sValue.Length = 8 Then
            sResult = "(" & sValue.Substring(0, 3) & ") " & sValue.Substring(3, 3) & "-" & sValue.Substring(6)
            Return sResult
        ElseIf sValue.Length = 9 Then
            sResult = "(" & sValue.Substring(0, 3) & ") " & sValue.Substring(3, 3) & "-" & sValue.Substring(6)
            Return sResult
        ElseIf sValue.Length = 10 Then
            sResult = "(" & sValue.Substring(0, 3) & ") " & sValue.Substring(3, 3) & "-" & sValue.Substring(6)
            Return sResult
        End If

        sResult = "(   ) " & sValue

        Return sResult
    End Function

    Private Sub ZapDbf(ByVal sTable As String)
        ' Runs a FoxPro script that opens the table exclusively and ZAPs it, which removes all of
        ' its records.
        Main.DM.Execute("EXECSCRIPT([USE " & sTable & " EXCLUSIVE]+chr(13)+[ZAP])")
    End Sub

End Class
