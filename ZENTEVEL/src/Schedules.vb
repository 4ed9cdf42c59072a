''' <summary>
''' Schedule settings (table SCHEDSET, one row) and the schedule data built from them: a provider's
''' day of time cells (SchProvDay) from the settings, the provider set-up (SCHEDPROV), the day
''' adjustments (SCHEDADJ), the holidays (HOLIDAY) and the booked appointments (SCHEDPAT). Main
''' keeps one instance in SH.
''' </summary>
Public Class Schedules

    'Working days
    Public IsSun, IsMon, IsTue, IsWed, IsThu, IsFri, IsSat As Boolean
    ''' <summary>
    ''' 0 = Sunday to 6 = Saturday, the same numbers as Date.DayOfWeek.
    ''' </summary>
    Public FirstDayOfWeek As Integer = 0
    Public TimeBlockMinutes As Integer = 15
    Public WorkTimeFr As Integer = 540
    Public WorkTimeTo As Integer = 1020
    ''' <summary>
    ''' BreakFr = BreakTo means no break.
    ''' </summary>
    Public BreakFr As Integer = 720
    Public BreakTo As Integer = 780
    ''' <summary>
    ''' True: holidays are working days ("Holidays: as working days" in Options).
    ''' </summary>
    Public DisHolidays As Boolean = False

    'Colour labels; a colour is offered for appointments when its IsChColor is set
    Public IsChColor1, IsChColor2, IsChColor3, IsChColor4, IsChColor5, IsChColor6, IsChColor7 As Boolean
    Public IsChColor8, IsChColor9, IsChColor10, IsChColor11, IsChColor12, IsChColor13, IsChColor14 As Boolean
    Public Color1, Color2, Color3, Color4, Color5, Color6, Color7 As arColors.drColor
    Public Color8, Color9, Color10, Color11, Color12, Color13, Color14 As arColors.drColor

    ''' <summary>
    ''' Filled by CalcWorkingHours from the settings above.
    ''' </summary>
    Public WorkMinutesPerDay As Integer = 0
    Public WorkMinutesPerWeek As Integer = 0

    ''' <summary>
    ''' Date of the appointment the Super Bill is printed for (RptSuperbill).
    ''' </summary>
    Public AppointmentDate As Date = Date.Today

    'Answers of FrSelectMonthToCopy and FrSelectProviderToCopy
    Public nMonthToCopy As Integer = 0
    Public ProviderCopyFrom As Integer = 0
    Public ProviderCopyTo As Integer = 0

    ''' <summary>
    ''' Providers and rooms that take appointments, in name order (LoadProviders).
    ''' </summary>
    Public Providers As New SchProviders

    ''' <summary>
    ''' Colour ids stored in SCHEDPAT.IDCOLOR: C_ID_SCHCOLOR1 + n - 1 is colour n (GetSchedColor).
    ''' </summary>
    Public Const C_ID_SCHCOLOR1 As Integer = 2000

    ''' <summary>
    ''' COLNAMEn holds the colour name; a leading "-" marks a colour that is not offered.
    ''' </summary>
    Private Const C_COLOR_OFF As String = "-"

    Private ReadOnly DefColorNames() As String = {"LightSkyBlue", "LightGreen", "LightYellow", "LightPink", _
        "Khaki", "Lavender", "PaleGreen", "PaleTurquoise", "Wheat", "Thistle", "LightSalmon", "LightBlue", "Silver", "White"}

    Public Sub New()
        LoadData()
    End Sub

