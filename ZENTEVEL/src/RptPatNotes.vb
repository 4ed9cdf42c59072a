''' <summary>
''' Prints one section per entry in Params.Notes, and each section starts on a new page. A section
''' has a header with the company, the print date and the patient's provider, then the patient's
''' insurance and visit data, then diagnosis and procedure tables built from the note's claim
''' transactions, then the note text wrapped to the page. CreateReportImage sets the columns,
''' creates RepSys and loops over the notes; RunReport then previews the result and disposes. CurY
''' is the shared vertical cursor: Print_PageHeader resets it to 110, the other steps move it down,
''' and Print_LongLine starts a new page past 950.
''' </summary>
Public Class RptPatNotes
    Implements IDisposable

    Public Class RptParams
        Implements IDisposable

        ''' <summary>
        ''' Notes holds the notes to print, each giving IdClaim, DOS and TextLines; RepType defaults
        ''' to "PATNOTES".
        ''' </summary>
        Public RepType As String = "PATNOTES"
        Public IdPatient As Int32
        Public PatFullName As String
        Public Notes As arNotes
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub

    End Class

    Public WithEvents RepSys As RepSys
    Private Params As RptParams

    Private CurPage As Int32 = 0
    Private CurY As Int32
    Private LnX1, LnX2, LnX3 As Int32
    Private DnX1, DnX2 As Int32

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    Public Sub RunReport()
        If Not CreateReportImage() Then Return
        ShowReport()
        Dispose()
    End Sub

    ''' <summary>
    ''' The patient row and provider name are fetched again on every call, so each overflow page
    ''' repeats these lookups.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal IndexNote As Int32)

        Dim drPat As DataRow
        Dim PhyName As String
        drPat = DM.Patient.GetRowById2(Params.IdPatient)
        ' If the patient row has no provider value, CInt throws here on DBNull.
        PhyName = DM.Phys.GetFullNameById(CInt(drPat("IDPHYSPROV")))

        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(60, 600, 30, SI.Company, "L", "3")
        RepSys.AddText(700, 790, 30, PrintDate, "R", "3")
        RepSys.AddText(60, 700, 75, PhyName, "L", "3")

        CurY = 110

    End Sub

    Private Sub Print_PatientData(ByVal IndexNote As Int32)
        Dim i As Int32
        Dim drPat1, drPat2 As DataRow
        Dim drClaims As DataRow
        Dim dvTrans As DataView
        Dim Diags As arDiagCodes        'Diagnoses is collection of DiagCodes

        drPat1 = DM.Patient.GetRowById1(Params.IdPatient)
        drPat2 = DM.Patient.GetRowById2(Params.IdPatient)
        ' Each note ties to one claim, and the note's IdClaim selects the transactions. They come
        ' back in ID order, so procedures print in the order they were entered.
        drClaims = DM.Claims.GetRowById(Params.Notes.Item(IndexNote).IdClaim)
        dvTrans = DM.GetData("select * from TRANSACT where IDCLAIMS=" & Params.Notes.Item(IndexNote).IdClaim.ToString & " order by ID")

        RepSys.AddText(DnX1, 700, CurY, "Name:", "L", "2")
        RepSys.AddText(DnX1 + 120, 700, CurY, DM.Patient.GetFullName(drPat1), "L", "3")
        RepSys.AddText(400, 700, CurY, "Primary:", "L", "2")
        RepSys.AddText(495, 700, CurY, rwStr(DM.Patient.GetPrimaryInsurById(Params.IdPatient), "NAME"), "L", "3")

        CurY += 20
        RepSys.AddText(DnX1, 700, CurY, "PAN:", "L", "2")
        RepSys.AddText(DnX1 + 120, 700, CurY, CStr(drPat1.Item("PAN")), "L", "3")
        RepSys.AddText(400, 700, CurY, "Secondary:", "L", "2")
        RepSys.AddText(495, 700, CurY, rwStr(DM.Patient.GetSecondaryInsurById(Params.IdPatient), "NAME"), "L", "3")

        CurY += 20

        RepSys.AddText(DnX1, 700, CurY, "Date of Service:", "L", "2")
        RepSys.AddText(DnX1 + 120, 700, CurY, GetDateAsString224(Params.Notes.Item(IndexNote).DOS), "L", "3")

        CurY += 30

        RepSys.AddText(DnX1, 700, CurY, "Diagnosis", "L", "2")
        RepSys.AddText(DnX2, 700, CurY, "Procedures", "L", "2")
        CurY += 20

        ' Each transaction offers six diagnosis ids to the collection. A DBNull in any of these
        ' columns makes CInt throw.
        Diags = New arDiagCodes

        For i = 0 To dvTrans.Count - 1
            Diags.CheckAddDiagnosis(CInt(dvTrans.Item(i).Item("IDDIAGNOS")))
            Diags.CheckAddDiagnosis(CInt(dvTrans.Item(i).Item("IDDIAGNOS2")))
            Diags.CheckAddDiagnosis(CInt(dvTrans.Item(i).Item("IDDIAGNOS3")))
            Diags.CheckAddDiagnosis(CInt(dvTrans.Item(i).Item("IDDIAGNOS4")))
            Diags.CheckAddDiagnosis(CInt(dvTrans.Item(i).Item("IDDIAGNOS5")))
            Diags.CheckAddDiagnosis(CInt(dvTrans.Item(i).Item("IDDIAGNOS6")))
        Next

        ' YY keeps the top of the table so that the procedure column can restart at the same row.
        ' Both loops draw full-width rows split at LnX2, so rows overlap where the two lists are
        ' both present.
        Dim YY As Int32 = CurY

        For i = 0 To Diags.Count - 1
            RepSys.AddRectangle(50, 800, CurY, CurY + 20, "1")
            RepSys.AddLineVer(LnX2, CurY, CurY + 20, "1")
            RepSys.AddText(DnX1, 700, CurY, Diags.Item(i).Code & " " & Diags.Item(i).Name, "L", "3")
            CurY += 20
        Next

        CurY = YY
        Dim Proc As String
        Dim IdProc As Int32

        For i = 0 To dvTrans.Count - 1
            IdProc = CInt(dvTrans.Item(i).Item("IDPROCCODE"))
            Proc = DM.ProcCode.GetCodeNameById(IdProc)

            RepSys.AddRectangle(50, 800, CurY, CurY + 20, "1")
            RepSys.AddLineVer(LnX2, CurY, CurY + 20, "1")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, Proc, "L", "3")
            CurY += 20

        Next

        ' Continue below the taller column plus 10. For example, with YY 200 (110 + 20 + 20 + 30 +
        ' 20), 3 diagnoses and 5 transactions give 200 + 5 × 20 + 10 = 310.
        CurY = YY + Max(Diags.Count, dvTrans.Count) * 20 + 10

    End Sub

    Private Sub Print_Template(ByVal IndexNote As Int32)
        Dim i, NumLines As Int32
        Dim FLine As String

        NumLines = GetLinesCount(Params.Notes.Item(IndexNote).TextLines)

        ' The index runs from 0 through NumLines inclusive, so GetLine is called NumLines + 1
        ' times.
        For i = 0 To NumLines
            FLine = GetLine(Params.Notes.Item(IndexNote).TextLines, i)
            Print_LongLine(FLine, IndexNote)
        Next

    End Sub

    ''' <summary>
    ''' Wraps one template line to width 700 in Arial 10 and prints each piece as its own row.
    ''' Unlike the edit-note report, it does not split on embedded line feeds.
    ''' </summary>
    Private Sub Print_LongLine(ByVal Str1 As String, ByVal IndexNote As Int32)
        Dim StrRes As String = ""

        Str1 &= " "

        Do While Str1.Length > 0
            StrRes = GetStringForPrint(Str1, FN.FnArial10, 700, True)

            If StrRes.Length = Str1.Length Then
                Str1 = ""
            Else
                Str1 = Str1.Substring(StrRes.Length)
            End If

            RepSys.AddText(50, 850, CurY, StrRes, "L", "3")
            CurY += 20

            ' A page break redraws the header for the same note, so the text carries on at Y 110
            ' of the new page.
            If CurY > 950 Then
                CurPage += 1
                RepSys.AddPage()
                Print_PageHeader(IndexNote)
            End If

        Loop

    End Sub


    Private Sub Print_Init()
        RepSys = New RepSys("PatNotes")
    End Sub


    Private Function CreateReportImage() As Boolean
        Dim i As Int32

        WaitShow()

        LnX1 = 50
        ' The columns come out as 50, 425 and 800, with text inset 5, so diagnoses start at 55 and
        ' procedures run from 430 to 795.
        LnX2 = LnX1 + 375
        LnX3 = 800

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5

        Print_Init()

        ' Every note starts its own page. An empty Notes leaves RepSys with no pages before the
        ' preview.
        For i = 0 To Params.Notes.Count - 1

            CurPage += 1
            RepSys.AddPage()

            Print_PageHeader(i)
            Print_PatientData(i)
            Print_Template(i)

        Next

        ' This always returns True, so RunReport always goes on to ShowReport and Dispose.
        Return True

    End Function


    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    'Dispose
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
