' Converts between a six-line service form held in a dp6ServLines object and the transaction rows
' of dvTransact.Table. GetDiagSelected turns a line's six diagnosis checkboxes into a bitmask and
' returns the id in a chosen position among that line's checked diagnoses. AddOneLine calls it six
' times to fill the diagnosis columns of a new row. GetOneLine copies a row back into the numbered
' fields of the object. AddOneLine takes 1-based line numbers, while GetOneLine takes 0-based
' ones, so row 0 fills the fields numbered 1.
Partial Public Class FrClaimEdit
    Inherits bsFormRf

    ' get diag number ( possibly null ) according to coded line number ( based on 0x1 0x2 0x4 0x8 0x10 0x20 )
    Public Function GetDiagSelected(ByVal lDp As dp6ServLines, ByVal nLine As Integer, ByVal nDiagNumber As Integer) As Integer

        ' Hold the six checkbox states of the requested line. They start False, so an nLine
        ' outside 1..6 leaves every box unchecked and the method returns 0.
        Dim lCh1 As Boolean, lCh2 As Boolean, lCh3 As Boolean, lCh4 As Boolean, lCh5 As Boolean, lCh6 As Boolean
        ' Bitmask of the checked boxes, from 0 (none) to 63 (all six).
        Dim nCoded As Integer = 0
        ' Stays 0 when the requested position has no diagnosis or nDiagNumber is outside 1..6.
        Dim nReturn As Integer = 0

        lCh1 = False : lCh2 = False : lCh3 = False : lCh4 = False : lCh5 = False : lCh6 = False

        ' which diagnoses are defined ?
        Dim lDiag1 As Integer = 0
        ' The lDiag variables are result slots, not diagnosis positions: checked diagnoses are
        ' packed into them from lDiag1 upward, and unused slots stay 0.
        Dim lDiag2 As Integer = 0
        Dim lDiag3 As Integer = 0
        Dim lDiag4 As Integer = 0
        Dim lDiag5 As Integer = 0
        Dim lDiag6 As Integer = 0

        ' which checkbox is checked ? (according to Line)
        Select Case nLine
            ' Lines are numbered 1 to 6 here. In IsChNK, N is the line and K is the diagnosis box
            ' on that line.
            Case 1
                lCh1 = lDp.IsCh11 : lCh2 = lDp.IsCh12 : lCh3 = lDp.IsCh13 : lCh4 = lDp.IsCh14 : lCh5 = lDp.IsCh15
                lCh6 = lDp.IsCh16
            Case 2
                lCh1 = lDp.IsCh21 : lCh2 = lDp.IsCh22 : lCh3 = lDp.IsCh23 : lCh4 = lDp.IsCh24 : lCh5 = lDp.IsCh25
                lCh6 = lDp.IsCh26
            Case 3
                lCh1 = lDp.IsCh31 : lCh2 = lDp.IsCh32 : lCh3 = lDp.IsCh33 : lCh4 = lDp.IsCh34 : lCh5 = lDp.IsCh35
                lCh6 = lDp.IsCh36
            Case 4
                lCh1 = lDp.IsCh41 : lCh2 = lDp.IsCh42 : lCh3 = lDp.IsCh43 : lCh4 = lDp.IsCh44 : lCh5 = lDp.IsCh45
                lCh6 = lDp.IsCh46
            Case 5
                lCh1 = lDp.IsCh51 : lCh2 = lDp.IsCh52 : lCh3 = lDp.IsCh53 : lCh4 = lDp.IsCh54 : lCh5 = lDp.IsCh55
                lCh6 = lDp.IsCh56
            Case 6
                lCh1 = lDp.IsCh61 : lCh2 = lDp.IsCh62 : lCh3 = lDp.IsCh63 : lCh4 = lDp.IsCh64 : lCh5 = lDp.IsCh65
                lCh6 = lDp.IsCh66
        End Select


        ' compute coded number
        nCoded = nCoded + CInt(IIf(lCh1, 1, 0))
        nCoded = nCoded + CInt(IIf(lCh2, 2, 0))
        nCoded = nCoded + CInt(IIf(lCh3, 4, 0))
        nCoded = nCoded + CInt(IIf(lCh4, 8, 0))
        nCoded = nCoded + CInt(IIf(lCh5, 16, 0))
        nCoded = nCoded + CInt(IIf(lCh6, 32, 0))

        ' Each case copies the ids of the checked diagnoses, in ascending box order, into
        ' consecutive slots starting at lDiag1. For mask 10 this gives lDiag1 = IdDiagnos2 and
        ' lDiag2 = IdDiagnos4.
        Select Case nCoded

            ' No box is checked, or the line number was out of range, so every slot stays 0.
            Case 0

            Case 1 ' lDiag1
                lDiag1 = lDp.IdDiagnos1

            Case 2 ' lDiag2
                ' A single checked diagnosis always lands in slot 1, even when it is diagnosis 2.
                lDiag1 = lDp.IdDiagnos2

            Case 3 ' lDiag1 lDiag2 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2

            Case 4 ' lDiag3
                lDiag1 = lDp.IdDiagnos3

            Case 5 ' lDiag1 lDiag3 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3

            Case 6 ' lDiag2 lDiag3 
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3

            Case 7 ' lDiag1 lDiag2 lDiag3
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3

            Case 8 ' lDiag4
                lDiag1 = lDp.IdDiagnos4

            Case 9 ' lDiag1 lDiag4 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos4

            Case 10 ' lDiag2 lDiag4 
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos4

            Case 11 ' lDiag1 lDiag2 lDiag4
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos4

            Case 12 ' lDiag3 lDiag4
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos4

            Case 13 ' lDiag1 lDiag3 lDiag4 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4

            Case 14 ' lDiag2 lDiag3 lDiag4
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4

            Case 15 ' lDiag1 lDiag2 lDiag3 lDiag4
                ' Boxes 1 to 4 are all checked, so here each of the first four slots happens to
                ' match its own diagnosis number.
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos4

            Case 16 ' lDiag5
                ' Diagnosis 5 alone goes into slot 1. Slots 2 to 6 stay 0.
                lDiag1 = lDp.IdDiagnos5

            Case 17 ' lDiag1 lDiag5 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos5

            Case 18 ' lDiag2 lDiag5 
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos5

            Case 19 ' lDiag1 lDiag2 lDiag5
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos5

            Case 20 ' lDiag3 lDiag5
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos5

            Case 21 ' lDiag1 lDiag3 lDiag5 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos5

            Case 22 ' lDiag2 lDiag3 lDiag5
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos5

            Case 23 ' lDiag1 lDiag2 lDiag3 lDiag5
                ' Only four boxes are checked, so IdDiagnos5 is shifted down into lDiag4 and
                ' lDiag5 stays 0.
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos5

            Case 24 ' lDiag4 lDiag5
                lDiag1 = lDp.IdDiagnos4 : lDiag2 = lDp.IdDiagnos5

            Case 25 ' lDiag1 lDiag4 lDiag5 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos5

            Case 26 ' lDiag2 lDiag4 lDiag5
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos5

            Case 27 ' lDiag1 lDiag2 lDiag4 lDiag5
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos5

            Case 28 ' lDiag3 lDiag4 lDiag5
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos5

            Case 29 ' lDiag1 lDiag3 lDiag4 lDiag5
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos5

            Case 30 ' lDiag2 lDiag3 lDiag4 lDiag5
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos5

            Case 31 ' lDiag1 lDiag2 lDiag3 lDiag4 lDiag5
                ' All boxes but 6 are checked, so lDiag6 stays 0.
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos4 : lDiag5 = lDp.IdDiagnos5

            Case 32 ' lDiag6
                lDiag1 = lDp.IdDiagnos6

            Case 33 ' lDiag1 lDiag6 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos6

            Case 34 ' lDiag2 lDiag6 
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos6

            Case 35 ' lDiag1 lDiag2 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos6

            Case 36 ' lDiag3 lDiag6
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos6

            Case 37 ' lDiag1 lDiag3 lDiag6 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos6

            Case 38 ' lDiag2 lDiag3 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos6

            Case 39 ' lDiag1 lDiag2 lDiag3 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos6

            Case 40 ' lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos4 : lDiag2 = lDp.IdDiagnos6

            Case 41 ' lDiag1 lDiag4 lDiag6 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos6

            Case 42 ' lDiag2 lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos6

            Case 43 ' lDiag1 lDiag2 lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos6

            Case 44 ' lDiag3 lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos6

            Case 45 ' lDiag1 lDiag3 lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos6

            Case 46 ' lDiag2 lDiag3 lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos6

            Case 47 ' lDiag1 lDiag2 lDiag3 lDiag4 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos4 : lDiag5 = lDp.IdDiagnos6

            Case 48 ' lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos5 : lDiag2 = lDp.IdDiagnos6

            Case 49 ' lDiag1 lDiag5 lDiag6 
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos5 : lDiag3 = lDp.IdDiagnos6

            Case 50 ' lDiag2 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos5 : lDiag3 = lDp.IdDiagnos6

            Case 51 ' lDiag1 lDiag2 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos5 : lDiag4 = lDp.IdDiagnos6

            Case 52 ' lDiag3 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos5 : lDiag3 = lDp.IdDiagnos6

            Case 53 ' lDiag1 lDiag3 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos5 : lDiag4 = lDp.IdDiagnos6

            Case 54 ' lDiag2 lDiag3 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos5 : lDiag4 = lDp.IdDiagnos6

            Case 55 ' lDiag1 lDiag2 lDiag3 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos5 : lDiag5 = lDp.IdDiagnos6

            Case 56 ' lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos4 : lDiag2 = lDp.IdDiagnos5 : lDiag3 = lDp.IdDiagnos6

            Case 57 ' lDiag1 lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos5 : lDiag4 = lDp.IdDiagnos6

            Case 58 ' lDiag2 lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos5 : lDiag4 = lDp.IdDiagnos6

            Case 59 ' lDiag1 lDiag2 lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos5 : lDiag5 = lDp.IdDiagnos6

            Case 60 ' lDiag3 lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos3 : lDiag2 = lDp.IdDiagnos4 : lDiag3 = lDp.IdDiagnos5 : lDiag4 = lDp.IdDiagnos6

            Case 61 ' lDiag1 lDiag3 lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos5 : lDiag5 = lDp.IdDiagnos6

            Case 62 ' lDiag2 lDiag3 lDiag4 lDiag5 lDiag6
                lDiag1 = lDp.IdDiagnos2 : lDiag2 = lDp.IdDiagnos3 : lDiag3 = lDp.IdDiagnos4 : lDiag4 = lDp.IdDiagnos5 : lDiag5 = lDp.IdDiagnos6

            Case 63 ' lDiag1 lDiag2 lDiag3 lDiag4 lDiag5 lDiag6
                ' All six boxes are checked. This is the only mask where every diagnosis keeps its
                ' own slot number.
                lDiag1 = lDp.IdDiagnos1 : lDiag2 = lDp.IdDiagnos2 : lDiag3 = lDp.IdDiagnos3 : lDiag4 = lDp.IdDiagnos4 : lDiag5 = lDp.IdDiagnos5 : lDiag6 = lDp.IdDiagnos6
        End Select

        ' Picks a slot by position among the checked diagnoses. With mask 10, position 2 returns
        ' IdDiagnos4 and position 3 returns 0.
        Select Case nDiagNumber
            Case 1
                nReturn = lDiag1
            Case 2
                nReturn = lDiag2
            Case 3
                nReturn = lDiag3
            Case 4
                nReturn = lDiag4
            Case 5
                nReturn = lDiag5
            Case 6
                nReturn = lDiag6
        End Select

        ' Each call rebuilds the mask and the slots from scratch, because nothing is cached
        ' between calls.
        Return nReturn

    End Function ' getDiagSelected

    ''' <summary>
    ''' Adds one transaction row for service line nLine (1 to 6, as GetDiagSelected expects). Values
    ''' shared by all lines come from lDp, and the procedure, modifiers, units, amount and dates
    ''' come from the arguments.
    ''' </summary>
    Public Sub AddOneLine(ByVal lDp As dp6ServLines, ByVal lProcId As Integer, ByVal lMod1A As Integer, ByVal lMod1B As Integer, ByVal lMod1C As Integer, ByVal lMod1D As Integer, _
     ByVal lUnits As Decimal, ByVal lDollars As Decimal, ByVal lDatefrom As Date, ByVal lDateTo As Date, ByVal nLine As Integer)

        ' Receive the packed diagnosis ids for positions 1 to 6 of this line.
        Dim LDiagn1 As Integer, lDiagn2 As Integer, lDiagn3 As Integer, lDiagn4 As Integer, lDiagn5 As Integer, lDiagn6 As Integer
        Dim rw As DataRow
        ' A procedure id below 1 means the line is empty. No row is created and
        ' IdClaimNewTransaction is left unchanged.
        If lProcId < 1 Then Exit Sub
        ' NewRow gives a detached row with the table's columns. It only joins the table at
        ' Rows.Add below, so an exception while filling it leaves the table untouched.
        rw = dvTransact.Table.NewRow
        rw("IDPATIENT") = IdPatient
        rw("IDMODIF1") = lMod1A
        rw("IDMODIF2") = lMod1B
        rw("IDMODIF3") = lMod1C
        rw("IDMODIF4") = lMod1D

        ' The diagnoses checked on this line, in ascending box order. For example, boxes 2 and 4
        ' give IDDIAGNOS = IdDiagnos2, IDDIAGNOS2 = IdDiagnos4, and 0 in the other four columns.
        LDiagn1 = GetDiagSelected(lDp, nLine, 1)
        lDiagn2 = GetDiagSelected(lDp, nLine, 2)
        lDiagn3 = GetDiagSelected(lDp, nLine, 3)
        lDiagn4 = GetDiagSelected(lDp, nLine, 4)
        lDiagn5 = GetDiagSelected(lDp, nLine, 5)
        lDiagn6 = GetDiagSelected(lDp, nLine, 6)

        rw("IDDIAGNOS") = LDiagn1
        rw("IDDIAGNOS2") = lDiagn2
        rw("IDDIAGNOS3") = lDiagn3
        rw("IDDIAGNOS4") = lDiagn4
        rw("IDDIAGNOS5") = lDiagn5
        rw("IDDIAGNOS6") = lDiagn6

        ' Sites, COB, EMG, family plan, service place and type, and the patient-responsibility
        ' values come from lDp unchanged, so every row added from the same lDp carries the same
        ' values.
        rw("SITE1") = lDp.Site1
        rw("SITE2") = lDp.Site2
        rw("SITE3") = lDp.Site3
        rw("SITE4") = lDp.Site4
        rw("IDPROCCODE") = lProcId

        rw("COB") = lDp.COB
        rw("EMG") = lDp.EMG
        rw("FAMILYPLAN") = lDp.FamilyPlan

        rw("SERVFROM") = lDatefrom
        rw("SERVTO") = lDateTo
        rw("IDSERVPL") = lDp.IdServPl
        rw("IDSERVTP") = lDp.IdServTp

        ' The amount goes into UNITSCHARG and the unit count into UNITSDAYS. GetOneLine reads them
        ' back with the same pairing, so both methods must change together.
        rw("UNITSCHARG") = lDollars
        rw("UNITSDAYS") = lUnits

        rw("PATRESPIND") = lDp.PatRespInd
        rw("PATRESPDOL") = lDp.PatRespDol
        rw("PATRESPPER") = lDp.PatRespPer

        ' The form-level counter is lowered by one before use, so each row added here gets a
        ' distinct id, one below the previous one.
        IdClaimNewTransaction = IdClaimNewTransaction - 1
        rw("ID") = IdClaimNewTransaction

        ' Set before Rows.Add, so the row enters the table already flagged as changed and not
        ' deleted.
        rw("_ISCHANGED") = True
        rw("_ISDELETED") = False
        ' Every column name used above must exist in the table, because the DataRow indexer throws
        ' ArgumentException for an unknown name.
        dvTransact.Table.Rows.Add(rw)

    End Sub

    ''' <summary>
    ''' Loads one transaction row into the numbered fields of lDp. nLine is 0-based here, so row 0
    ''' fills the fields ending in 1. ByRef lets the assignments reach the caller's variable even if
    ''' dp6ServLines is a value type.
    ''' </summary>
    Public Sub GetOneLine(ByRef lDp As dp6ServLines, ByVal rw As DataRowView, ByVal nLine As Integer)

        ' A value outside 0..5 matches no case, and lDp is left unchanged.
        Select Case nLine
            ' Only the first row sets the shared fields (sites, COB, EMG, family plan, service
            ' place and type, patient responsibility). Later rows never overwrite them.
            Case 0

                lDp.Site1 = rw("SITE1")
                lDp.Site2 = rw("SITE2")
                lDp.Site3 = rw("SITE3")
                lDp.Site4 = rw("SITE4")

                lDp.COB = rw("COB")
                lDp.EMG = rw("EMG")
                lDp.FamilyPlan = rw("FAMILYPLAN")
                lDp.IdServPl = rw("IDSERVPL")
                lDp.IdServTp = rw("IDSERVTP")
                lDp.PatRespInd = rw("PATRESPIND")
                lDp.PatRespDol = rw("PATRESPDOL")
                lDp.PatRespPer = rw("PATRESPPER")

                ' These columns hold diagnosis ids packed by AddOneLine, not checkbox states.
                ' Diagnose1K therefore receives the Kth checked diagnosis of the row, or 0.
                lDp.Diagnose11 = rw("IDDIAGNOS")
                lDp.Diagnose12 = rw("IDDIAGNOS2")
                lDp.Diagnose13 = rw("IDDIAGNOS3")
                lDp.Diagnose14 = rw("IDDIAGNOS4")
                lDp.Diagnose15 = rw("IDDIAGNOS5")
                lDp.Diagnose16 = rw("IDDIAGNOS6")

                lDp.Mod1A = rw("IDMODIF1")
                lDp.Mod1B = rw("IDMODIF2")
                lDp.Mod1C = rw("IDMODIF3")
                lDp.Mod1D = rw("IDMODIF4")

                ' The amount is read from UNITSCHARG and the units from UNITSDAYS, matching how
                ' AddOneLine wrote them.
                lDp.ProcId1 = rw("IDPROCCODE")
                lDp.ServFrom1 = rw("SERVFROM")
                lDp.ServTo1 = rw("SERVTO")
                lDp.Units1 = rw("UNITSDAYS")
                lDp.Dollars1 = rw("UNITSCHARG")

            ' Rows after the first fill only the per-line fields (diagnoses, modifiers, procedure,
            ' dates, units, amount) of their own set.
            Case 1

                lDp.Diagnose21 = rw("IDDIAGNOS")
                lDp.Diagnose22 = rw("IDDIAGNOS2")
                lDp.Diagnose23 = rw("IDDIAGNOS3")
                lDp.Diagnose24 = rw("IDDIAGNOS4")
                lDp.Diagnose25 = rw("IDDIAGNOS5")
                lDp.Diagnose26 = rw("IDDIAGNOS6")

                lDp.Mod2A = rw("IDMODIF1")
                lDp.Mod2B = rw("IDMODIF2")
                lDp.Mod2C = rw("IDMODIF3")
                lDp.Mod2D = rw("IDMODIF4")

                lDp.ProcId2 = rw("IDPROCCODE")
                lDp.ServFrom2 = rw("SERVFROM")
                lDp.ServTo2 = rw("SERVTO")
                lDp.Units2 = rw("UNITSDAYS")
                lDp.Dollars2 = rw("UNITSCHARG")

            ' The third row fills the fields numbered 3, with the same per-line columns as the
            ' second row.
            Case 2
                lDp.Diagnose31 = rw("IDDIAGNOS")
                lDp.Diagnose32 = rw("IDDIAGNOS2")
                lDp.Diagnose33 = rw("IDDIAGNOS3")
                lDp.Diagnose34 = rw("IDDIAGNOS4")
                lDp.Diagnose35 = rw("IDDIAGNOS5")
                lDp.Diagnose36 = rw("IDDIAGNOS6")

                lDp.Mod3A = rw("IDMODIF1")
                lDp.Mod3B = rw("IDMODIF2")
                lDp.Mod3C = rw("IDMODIF3")
                lDp.Mod3D = rw("IDMODIF4")

                lDp.ProcId3 = rw("IDPROCCODE")
                lDp.ServFrom3 = rw("SERVFROM")
                lDp.ServTo3 = rw("SERVTO")
                lDp.Units3 = rw("UNITSDAYS")
                lDp.Dollars3 = rw("UNITSCHARG")

            ' The fourth row fills the fields numbered 4.
            Case 3
                lDp.Diagnose41 = rw("IDDIAGNOS")
                lDp.Diagnose42 = rw("IDDIAGNOS2")
                lDp.Diagnose43 = rw("IDDIAGNOS3")
                lDp.Diagnose44 = rw("IDDIAGNOS4")
                lDp.Diagnose45 = rw("IDDIAGNOS5")
                lDp.Diagnose46 = rw("IDDIAGNOS6")

                lDp.Mod4A = rw("IDMODIF1")
                lDp.Mod4B = rw("IDMODIF2")
                lDp.Mod4C = rw("IDMODIF3")
                lDp.Mod4D = rw("IDMODIF4")

                lDp.ProcId4 = rw("IDPROCCODE")
                lDp.ServFrom4 = rw("SERVFROM")
                lDp.ServTo4 = rw("SERVTO")
                lDp.Units4 = rw("UNITSDAYS")
                lDp.Dollars4 = rw("UNITSCHARG")

            ' The fifth row fills the fields numbered 5.
            Case 4
                lDp.Diagnose51 = rw("IDDIAGNOS")
                lDp.Diagnose52 = rw("IDDIAGNOS2")
                lDp.Diagnose53 = rw("IDDIAGNOS3")
                lDp.Diagnose54 = rw("IDDIAGNOS4")
                lDp.Diagnose55 = rw("IDDIAGNOS5")
                lDp.Diagnose56 = rw("IDDIAGNOS6")

                lDp.Mod5A = rw("IDMODIF1")
                lDp.Mod5B = rw("IDMODIF2")
                lDp.Mod5C = rw("IDMODIF3")
                lDp.Mod5D = rw("IDMODIF4")

                lDp.ProcId5 = rw("IDPROCCODE")
                lDp.ServFrom5 = rw("SERVFROM")
                lDp.ServTo5 = rw("SERVTO")
                lDp.Units5 = rw("UNITSDAYS")
                lDp.Dollars5 = rw("UNITSCHARG")

            ' The sixth row fills the last set of fields, numbered 6. A call with nLine 6 or more
            ' matches no case.
            Case 5
                lDp.Diagnose61 = rw("IDDIAGNOS")
                lDp.Diagnose62 = rw("IDDIAGNOS2")
                lDp.Diagnose63 = rw("IDDIAGNOS3")
                lDp.Diagnose64 = rw("IDDIAGNOS4")
                lDp.Diagnose65 = rw("IDDIAGNOS5")
                lDp.Diagnose66 = rw("IDDIAGNOS6")

                lDp.Mod6A = rw("IDMODIF1")
                lDp.Mod6B = rw("IDMODIF2")
                lDp.Mod6C = rw("IDMODIF3")
                lDp.Mod6D = rw("IDMODIF4")

                lDp.ProcId6 = rw("IDPROCCODE")
                lDp.ServFrom6 = rw("SERVFROM")
                lDp.ServTo6 = rw("SERVTO")
                lDp.Units6 = rw("UNITSDAYS")
                lDp.Dollars6 = rw("UNITSCHARG")

        End Select

    End Sub


End Class