#Region " Settings "
    ''' <summary>
    ''' Reads SCHEDSET; when the table has no row yet, the defaults are written as its first row.
    ''' </summary>
    Public Sub LoadData()
        Dim i As Integer
        IsSun = False : IsMon = True : IsTue = True : IsWed = True : IsThu = True : IsFri = True : IsSat = False
        FirstDayOfWeek = 0
        TimeBlockMinutes = 15
        WorkTimeFr = 540
        WorkTimeTo = 1020
        BreakFr = 720
        BreakTo = 780
        DisHolidays = False
        For i = 1 To 14
            SetColor(i, DefColorNames(i - 1), "", i <= 4)
        Next

        Dim dv As DataView = Nothing
        If System.IO.File.Exists(DbfDataPath & "SCHEDSET.DBF") Then dv = DM.GetData("select * from SCHEDSET order by ID")
        If dv Is Nothing OrElse dv.Count = 0 Then
            If Not dv Is Nothing Then
                SaveData()
            End If
        Else
            Dim rw As DataRowView = dv(0)
            IsSun = GetB(rw, "ISSUN")
            IsMon = GetB(rw, "ISMON")
            IsTue = GetB(rw, "ISTUE")
            IsWed = GetB(rw, "ISWED")
            IsThu = GetB(rw, "ISTHU")
            IsFri = GetB(rw, "ISFRI")
            IsSat = GetB(rw, "ISSAT")
            FirstDayOfWeek = GetI(rw, "FIRSTDAYW")
            If FirstDayOfWeek < 0 Or FirstDayOfWeek > 6 Then FirstDayOfWeek = 0
            TimeBlockMinutes = GetI(rw, "TIMEBMINUT")
            If TimeBlockMinutes < 1 Then TimeBlockMinutes = 15
            WorkTimeFr = GetI(rw, "WTFR")
            WorkTimeTo = GetI(rw, "WTTO")
            BreakFr = GetI(rw, "BREAKFR")
            BreakTo = GetI(rw, "BREAKTO")
            DisHolidays = GetB(rw, "DISHOLIDAY")
            Dim sName As String
            For i = 1 To 14
                sName = GetS(rw, "COLNAME" & i.ToString)
                If sName = "" Or sName = C_COLOR_OFF Then sName = C_COLOR_OFF & DefColorNames(i - 1)
                If sName.StartsWith(C_COLOR_OFF) Then
                    SetColor(i, sName.Substring(1), GetS(rw, "LBCOLOR" & i.ToString), False)
                Else
                    SetColor(i, sName, GetS(rw, "LBCOLOR" & i.ToString), True)
                End If
            Next
        End If
        If Not dv Is Nothing Then dv.Dispose()
        CalcWorkingHours()
    End Sub

    ''' <summary>
    ''' Writes the settings to the one SCHEDSET row, adding it when there is none.
    ''' </summary>
    Public Sub SaveData()
        Dim i As Integer
        Dim sCols As String = "ISSUN=?,ISMON=?,ISTUE=?,ISWED=?,ISTHU=?,ISFRI=?,ISSAT=?,FIRSTDAYW=?,WTFR=?,WTTO=?,TIMEBMINUT=?,BREAKFR=?,BREAKTO=?,DISHOLIDAY=?"
        For i = 1 To 14
            sCols &= ",LBCOLOR" & i.ToString & "=?,COLNAME" & i.ToString & "=?"
        Next
        If DM.GetDataCount("select count(*) from SCHEDSET") = 0 Then
            Dim sqlNew As New SQL("insert into SCHEDSET (ID) values (?)")
            sqlNew.AddInteger("@ID", 1)
            sqlNew.Execute()
        End If
        Dim sql As New SQL("update SCHEDSET set " & sCols)
        sql.AddBoolean("@ISSUN", IsSun)
        sql.AddBoolean("@ISMON", IsMon)
        sql.AddBoolean("@ISTUE", IsTue)
        sql.AddBoolean("@ISWED", IsWed)
        sql.AddBoolean("@ISTHU", IsThu)
        sql.AddBoolean("@ISFRI", IsFri)
        sql.AddBoolean("@ISSAT", IsSat)
        sql.AddInteger("@FIRSTDAYW", FirstDayOfWeek)
        sql.AddInteger("@WTFR", WorkTimeFr)
        sql.AddInteger("@WTTO", WorkTimeTo)
        sql.AddInteger("@TIMEBMINUT", TimeBlockMinutes)
        sql.AddInteger("@BREAKFR", BreakFr)
        sql.AddInteger("@BREAKTO", BreakTo)
        sql.AddBoolean("@DISHOLIDAY", DisHolidays)
        For i = 1 To 14
            Dim c As arColors.drColor = GetColor(i)
            sql.AddString("@LBCOLOR" & i.ToString, c.Label)
            sql.AddString("@COLNAME" & i.ToString, IIf(IsChColor(i), "", C_COLOR_OFF) & c.ColorName)
        Next
        sql.Execute()
        CalcWorkingHours()
    End Sub

    ''' <summary>
    ''' Minutes of work a day (work time less the break) and a week (times the working weekdays).
    ''' </summary>
    Public Sub CalcWorkingHours()
        WorkMinutesPerDay = (WorkTimeTo - WorkTimeFr) - (BreakTo - BreakFr)
        If WorkMinutesPerDay < 0 Then WorkMinutesPerDay = 0
        Dim nDays As Integer = 0
        For i As Integer = 0 To 6
            If IsWeekWorkDay(i) Then nDays += 1
        Next
        WorkMinutesPerWeek = WorkMinutesPerDay * nDays
    End Sub

    Public Function IsWeekWorkDay(ByVal nDayOfWeek As Integer) As Boolean
        Select Case nDayOfWeek
            Case DayOfWeek.Sunday : Return IsSun
            Case DayOfWeek.Monday : Return IsMon
            Case DayOfWeek.Tuesday : Return IsTue
            Case DayOfWeek.Wednesday : Return IsWed
            Case DayOfWeek.Thursday : Return IsThu
            Case DayOfWeek.Friday : Return IsFri
            Case DayOfWeek.Saturday : Return IsSat
        End Select
        Return False
    End Function

    ''' <summary>
    ''' First day of the week holding dDate, by FirstDayOfWeek.
    ''' </summary>
    Public Function GetWeekStart(ByVal dDate As Date) As Date
        Dim d As Date = dDate.Date
        Do Until d.DayOfWeek = FirstDayOfWeek
            d = d.AddDays(-1)
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Fills a combo with the times of a day, nInterval minutes apart, in long form ("09:00 AM"),
    ''' selecting the work start.
    ''' </summary>
    Public Sub LoadComboTime(ByVal oCombo As ComboBox, ByVal nInterval As Integer)
        If nInterval < 1 Then nInterval = 15
        oCombo.BeginUpdate()
        oCombo.Items.Clear()
        Dim n As Integer = 0
        For t As Integer = 0 To 24 * 60 - nInterval Step nInterval
            oCombo.Items.Add(GetLongTimeFromMinutes(t))
            If t <= WorkTimeFr Then n = oCombo.Items.Count - 1
        Next
        oCombo.EndUpdate()
        If oCombo.Items.Count > 0 Then oCombo.SelectedIndex = n
    End Sub
#End Region

#Region " Colours "
    Private Sub SetColor(ByVal n As Integer, ByVal sColorName As String, ByVal sLabel As String, ByVal IsOn As Boolean)
        Dim c As New arColors.drColor
        c.Id = C_ID_SCHCOLOR1 + n - 1
        c.ColorName = sColorName.Trim
        c.Color = Drawing.Color.FromName(c.ColorName)
        ' An unknown name gives a transparent colour: white is drawn instead.
        If c.Color.A = 0 Then c.Color = Drawing.Color.White
        c.Brush = New SolidBrush(c.Color)
        c.Label = sLabel.Trim
        Select Case n
            Case 1 : Color1 = c : IsChColor1 = IsOn
            Case 2 : Color2 = c : IsChColor2 = IsOn
            Case 3 : Color3 = c : IsChColor3 = IsOn
            Case 4 : Color4 = c : IsChColor4 = IsOn
            Case 5 : Color5 = c : IsChColor5 = IsOn
            Case 6 : Color6 = c : IsChColor6 = IsOn
            Case 7 : Color7 = c : IsChColor7 = IsOn
            Case 8 : Color8 = c : IsChColor8 = IsOn
            Case 9 : Color9 = c : IsChColor9 = IsOn
            Case 10 : Color10 = c : IsChColor10 = IsOn
            Case 11 : Color11 = c : IsChColor11 = IsOn
            Case 12 : Color12 = c : IsChColor12 = IsOn
            Case 13 : Color13 = c : IsChColor13 = IsOn
            Case 14 : Color14 = c : IsChColor14 = IsOn
        End Select
    End Sub

    Public Function GetColor(ByVal n As Integer) As arColors.drColor
        Select Case n
            Case 2 : Return Color2
            Case 3 : Return Color3
            Case 4 : Return Color4
            Case 5 : Return Color5
            Case 6 : Return Color6
            Case 7 : Return Color7
            Case 8 : Return Color8
            Case 9 : Return Color9
            Case 10 : Return Color10
            Case 11 : Return Color11
            Case 12 : Return Color12
            Case 13 : Return Color13
            Case 14 : Return Color14
            Case Else : Return Color1
        End Select
    End Function

    Public Function IsChColor(ByVal n As Integer) As Boolean
        Select Case n
            Case 1 : Return IsChColor1
            Case 2 : Return IsChColor2
            Case 3 : Return IsChColor3
            Case 4 : Return IsChColor4
            Case 5 : Return IsChColor5
            Case 6 : Return IsChColor6
            Case 7 : Return IsChColor7
            Case 8 : Return IsChColor8
            Case 9 : Return IsChColor9
            Case 10 : Return IsChColor10
            Case 11 : Return IsChColor11
            Case 12 : Return IsChColor12
            Case 13 : Return IsChColor13
            Case 14 : Return IsChColor14
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The colours offered for appointments (spCmbColor.Colors); colour 1 when none is ticked.
    ''' </summary>
    Public Function GetColors() As arColors
        Dim ar As New arColors
        For i As Integer = 1 To 14
            If IsChColor(i) Then ar.AddColor(GetColor(i))
        Next
        If ar.Count = 0 Then ar.AddColor(Color1)
        Return ar
    End Function

    Public Function GetColorLabel(ByVal IdColor As Integer) As String
        Dim n As Integer = IdColor - C_ID_SCHCOLOR1 + 1
        If n < 1 Or n > 14 Then n = 1
        Return GetColor(n).Label
    End Function
#End Region

#Region " Providers "
    ''' <summary>
    ''' Providers and rooms whose schedule is not disabled in SCHEDPROV (the list spCmbProvider shows
    ''' with IsShowRoom and IsShowActiveProviderOnly), limited to the user's providers. Read when a
    ''' schedule screen or report opens, after the log-in.
    ''' </summary>
    Public Sub LoadProviders()
        Providers = New SchProviders
        If Not System.IO.File.Exists(DbfDataPath & "PHYS.DBF") Then Exit Sub
        Dim sFilter As String = " >= 0 "
        If Not SC Is Nothing Then sFilter = SC.GetUserFilterIn
        Dim dv As DataView = DM.GetData("select PHYS.ID,PHYS.CODE,PHYS.LASTNAME,PHYS.FIRSTNAME from PHYS LEFT JOIN SCHEDPROV ON SCHEDPROV.idprov = phys.id where (PROVIDER OR ROOM) AND ((NOT SCHEDPROV.dissched) OR (SCHEDPROV.dissched is null)) and PHYS.ID" + sFilter + "order by PHYS.LASTNAME,PHYS.FIRSTNAME")
        If dv Is Nothing Then Exit Sub
        For i As Integer = 0 To dv.Count - 1
            Providers.Add(GetI(dv(i), "ID"), GetFullNameLF(GetS(dv(i), "LASTNAME"), GetS(dv(i), "FIRSTNAME")), GetS(dv(i), "CODE"))
        Next
        dv.Dispose()
    End Sub

    Public Function GetProviderName(ByVal IdProv As Integer) As String
        If Not Providers Is Nothing Then
            For i As Integer = 0 To Providers.Count - 1
                If Providers(i).Id = IdProv Then Return Providers(i).Name
            Next
        End If
        Dim rw As DataRow = DM.GetDataRow("select LASTNAME,FIRSTNAME from PHYS where ID=" & IdProv.ToString)
        If rw Is Nothing Then Return ""
        Return GetFullNameLF(CStr(rw("LASTNAME")), CStr(rw("FIRSTNAME")))
    End Function

    Private Function GetFullNameLF(ByVal sLast As String, ByVal sFirst As String) As String
        If sFirst.Trim = "" Then Return sLast.Trim
        Return sLast.Trim & ", " & sFirst.Trim
    End Function
#End Region

#Region " Provider set-up and day adjustments "
    ''' <summary>
    ''' The provider's SCHEDPROV row; IsNew when it has none (the defaults of SCHEDSET then apply).
    ''' </summary>
    Public Function GetProvSetup(ByVal IdProv As Integer) As rwProvSetup
        Dim r As New rwProvSetup(IdProv)
        r.IsNew = True
        r.WorkTimeFr = WorkTimeFr
        r.WorkTimeTo = WorkTimeTo
        r.IsBreak1 = BreakTo > BreakFr
        Dim dv As DataView = DM.GetData("select * from SCHEDPROV where IDPROV=" & IdProv.ToString & " order by ID")
        If Not dv Is Nothing AndAlso dv.Count > 0 Then
            Dim rw As DataRowView = dv(0)
            r.IsNew = False
            r.Id = GetI(rw, "ID")
            r.IsDisSched = GetB(rw, "DISSCHED")
            r.IsSetup = GetB(rw, "ISSETUP")
            r.IsDefault = Not r.IsSetup
            If r.IsSetup Then
                r.IsWorkTime = GetB(rw, "ISWT")
                r.WorkTimeFr = GetI(rw, "WTFR")
                r.WorkTimeTo = GetI(rw, "WTTO")
                r.IsBreak1 = GetB(rw, "ISBREAK1") : r.Break1Fr = GetI(rw, "BR1FR") : r.Break1To = GetI(rw, "BR1TO")
                r.IsBreak2 = GetB(rw, "ISBREAK2") : r.Break2Fr = GetI(rw, "BR2FR") : r.Break2To = GetI(rw, "BR2TO")
                r.IsBreak3 = GetB(rw, "ISBREAK3") : r.Break3Fr = GetI(rw, "BR3FR") : r.Break3To = GetI(rw, "BR3TO")
            End If
        End If
        If Not dv Is Nothing Then dv.Dispose()
        r.BreakMinutesPerDay = BreakMinutes(r.IsBreak1, r.Break1Fr, r.Break1To, r.IsBreak2, r.Break2Fr, r.Break2To, r.IsBreak3, r.Break3Fr, r.Break3To)
        r.WorkMinutesPerDay = Math.Max(0, r.WorkTimeTo - r.WorkTimeFr - r.BreakMinutesPerDay)
        Dim nDays As Integer = 0
        For i As Integer = 0 To 6
            If IsWeekWorkDay(i) Then nDays += 1
        Next
        r.WorkMinutesPerWeek = r.WorkMinutesPerDay * nDays
        Return r
    End Function

    Public Sub SaveProvSetup(ByVal r As rwProvSetup)
        Dim sql As SQL
        If r.IsNew OrElse r.Id = 0 Then
            r.Id = PK.GetNewId
            sql = New SQL("insert into SCHEDPROV (ID,IDPROV,DISSCHED,ISSETUP,ISWT,WTMINUTES,WTFR,WTTO,ISBREAK1,ISBREAK2,ISBREAK3,BR1FR,BR1TO,BR2FR,BR2TO,BR3FR,BR3TO) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)")
            sql.AddInteger("@ID", r.Id)
            sql.AddInteger("@IDPROV", r.IdProv)
        Else
            sql = New SQL("update SCHEDPROV set DISSCHED=?,ISSETUP=?,ISWT=?,WTMINUTES=?,WTFR=?,WTTO=?,ISBREAK1=?,ISBREAK2=?,ISBREAK3=?,BR1FR=?,BR1TO=?,BR2FR=?,BR2TO=?,BR3FR=?,BR3TO=? where ID=?")
        End If
        sql.AddBoolean("@DISSCHED", r.IsDisSched)
        sql.AddBoolean("@ISSETUP", r.IsSetup)
        sql.AddBoolean("@ISWT", r.IsWorkTime)
        sql.AddInteger("@WTMINUTES", Math.Max(0, r.WorkTimeTo - r.WorkTimeFr - _
            BreakMinutes(r.IsBreak1, r.Break1Fr, r.Break1To, r.IsBreak2, r.Break2Fr, r.Break2To, r.IsBreak3, r.Break3Fr, r.Break3To)))
        sql.AddInteger("@WTFR", r.WorkTimeFr)
        sql.AddInteger("@WTTO", r.WorkTimeTo)
        sql.AddBoolean("@ISBREAK1", r.IsBreak1)
        sql.AddBoolean("@ISBREAK2", r.IsBreak2)
        sql.AddBoolean("@ISBREAK3", r.IsBreak3)
        sql.AddInteger("@BR1FR", r.Break1Fr)
        sql.AddInteger("@BR1TO", r.Break1To)
        sql.AddInteger("@BR2FR", r.Break2Fr)
        sql.AddInteger("@BR2TO", r.Break2To)
        sql.AddInteger("@BR3FR", r.Break3Fr)
        sql.AddInteger("@BR3TO", r.Break3To)
        If Not r.IsNew Then sql.AddInteger("@ID", r.Id)
        sql.Execute()
        r.IsNew = False
    End Sub

    ''' <summary>
    ''' The provider's SCHEDADJ row for the day; IsNew (and IsDefault) when the day is not adjusted.
    ''' A new row starts from the provider's set-up.
    ''' </summary>
    Public Function GetDayAdj(ByVal IdProv As Integer, ByVal dDate As Date) As rwDayAdj
        Dim r As New rwDayAdj(IdProv)
        r.DayDate = dDate.Date
        r.IsNew = True
        Dim dv As DataView = DM.GetData("select * from SCHEDADJ where IDPROV=" & IdProv.ToString & " and DATE=" & DtoC(dDate) & " order by ID")
        If Not dv Is Nothing AndAlso dv.Count > 0 Then
            Dim rw As DataRowView = dv(0)
            r.IsNew = False
            r.IsDefault = False
            r.Id = GetI(rw, "ID")
            r.IsDayOff = GetB(rw, "ISDAYOFF")
            r.IsDayAdj = GetB(rw, "ISDAYADJ")
            r.IsWorkTime = GetB(rw, "ISWT")
            r.WorkTimeFr = GetI(rw, "WTFR")
            r.WorkTimeTo = GetI(rw, "WTTO")
            r.IsBreak1 = GetB(rw, "ISBREAK1") : r.Break1Fr = GetI(rw, "BR1FR") : r.Break1To = GetI(rw, "BR1TO")
            r.IsBreak2 = GetB(rw, "ISBREAK2") : r.Break2Fr = GetI(rw, "BR2FR") : r.Break2To = GetI(rw, "BR2TO")
            r.IsBreak3 = GetB(rw, "ISBREAK3") : r.Break3Fr = GetI(rw, "BR3FR") : r.Break3To = GetI(rw, "BR3TO")
        Else
            Dim ps As rwProvSetup = GetProvSetup(IdProv)
            r.WorkTimeFr = ps.WorkTimeFr : r.WorkTimeTo = ps.WorkTimeTo
            r.IsBreak1 = ps.IsBreak1 : r.Break1Fr = ps.Break1Fr : r.Break1To = ps.Break1To
            r.IsBreak2 = ps.IsBreak2 : r.Break2Fr = ps.Break2Fr : r.Break2To = ps.Break2To
            r.IsBreak3 = ps.IsBreak3 : r.Break3Fr = ps.Break3Fr : r.Break3To = ps.Break3To
        End If
        If Not dv Is Nothing Then dv.Dispose()
        r.BreakMinutesPerDay = BreakMinutes(r.IsBreak1, r.Break1Fr, r.Break1To, r.IsBreak2, r.Break2Fr, r.Break2To, r.IsBreak3, r.Break3Fr, r.Break3To)
        r.WorkingMinutesPerDay = Math.Max(0, r.WorkTimeTo - r.WorkTimeFr - r.BreakMinutesPerDay)
        Return r
    End Function

    ''' <summary>
    ''' Stores the adjustment; IsDefault removes it, so the day follows the set-up again.
    ''' </summary>
    Public Sub SaveDayAdj(ByVal r As rwDayAdj)
        Dim sql As SQL
        If r.IsDefault Then
            If Not r.IsNew AndAlso r.Id > 0 Then
                sql = New SQL("delete from SCHEDADJ where ID=?")
                sql.AddInteger("@ID", r.Id)
                sql.Execute()
            End If
            r.IsNew = True
            r.Id = 0
            Exit Sub
        End If
        If r.IsNew OrElse r.Id = 0 Then
            r.Id = PK.GetNewId
            sql = New SQL("insert into SCHEDADJ (ID,IDPROV,DATE,ISDAYOFF,ISDAYADJ,ISWT,WTFR,WTTO,ISBREAK1,ISBREAK2,ISBREAK3,BR1FR,BR1TO,BR2FR,BR2TO,BR3FR,BR3TO) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)")
            sql.AddInteger("@ID", r.Id)
            sql.AddInteger("@IDPROV", r.IdProv)
            sql.AddDate("@DATE", r.DayDate)
        Else
            sql = New SQL("update SCHEDADJ set ISDAYOFF=?,ISDAYADJ=?,ISWT=?,WTFR=?,WTTO=?,ISBREAK1=?,ISBREAK2=?,ISBREAK3=?,BR1FR=?,BR1TO=?,BR2FR=?,BR2TO=?,BR3FR=?,BR3TO=? where ID=?")
        End If
        sql.AddBoolean("@ISDAYOFF", r.IsDayOff)
        sql.AddBoolean("@ISDAYADJ", r.IsDayAdj)
        sql.AddBoolean("@ISWT", r.IsWorkTime)
        sql.AddInteger("@WTFR", r.WorkTimeFr)
        sql.AddInteger("@WTTO", r.WorkTimeTo)
        sql.AddBoolean("@ISBREAK1", r.IsBreak1)
        sql.AddBoolean("@ISBREAK2", r.IsBreak2)
        sql.AddBoolean("@ISBREAK3", r.IsBreak3)
        sql.AddInteger("@BR1FR", r.Break1Fr)
        sql.AddInteger("@BR1TO", r.Break1To)
        sql.AddInteger("@BR2FR", r.Break2Fr)
        sql.AddInteger("@BR2TO", r.Break2To)
        sql.AddInteger("@BR3FR", r.Break3Fr)
        sql.AddInteger("@BR3TO", r.Break3To)
        If Not r.IsNew Then sql.AddInteger("@ID", r.Id)
        sql.Execute()
        r.IsNew = False
    End Sub

    ''' <summary>
    ''' Name of the holiday on the day, "" when none.
    ''' </summary>
    Public Function GetHolidayName(ByVal dDate As Date) As String
        Dim dv As DataView = DM.GetData("select NAME from HOLIDAY where DATE=" & DtoC(dDate))
        Dim s As String = ""
        If Not dv Is Nothing AndAlso dv.Count > 0 Then s = GetS(dv(0), "NAME")
        If Not dv Is Nothing Then dv.Dispose()
        Return s
    End Function

    Private Function BreakMinutes(ByVal IsB1 As Boolean, ByVal B1Fr As Integer, ByVal B1To As Integer, _
                                  ByVal IsB2 As Boolean, ByVal B2Fr As Integer, ByVal B2To As Integer, _
                                  ByVal IsB3 As Boolean, ByVal B3Fr As Integer, ByVal B3To As Integer) As Integer
        Dim n As Integer = 0
        If IsB1 AndAlso B1To > B1Fr Then n += B1To - B1Fr
        If IsB2 AndAlso B2To > B2Fr Then n += B2To - B2Fr
        If IsB3 AndAlso B3To > B3Fr Then n += B3To - B3Fr
        Return n
    End Function

    ''' <summary>
    ''' One day of a provider in the time table (FrProvidersTime): work day, day off, holiday,
    ''' adjusted, schedule disabled, and the minutes of work.
    ''' </summary>
    Public Function GetProvTTOneDay(ByVal IdProv As Integer, ByVal dDate As Date) As rwProvTTOneDay
        Dim d As SchProvDay = GetProvDaySettings(IdProv, dDate, GetProvSetup(IdProv))
        Dim r As New rwProvTTOneDay
        r.DayDate = dDate.Date
        r.IsWorkDay = d.IsWorkDay
        r.IsDayOff = d.IsDayOff
        r.IsHoliday = d.IsHoliday
        r.IsAdjusted = d.IsAdjusted
        r.IsDisSched = d.IsDisSched
        r.WorkingMinutesPerDay = d.WorkMinutesPerDay
        Return r
    End Function

    ''' <summary>
    ''' A provider's day without cells: which kind of day it is and its hours. The order is set-up,
    ''' then the day's adjustment, then a holiday (unless holidays are working days in Options); a
    ''' day adjusted as a working day stays one on a holiday.
    ''' </summary>
    Private Function GetProvDaySettings(ByVal IdProv As Integer, ByVal dDate As Date, ByVal ps As rwProvSetup) As SchProvDay
        Dim d As New SchProvDay
        d.IdProv = IdProv
        d.DayDate = dDate.Date
        d.IsDisSched = ps.IsDisSched
        d.IsSetup = ps.IsSetup
        d.IsDefault = ps.IsDefault
        d.WorkTimeFr = ps.WorkTimeFr : d.WorkTimeTo = ps.WorkTimeTo
        d.IsBreak1 = ps.IsBreak1 : d.Break1Fr = ps.Break1Fr : d.Break1To = ps.Break1To
        d.IsBreak2 = ps.IsBreak2 : d.Break2Fr = ps.Break2Fr : d.Break2To = ps.Break2To
        d.IsBreak3 = ps.IsBreak3 : d.Break3Fr = ps.Break3Fr : d.Break3To = ps.Break3To
        If ps.IsNew Or Not ps.IsSetup Then
            d.IsBreak1 = BreakTo > BreakFr : d.Break1Fr = BreakFr : d.Break1To = BreakTo
        End If
        d.IsWorkDay = IsWeekWorkDay(dDate.DayOfWeek)

        Dim da As rwDayAdj = GetDayAdj(IdProv, dDate)
        If Not da.IsNew Then
            d.IsAdjusted = True
            d.IsDefault = False
            If da.IsDayOff Then
                d.IsWorkDay = False
            ElseIf da.IsDayAdj Then
                d.IsWorkDay = True
                d.WorkTimeFr = da.WorkTimeFr : d.WorkTimeTo = da.WorkTimeTo
                d.IsBreak1 = da.IsBreak1 : d.Break1Fr = da.Break1Fr : d.Break1To = da.Break1To
                d.IsBreak2 = da.IsBreak2 : d.Break2Fr = da.Break2Fr : d.Break2To = da.Break2To
                d.IsBreak3 = da.IsBreak3 : d.Break3Fr = da.Break3Fr : d.Break3To = da.Break3To
            End If
        End If

        If Not DisHolidays AndAlso GetHolidayName(dDate) <> "" Then
            d.IsHoliday = True
            If Not (d.IsAdjusted AndAlso da.IsDayAdj) Then d.IsWorkDay = False
        End If
        If d.IsDisSched Then d.IsWorkDay = False
        If d.WorkTimeTo <= d.WorkTimeFr Then d.IsWorkDay = False
        d.IsDayOff = Not d.IsWorkDay

        If d.IsWorkDay Then
            d.WorkMinutesPerDay = Math.Max(0, d.WorkTimeTo - d.WorkTimeFr - _
                BreakMinutes(d.IsBreak1, d.Break1Fr, d.Break1To, d.IsBreak2, d.Break2Fr, d.Break2To, d.IsBreak3, d.Break3Fr, d.Break3To))
        End If
        Return d
    End Function
#End Region

#Region " Provider's day of cells "
    ''' <summary>
    ''' The provider's day: one cell per time block of the working time (break cells marked
    ''' IsBreak), the day's appointments put in their cells. nTimeFr = -1 starts the cells at the
    ''' day's own work start; another value starts them there (so the days of a week line up by
    ''' row), the cells before the work start marked IsNotWorkingTime. Appointments outside the
    ''' working time get cells of their own, marked IsNotWorkingTime.
    ''' </summary>
    Public Function GetSchProvDay(ByVal IdProv As Integer, ByVal dDate As Date, ByVal nTimeFr As Integer) As SchProvDay
        Dim d As SchProvDay = GetProvDaySettings(IdProv, dDate, GetProvSetup(IdProv))
        Dim t As Integer
        Dim nBlock As Integer = TimeBlockMinutes
        If nBlock < 1 Then nBlock = 15

        d.HeaderProvName = GetProviderName(IdProv)
        d.HeaderDayWeek = dDate.DayOfWeek.ToString
        d.HeaderDayMonth = GetDateAsString(dDate)
        d.CalcHeaderSpaceX()

        If d.IsWorkDay Then
            d.RptWorkTime = GetLongTimeFromMinutes(d.WorkTimeFr) & " - " & GetLongTimeFromMinutes(d.WorkTimeTo)
            If nTimeFr > -1 AndAlso nTimeFr < d.WorkTimeFr Then
                For t = nTimeFr To d.WorkTimeFr - 1 Step nBlock
                    d.Add(t)
                    d.Item(d.Count - 1).IsNotWorkingTime = True
                Next
            End If
            For t = d.WorkTimeFr To d.WorkTimeTo - nBlock Step nBlock
                d.Add(t)
                d.Item(d.Count - 1).IsBreak = IsBreakTime(d, t)
            Next
        Else
            d.IsEmptyDay = True
            If d.IsHoliday Then
                d.RptWorkTime = "Holiday"
            Else
                d.RptWorkTime = "Day off"
            End If
        End If
        For i As Integer = 0 To d.Count - 1
            d.Item(i).IdProv = IdProv
            d.Item(i).DayDate = dDate.Date
            d.Item(i).ProvName = d.HeaderProvName
        Next

        Dim dv As DataView = DM.GetData("select * from SCHEDPAT where IDPROV=" & IdProv.ToString & " and DATE=" & DtoC(dDate) & " order by SCHEDFR")
        If Not dv Is Nothing Then
            For i As Integer = 0 To dv.Count - 1
                PutAppointment(d, dv(i), nBlock)
            Next
            dv.Dispose()
        End If
        ' The week print (RptSchedules) places a day's cells by position, a time block a row: the
        ' time between the cells of an appointment outside the working time and the others gets
        ' cells too.
        For i As Integer = d.Count - 1 To 1 Step -1
            For t = d.Item(i).TimeFr - nBlock To d.Item(i - 1).TimeTo Step -nBlock
                Dim cGap As New SchProvDay.Cell(t)
                cGap.IsNotWorkingTime = True
                cGap.IdProv = IdProv : cGap.DayDate = dDate.Date : cGap.ProvName = d.HeaderProvName
                CType(d, IList).Insert(i, cGap)
            Next
        Next
        If d.Count > 0 Then d.IsEmptyDay = False
        Return d
    End Function

    Private Function IsBreakTime(ByVal d As SchProvDay, ByVal t As Integer) As Boolean
        If d.IsBreak1 AndAlso t >= d.Break1Fr AndAlso t < d.Break1To Then Return True
        If d.IsBreak2 AndAlso t >= d.Break2Fr AndAlso t < d.Break2To Then Return True
        If d.IsBreak3 AndAlso t >= d.Break3Fr AndAlso t < d.Break3To Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Marks the cells from SCHEDFR to SCHEDTO with the appointment, adding cells (in time order)
    ''' where the day has none.
    ''' </summary>
    Private Sub PutAppointment(ByVal d As SchProvDay, ByVal rw As DataRowView, ByVal nBlock As Integer)
        Dim nFr As Integer = GetI(rw, "SCHEDFR")
        Dim nTo As Integer = GetI(rw, "SCHEDTO")
        If nTo <= nFr Then nTo = nFr + nBlock
        Dim nFirst As Integer = -1
        Dim t As Integer = nFr
        Do While t < nTo
            Dim idx As Integer = -1
            Dim iIns As Integer = d.Count
            For k As Integer = 0 To d.Count - 1
                If d.Item(k).TimeFr = t Then idx = k : Exit For
                If d.Item(k).TimeFr > t Then iIns = k : Exit For
            Next
            If idx < 0 Then
                Dim cNew As New SchProvDay.Cell(t)
                cNew.TimeTo = Math.Min(t + nBlock, nTo)
                cNew.TimeBlockTo = cNew.TimeTo
                cNew.IsNotWorkingTime = True
                ' Appended, then moved down to its place in time order.
                d.Add(t)
                For k As Integer = d.Count - 1 To iIns + 1 Step -1
                    d.Item(k) = d.Item(k - 1)
                Next
                d.Item(iIns) = cNew
                idx = iIns
            End If
            Dim c As SchProvDay.Cell = d.Item(idx)
            If nFirst < 0 Then nFirst = idx
            c.Id = GetI(rw, "ID")
            c.IdPatient = GetI(rw, "IDPAT")
            c.IdProv = d.IdProv
            c.ProvName = d.HeaderProvName
            c.DayDate = d.DayDate
            c.PatLastName = GetS(rw, "LASTNAME")
            c.PatFirstName = GetS(rw, "FIRSTNAME")
            c.PatPhone = GetS(rw, "PHONE")
            c.Notes = GetS(rw, "NOTES")
            c.Details = GetS(rw, "DETAILS")
            c.IsNewPatient = GetB(rw, "ISNEWPAT")
            c.IsVisited = GetB(rw, "VISITED")
            c.IdRec = GetI(rw, "IDREC")
            c.NLock = GetI(rw, "NLOCK")
            c.IdColor = GetI(rw, "IDCOLOR")
            c.ColorLabel = GetColorLabel(c.IdColor)
            c.Duration = nTo - nFr
            c.TimeBlockFr = nFr
            c.TimeBlockTo = nTo
            c.IsAssigned = True
            c.IsFirstPatientCell = (t = nFr)
            c.FirstCellIndex = nFirst
            t = c.TimeTo
            If t <= c.TimeFr Then t = c.TimeFr + nBlock
        Loop
        d.AssignedPatients += 1
    End Sub

    ''' <summary>
    ''' Rows for seven days printed side by side: one cell per time block from the earliest start to
    ''' the latest end of the days.
    ''' </summary>
    Public Function GetSchProvDayTimeFrom7Days(ByVal d1 As SchProvDay, ByVal d2 As SchProvDay, ByVal d3 As SchProvDay, _
        ByVal d4 As SchProvDay, ByVal d5 As SchProvDay, ByVal d6 As SchProvDay, ByVal d7 As SchProvDay) As SchProvDay
        Dim nFr As Integer = Integer.MaxValue
        Dim nTo As Integer = -1
        For Each d As SchProvDay In New SchProvDay() {d1, d2, d3, d4, d5, d6, d7}
            If Not d Is Nothing AndAlso d.Count > 0 Then
                nFr = Math.Min(nFr, d.Item(0).TimeFr)
                nTo = Math.Max(nTo, d.Item(d.Count - 1).TimeFr)
            End If
        Next
        Dim r As New SchProvDay
        If nTo < 0 Then Return r
        Dim nBlock As Integer = TimeBlockMinutes
        If nBlock < 1 Then nBlock = 15
        For t As Integer = nFr To nTo Step nBlock
            r.Add(t)
        Next
        Return r
    End Function

    ''' <summary>
    ''' Start index of a day against the rows of GetSchProvDayTimeFrom7Days: minus the number of rows
    ''' before the day's first cell (0 for an empty day).
    ''' </summary>
    Public Function GetDayIndexOffset(ByVal SpD As SchProvDay, ByVal SpDn As SchProvDay) As Integer
        If SpDn Is Nothing OrElse SpDn.Count = 0 Then Return 0
        For i As Integer = 0 To SpD.Count - 1
            If SpD.Item(i).TimeFr >= SpDn.Item(0).TimeFr Then Return -i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The day of every provider (Providers), their rows lined up from the earliest work start.
    ''' </summary>
    Public Function GetSchDay(ByVal dDate As Date) As SchDay
        Dim oSchDay As New SchDay
        Dim IdProvs As New ArrayList
        For i As Integer = 0 To Providers.Count - 1
            IdProvs.Add(Providers(i).Id)
        Next
        Dim Dates As New ArrayList
        Dates.Add(dDate.Date)
        Dim nFr As Integer = GetMinWorkTimeFr(IdProvs, Dates)
        For i As Integer = 0 To Providers.Count - 1
            Dim d As SchProvDay = GetSchProvDay(Providers(i).Id, dDate, nFr)
            d.ProvIndex = i
            d.IsFirstProv = (i = 0)
            d.IsLastProv = (i = Providers.Count - 1)
            oSchDay.Add(d)
        Next
        Return oSchDay
    End Function

    ''' <summary>
    ''' Earliest cell start of the provider's working days among the dates (for GetSchProvDay's
    ''' nTimeFr), -1 when none works.
    ''' </summary>
    Public Function GetMinWorkTimeFr(ByVal IdProvs As ArrayList, ByVal Dates As ArrayList) As Integer
        Dim n As Integer = Integer.MaxValue
        For Each IdProv As Integer In IdProvs
            Dim ps As rwProvSetup = GetProvSetup(IdProv)
            For Each dDate As Date In Dates
                Dim d As SchProvDay = GetProvDaySettings(IdProv, dDate, ps)
                If d.IsWorkDay Then n = Math.Min(n, d.WorkTimeFr)
            Next
        Next
        If n = Integer.MaxValue Then Return -1
        Return n
    End Function
#End Region

#Region " Appointments "
    ''' <summary>
    ''' Stores an appointment (SCHEDPAT) from the cell: TimeFr to TimeTo with the patient, notes,
    ''' colour and recurrence. IsNew adds it (the cell gets the new Id), otherwise it updates
    ''' the row cell.Id.
    ''' </summary>
    Public Sub SaveProvTimeCell(ByVal c As SchProvDay.Cell, ByVal IsNew As Boolean)
        Dim sql As SQL
        If c.IdPatient > 0 AndAlso (c.PatLastName.Trim = "" Or c.PatPhone.Trim = "") Then
            Dim rw1 As DataRow = DM.GetDataRow("select LASTNAME,FIRSTNAME from PATIENT1 where ID=" & c.IdPatient.ToString)
            If Not rw1 Is Nothing Then
                c.PatLastName = CStr(rw1("LASTNAME")).Trim
                c.PatFirstName = CStr(rw1("FIRSTNAME")).Trim
            End If
            Dim rw2 As DataRow = DM.GetDataRow("select HOMEPHONE from PATIENT2 where ID=" & c.IdPatient.ToString)
            If Not rw2 Is Nothing AndAlso c.PatPhone.Trim = "" Then c.PatPhone = CStr(rw2("HOMEPHONE")).Trim
        End If
        If IsNew Then
            c.Id = PK.GetNewId
            sql = New SQL("insert into SCHEDPAT (ID,IDPROV,DATE,ISNEWPAT,IDPAT,LASTNAME,FIRSTNAME,PHONE,SCHEDFR,SCHEDTO,NOTES,VISITED,IDREC,NLOCK,IDCOLOR,DETAILS) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)")
            sql.AddInteger("@ID", c.Id)
        Else
            sql = New SQL("update SCHEDPAT set IDPROV=?,DATE=?,ISNEWPAT=?,IDPAT=?,LASTNAME=?,FIRSTNAME=?,PHONE=?,SCHEDFR=?,SCHEDTO=?,NOTES=?,VISITED=?,IDREC=?,NLOCK=?,IDCOLOR=?,DETAILS=? where ID=?")
        End If
        sql.AddInteger("@IDPROV", c.IdProv)
        sql.AddDate("@DATE", c.DayDate.Date)
        sql.AddBoolean("@ISNEWPAT", c.IsNewPatient)
        sql.AddInteger("@IDPAT", c.IdPatient)
        sql.AddString("@LASTNAME", Left(c.PatLastName.Trim, 18))
        sql.AddString("@FIRSTNAME", Left(c.PatFirstName.Trim, 15))
        sql.AddString("@PHONE", Left(c.PatPhone.Trim, 24))
        sql.AddInteger("@SCHEDFR", c.TimeFr)
        sql.AddInteger("@SCHEDTO", c.TimeTo)
        sql.AddString("@NOTES", Left(c.Notes.Trim, 20))
        sql.AddBoolean("@VISITED", c.IsVisited)
        sql.AddInteger("@IDREC", c.IdRec)
        sql.AddInteger("@NLOCK", c.NLock)
        sql.AddInteger("@IDCOLOR", c.IdColor)
        sql.AddString("@DETAILS", Left(c.Details.Trim, 250))
        If Not IsNew Then sql.AddInteger("@ID", c.Id)
        sql.Execute()
        c.IsAssigned = True
    End Sub

    Public Sub DeleteProvTimeCell(ByVal IdSchedPat As Integer)
        Dim sql As New SQL("delete from SCHEDPAT where ID=?")
        sql.AddInteger("@ID", IdSchedPat)
        sql.Execute()
    End Sub

    ''' <summary>
    ''' Why the appointment nFr to nTo cannot be booked on the provider's day ("" when it can): the
    ''' day is a holiday or a day off, the time is outside the working time or in a break, or it
    ''' meets another appointment (IdSelf, the appointment being moved, excepted).
    ''' </summary>
    Public Function CheckBooking(ByVal d As SchProvDay, ByVal nFr As Integer, ByVal nTo As Integer, ByVal IdSelf As Integer) As String
        If d.IsHoliday AndAlso Not d.IsWorkDay Then Return d.DayDate.ToShortDateString & " is a holiday: " & GetHolidayName(d.DayDate)
        If d.IsDisSched Then Return "The schedule of this provider is disabled"
        If Not d.IsWorkDay Then Return d.DayDate.ToShortDateString & " is not a working day"
        If nTo <= nFr Then Return "Check time!"
        If nFr < d.WorkTimeFr Or nTo > d.WorkTimeTo Then Return "It is not working time"
        For i As Integer = 0 To d.Count - 1
            Dim c As SchProvDay.Cell = d.Item(i)
            If c.TimeFr < nTo AndAlso c.TimeTo > nFr Then
                If c.IsBreak Then Return "It is break time"
                If c.Id > 0 AndAlso c.Id <> IdSelf Then Return "It is reserved to another patient: " & c.PatLastName.Trim & ", " & c.PatFirstName.Trim
            End If
        Next
        Return ""
    End Function
#End Region

#Region " Copy "
    ''' <summary>
    ''' Copies the set-up and every day adjustment of provider ProviderCopyFrom to ProviderCopyTo,
    ''' replacing the target's.
    ''' </summary>
    Public Sub CopyProvider()
        If ProviderCopyFrom < 1 Or ProviderCopyTo < 1 Or ProviderCopyFrom = ProviderCopyTo Then Exit Sub
        Dim ps As rwProvSetup = GetProvSetup(ProviderCopyFrom)
        Dim psTo As rwProvSetup = GetProvSetup(ProviderCopyTo)
        ps.IdProv = ProviderCopyTo
        ps.Id = psTo.Id
        ps.IsNew = psTo.IsNew
        SaveProvSetup(ps)

        Dim sql As New SQL("delete from SCHEDADJ where IDPROV=?")
        sql.AddInteger("@IDPROV", ProviderCopyTo)
        sql.Execute()
        Dim dv As DataView = DM.GetData("select DATE from SCHEDADJ where IDPROV=" & ProviderCopyFrom.ToString & " order by DATE")
        If dv Is Nothing Then Exit Sub
        For i As Integer = 0 To dv.Count - 1
            Dim da As rwDayAdj = GetDayAdj(ProviderCopyFrom, CDate(dv(i)("DATE")))
            da.IdProv = ProviderCopyTo
            da.IsNew = True
            da.Id = 0
            SaveDayAdj(da)
        Next
        dv.Dispose()
    End Sub

    ''' <summary>
    ''' First Monday of month nMonth of the year.
    ''' </summary>
    Public Function GetFirstMonday(ByVal nYear As Integer, ByVal nMonth As Integer) As Date
        Dim d As New Date(nYear, nMonth, 1)
        Do Until d.DayOfWeek = DayOfWeek.Monday
            d = d.AddDays(1)
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Copies the provider's day adjustments of the 4 weeks from the first Monday of month
    ''' nMonthToCopy onto the 4 weeks from dTarget, day by day (FrSelectMonthToCopy).
    ''' </summary>
    Public Sub CopyMonth(ByVal IdProv As Integer, ByVal nYear As Integer, ByVal dTarget As Date)
        If nMonthToCopy < 1 Or nMonthToCopy > 12 Then Exit Sub
        Dim dFr As Date = GetFirstMonday(nYear, nMonthToCopy)
        If dFr = dTarget.Date Then Exit Sub
        For i As Integer = 0 To 27
            Dim daFr As rwDayAdj = GetDayAdj(IdProv, dFr.AddDays(i))
            Dim daTo As rwDayAdj = GetDayAdj(IdProv, dTarget.AddDays(i))
            If daFr.IsNew Then
                ' Not adjusted in the source: the target day follows the set-up too.
                daTo.IsDefault = True
                SaveDayAdj(daTo)
            Else
                daFr.DayDate = dTarget.AddDays(i).Date
                daFr.Id = daTo.Id
                daFr.IsNew = daTo.IsNew
                SaveDayAdj(daFr)
            End If
        Next
    End Sub
#End Region

#Region " Field readers "
    Private Function GetB(ByVal rw As DataRowView, ByVal sCol As String) As Boolean
        If IsDBNull(rw(sCol)) Then Return False
        Return CBool(rw(sCol))
    End Function

    Private Function GetI(ByVal rw As DataRowView, ByVal sCol As String) As Integer
        If IsDBNull(rw(sCol)) Then Return 0
        Return CInt(rw(sCol))
    End Function

    Private Function GetS(ByVal rw As DataRowView, ByVal sCol As String) As String
        If IsDBNull(rw(sCol)) Then Return ""
        Return CStr(rw(sCol)).Trim
    End Function
#End Region

End Class
