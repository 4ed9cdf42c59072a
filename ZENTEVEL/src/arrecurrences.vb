''' <summary>
''' Loads, stores and books recurring patient appointments. LoadPatientData appends one
''' drRecurrence, either read from SCHEDREC or filled with defaults. SavePatientData writes it back,
''' then walks forward day by day and books one cell per eligible date in the provider's schedule
''' until a stop condition holds. The collection-level patient, provider, name and color fields must
''' be set before saving, because _Save copies them into every booked cell; SavedSchedules then
''' reports how many were booked. DeletePatientDataWhole and DeletePatientDataForward remove a
''' recurrence's SCHEDPAT rows and, when all of them go, its SCHEDREC row.
''' </summary>
Public Class arRecurrences : Inherits CollectionBase
#Region " Class drRecurrence "
    ''' <summary>
    ''' One recurrence rule. It holds a frequency flag, the step Recur, the weekday flags checked by
    ''' IsWorkDay, the appointment times AppFr and AppTo, a date range, and one of three end modes:
    ''' no end, after Occur bookings, or by RangeTo.
    ''' </summary>
    Public Class drRecurrence
        Public Id As Integer
        Public IdPatient As Integer
        Public IsNew As Boolean
        Public IsDeleted As Boolean
        Public IsDaily As Boolean
        Public IsWeekly As Boolean
        Public IsMonthly As Boolean
        Public IsYearly As Boolean
        Public Recur As Integer
        Public IsSun As Boolean
        Public IsMon As Boolean
        Public IsTue As Boolean
        Public IsWed As Boolean
        Public IsThu As Boolean
        Public IsFri As Boolean
        Public IsSat As Boolean
        Public AppFr As Integer
        Public AppTo As Integer
        Public RangeFr As Date
        Public RangeTo As Date
        Public IsNoEnd As Boolean
        Public IsEndAfter As Boolean
        Public IsEndBy As Boolean
        Public Occur As Integer
        Public Sub New(ByVal nId As Integer)
            Id = nId
        End Sub
    End Class
#End Region

    ' not saved fields
    Public IdPatient As Integer
    ''' <summary>
    ''' IdProvider selects whose schedule SavePatientData reads and books into.
    ''' </summary>
    Public IdProvider As Integer
    Public PatFullName As String
    Public PatPAN As String
    Public ProvFullName As String
    ''' <summary>
    ''' Counts the bookings made by the last SavePatientData. It is reset to 0 at the start of each
    ''' save and again when the user cancels at a conflict.
    ''' </summary>
    Public SavedSchedules As Integer = 0
    ''' <summary>
    ''' Upper bound on bookings per save, applied in every end mode, so a rule with no end still
    ''' stops after 100.
    ''' </summary>
    Public MaxSchedules As Integer = 100
    Public IdColor As Integer = 0

    ''' <summary>
    ''' Appends instead of replacing, so after repeated calls ItemLast is the item just loaded. The
    ''' IdPatient argument is stored on the item in place of any patient column in the row. IdRec 0,
    ''' or an id with no SCHEDREC row, produces the defaults below.
    ''' </summary>
    Public Sub LoadPatientData(ByVal IdPatient As Integer, ByVal IdRec As Integer)
        Dim IsNew As Boolean = False
        If IdRec = 0 Then
            IsNew = True
        Else
            Dim dv As DataView = DM.GetData("select * from SCHEDREC where ID=" & IdRec.ToString)
            If dv.Count > 0 Then
                AddRecurrence(CType(dv(0)("ID"), Integer))
                Me.ItemLast.IsNew = False
                Me.ItemLast.IdPatient = IdPatient
                Me.ItemLast.IsDaily = CType(dv(0)("ISDAILY"), Boolean)
                Me.ItemLast.IsWeekly = CType(dv(0)("ISWEEKLY"), Boolean)
                Me.ItemLast.IsMonthly = CType(dv(0)("ISMONTHLY"), Boolean)
                Me.ItemLast.IsYearly = CType(dv(0)("ISYEARLY"), Boolean)
                Me.ItemLast.Recur = CType(dv(0)("RECUR"), Integer)
                Me.ItemLast.IsSun = CType(dv(0)("ISSUN"), Boolean)
                Me.ItemLast.IsMon = CType(dv(0)("ISMON"), Boolean)
                Me.ItemLast.IsTue = CType(dv(0)("ISTUE"), Boolean)
                Me.ItemLast.IsWed = CType(dv(0)("ISWED"), Boolean)
                Me.ItemLast.IsThu = CType(dv(0)("ISTHU"), Boolean)
                Me.ItemLast.IsFri = CType(dv(0)("ISFRI"), Boolean)
                Me.ItemLast.IsSat = CType(dv(0)("ISSAT"), Boolean)
                Me.ItemLast.AppFr = CType(dv(0)("APPFR"), Integer)
                Me.ItemLast.AppTo = CType(dv(0)("APPTO"), Integer)
                Me.ItemLast.RangeFr = CType(dv(0)("RANGEFR"), Date)
                Me.ItemLast.RangeTo = CType(dv(0)("RANGETO"), Date)
                Me.ItemLast.IsNoEnd = CType(dv(0)("ISNOEND"), Boolean)
                Me.ItemLast.IsEndAfter = CType(dv(0)("ISENDAFTER"), Boolean)
                Me.ItemLast.IsEndBy = CType(dv(0)("ISENDBY"), Boolean)
                Me.ItemLast.Occur = CType(dv(0)("OCCUR"), Integer)

                ' The view's table is cleared and disposed only on this found-row path.
                dv.Table.Clear()
                dv.Dispose()
                dv = Nothing
            Else
                IsNew = True
            End If
        End If

        If IsNew Then
            ' Defaults for a new rule are daily with step 1, a range from today to 13 days later,
            ' and an end after 3 bookings. All weekday flags start False, and IsNoEnd and IsEndBy
            ' stay False.
            Me.AddRecurrence(C_ID_EMPTY)
            Me.ItemLast.IsNew = True
            Me.ItemLast.IdPatient = IdPatient
            Me.ItemLast.IsDaily = True
            Me.ItemLast.Recur = 1
            Me.ItemLast.IsSun = False
            Me.ItemLast.IsMon = False
            Me.ItemLast.IsTue = False
            Me.ItemLast.IsWed = False
            Me.ItemLast.IsThu = False
            Me.ItemLast.IsFri = False
            Me.ItemLast.IsSat = False
            Me.ItemLast.AppFr = 600
            Me.ItemLast.AppTo = 615
            Me.ItemLast.RangeFr = System.DateTime.Today
            Me.ItemLast.RangeTo = System.DateTime.Today.AddDays(13)
            Me.ItemLast.IsEndAfter = True
            Me.ItemLast.Occur = 3
        End If
    End Sub

    Public Sub DeletePatientDataWhole(ByVal r As drRecurrence)
        ' Only recurrences with a positive patient id touch the database. The SCHEDPAT rows
        ' referencing the recurrence are deleted before its SCHEDREC row.
        If r.IdPatient > 0 Then
            DM.Execute("delete from SCHEDPAT where IDREC=" & r.Id.ToString)
            DM.Execute("delete from SCHEDREC where ID=" & r.Id.ToString)
        End If

    End Sub
    Public Sub DeletePatientDataForward(ByVal r As drRecurrence)
        If r.IdPatient > 0 Then
            Dim dv As DataView = DM.GetData("select ID from SCHEDPAT where IDREC=" & r.Id.ToString)
            ' With zero or one SCHEDPAT row the whole recurrence is removed. Otherwise only
            ' bookings dated on or after RangeFr go: five bookings with RangeFr on the third date
            ' leave the first two and the SCHEDREC row.
            If dv.Count < 2 Then
                DM.Execute("delete from SCHEDPAT where IDREC=" & r.Id.ToString)
                DM.Execute("delete from SCHEDREC where ID=" & r.Id.ToString)
            Else
                DM.Execute("delete from SCHEDPAT where IDREC=" & r.Id.ToString & " and DATE>=" & DtoC(r.RangeFr))
            End If
        End If

    End Sub
    Public Sub SavePatientData(ByVal r As drRecurrence)
        ' A new rule first takes an id from PK.GetNewId, written back into r.Id so that the
        ' booking loop and any later delete use it. An existing rule is updated in place under its
        ' Id.
        If r.IsNew Then
            r.Id = PK.GetNewId
            DM.Execute( _
            "insert into SCHEDREC (ID, " _
                & "IDPAT," _
                & "ISDAILY,ISWEEKLY,ISMONTHLY,ISYEARLY," _
                & "RECUR," _
                & "ISSUN,ISMON,ISTUE,ISWED,ISTHU,ISFRI,ISSAT," _
                & "APPFR,APPTO," _
                & "RANGEFR,RANGETO," _
                & "ISNOEND,ISENDAFTER,ISENDBY," _
                & "OCCUR" _
                & ") values (" _
                & r.Id.ToString+","+r.IdPatient.ToString & "," _
                & bts(r.IsDaily) & "," & bts(r.IsWeekly) & "," & bts(r.IsMonthly) & "," & bts(r.IsYearly) & "," _
                & r.Recur.ToString + "," _
                & bts(r.IsSun) & "," & bts(r.IsMon) & "," & bts(r.IsTue) & "," & bts(r.IsWed) & "," & bts(r.IsThu) & "," & bts(r.IsFri) & "," & bts(r.IsSat) & "," _
                & r.AppFr.ToString + "," + r.AppTo.ToString + "," _
                & DtoC(r.RangeFr) + "," + DtoC(r.RangeTo) + "," _
                & bts(r.IsNoEnd) & "," & bts(r.IsEndAfter) & "," & bts(r.IsEndBy) + "," _
                & r.Occur.ToString _
                & ")")
        Else
            DM.Execute( _
            "update SCHEDREC set " _
                & "IDPAT=" & r.IdPatient.ToString & "," _
                & "ISDAILY=" & bts(r.IsDaily) & "," _
                & "ISWEEKLY=" & bts(r.IsWeekly) & "," _
                & "ISMONTHLY=" & bts(r.IsMonthly) & "," _
                & "ISYEARLY=" & bts(r.IsYearly) & "," _
                & "RECUR=" & r.Recur.ToString & "," _
                & "ISSUN=" & bts(r.IsSun) & "," _
                & "ISMON=" & bts(r.IsMon) & "," _
                & "ISTUE=" & bts(r.IsTue) & "," _
                & "ISWED=" & bts(r.IsWed) & "," _
                & "ISTHU=" & bts(r.IsThu) & "," _
                & "ISFRI=" & bts(r.IsFri) & "," _
                & "ISSAT=" & bts(r.IsSat) & "," _
                & "APPFR=" & r.AppFr.ToString & "," _
                & "APPTO=" & r.AppTo.ToString & "," _
                & "RANGEFR=" & DtoC(r.RangeFr) & "," _
                & "RANGETO=" & DtoC(r.RangeTo) & "," _
                & "ISNOEND=" & bts(r.IsNoEnd) & "," _
                & "ISENDAFTER=" & bts(r.IsEndAfter) & "," _
                & "ISENDBY=" & bts(r.IsEndBy) & "," _
                & "OCCUR=" & r.Occur.ToString _
                & " where ID=" & r.Id.ToString _
            )
        End If

        Dim bCanContinue As Boolean = True
        Dim d As Date = r.RangeFr
        Dim nNextStartWeek As Date
        Dim iCell, iWeek, AllowedWeek As Integer
        Dim bHasBooked As Boolean = False
        Dim bIsWorkDay, bCanSave As Boolean
        Dim i As Integer
        ' Booking starts at RangeFr and always moves through d. The pass counter i starts at 0 and
        ' is capped at 2000 below.
        SavedSchedules = 0
        iWeek = GetWeekNumber(d)
        AllowedWeek = iWeek + r.Recur
        ' schedule for each iWeek of recurrence increment (R iWeek(s)), starting from current,
        ' bounded to 2000 passes
        Do Until 1 = 2
            ' Stop tests run before each pass: the MaxSchedules cap, Occur bookings for
            ' IsEndAfter, and d past RangeTo for IsEndBy. With IsNoEnd, only the cap and the pass
            ' limit end the loop; Occur 3, for example, stops once the third booking is saved.
            If SavedSchedules >= MaxSchedules Then bCanContinue = False
            If r.IsEndAfter AndAlso SavedSchedules >= r.Occur Then
                bCanContinue = False
            End If
            If r.IsEndBy AndAlso d.Date > r.RangeTo Then
                bCanContinue = False
            End If
            If Not bCanContinue Then Exit Do


            bIsWorkDay = False
            ' The provider's day for d decides whether the date is open at all. Only on a provider
            ' work day does IsWorkDay consult the rule's weekday flags.
            Dim ProvDay As SchProvDay = SH.GetSchProvDay(Me.IdProvider, d, -1)
            iWeek = GetWeekNumber(d)

            ' get the next eligible day
            If r.IsNoEnd Then
                ' Each end-mode branch repeats the same stepping, and only IsDaily or IsWeekly set
                ' nNextStartWeek, normally to the next day.
                If ProvDay.IsWorkDay Then
                    bIsWorkDay = IsWorkDay(r, d)
                End If
                If r.IsDaily Then
                    nNextStartWeek = d.AddDays(1)
                End If
                If r.IsWeekly Then
                    nNextStartWeek = d.AddDays(1)       ' formally
                    ' bHasBooked turns true at the first booking, so weeks are skipped only
                    ' after something is booked. If GetWeekNumber gives the next Sunday iWeek + 1,
                    ' Recur 1 skips nothing and Recur 2 jumps one extra week.
                    If bHasBooked AndAlso nNextStartWeek.DayOfWeek = DayOfWeek.Sunday Then
                        ' this works for Sunday only, since ach week has 1 sunday
                        While GetWeekNumber(nNextStartWeek) < iWeek + r.Recur
                            ' With Recur 3 after a Saturday booking in week 10, if the next Sunday
                            ' is week 11 it moves on to week 12 and then week 13, where the loop
                            ' stops, so two whole weeks are skipped.
                            nNextStartWeek = nNextStartWeek.AddDays(7)
                        End While
                    End If
                End If
                'omitted monthly, yearly
            End If
            If r.IsEndAfter Then
                If ProvDay.IsWorkDay Then
                    bIsWorkDay = IsWorkDay(r, d)
                End If
                If r.IsDaily Then
                    nNextStartWeek = d.AddDays(1)
                End If
                If r.IsWeekly Then
                    nNextStartWeek = d.AddDays(1)       ' formally
                    If bHasBooked AndAlso nNextStartWeek.DayOfWeek = DayOfWeek.Sunday Then
                        ' this works for Sunday only, since ach week has 1 sunday
                        While GetWeekNumber(nNextStartWeek) < iWeek + r.Recur
                            nNextStartWeek = nNextStartWeek.AddDays(7)
                        End While
                    End If
                End If

            End If
            If r.IsEndBy Then
                If ProvDay.IsWorkDay Then
                    bIsWorkDay = IsWorkDay(r, d)
                End If
                If r.IsDaily Then
                    nNextStartWeek = d.AddDays(1)
                End If
                If r.IsWeekly Then
                    nNextStartWeek = d.AddDays(1)       ' formally
                    If bHasBooked AndAlso nNextStartWeek.DayOfWeek = DayOfWeek.Sunday Then
                        ' this works for Sunday only, since ach week has 1 sunday
                        While GetWeekNumber(nNextStartWeek) < iWeek + r.Recur
                            nNextStartWeek = nNextStartWeek.AddDays(7)
                        End While
                    End If
                End If
            End If

            If bIsWorkDay Then
                ' def can save
                bCanSave = True
                ' Only the first cell whose TimeFr equals AppFr is checked. If no cell matches,
                ' the date is booked without any conflict check.
                For iCell = 0 To ProvDay.Count - 1
                    If ProvDay.Item(iCell).TimeFr = r.AppFr Then
                        ' if cell open - continue
                        ' if have appt - ask whether to skip this occurrence
                        If ProvDay.Item(iCell).IsAssigned Then
                            ' No, the default button, cancels the whole recurrence, while Yes
                            ' skips just this date by clearing bIsWorkDay.
                            If MsgBox(d.ToShortDateString + " " + GetShortTimeFromMinutes(r.AppFr) + " is already booked by patient " _
                            + ProvDay.Item(iCell).PatLastName + ", " + ProvDay.Item(iCell).PatFirstName _
                            + vbCr + "Would you like to skip this Ocurrence?", _
                                CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2), C_ZENTEVEL) = MsgBoxResult.No Then
                                bCanSave = False
                            Else
                                bIsWorkDay = False
                            End If
                        End If
                        Exit For
                    End If
                Next

                If bCanSave Then
                    If bIsWorkDay Then
                        bHasBooked = True
                        ' bHasBooked turns on the weekly skipping above and suppresses the
                        ' not-found message at the end.
                        _Save(ProvDay, r, d)
                        SavedSchedules += 1
                    End If
                Else
                    ' cancel rec from db
                    bCanContinue = False
                    ' The rule row and every booking already made for it are deleted, and the loop
                    ' ends at the next stop test.
                    DM.Execute("delete from SCHEDREC where ID=" & r.Id.ToString)
                    DM.Execute("delete from SCHEDPAT where IDREC=" & r.Id.ToString)
                    SavedSchedules = 0
                End If

            End If

            ' d moves to the date computed above: the next day or, for weekly rules, the Sunday of
            ' the next allowed week.
            d = nNextStartWeek
            iWeek = GetWeekNumber(d)

            i += 1
            If i > 2000 Then Exit Do
        Loop

        ' This message also appears when the user cancelled at the first conflict, since nothing
        ' had been booked yet.
        If Not bHasBooked Then MsgBox("Free time slot not found!", MsgBoxStyle.Exclamation, C_ZENTEVEL)

    End Sub

    Private Function IsWorkDay(ByVal r As drRecurrence, ByVal d As Date) As Boolean
        ' Maps the date's weekday to the matching flag, so a Saturday with IsSat True returns
        ' True. The date must still pass the provider check in SavePatientData.
        If d.DayOfWeek = DayOfWeek.Sunday Then
            If r.IsSun Then
                Return True
            Else
                Return False
            End If
        End If
        If d.DayOfWeek = DayOfWeek.Monday Then
            If r.IsMon Then
                Return True
            Else
                Return False
            End If
        End If
        If d.DayOfWeek = DayOfWeek.Tuesday Then
            If r.IsTue Then
                Return True
            Else
                Return False
            End If
        End If
        If d.DayOfWeek = DayOfWeek.Wednesday Then
            If r.IsWed Then
                Return True
            Else
                Return False
            End If
        End If
        If d.DayOfWeek = DayOfWeek.Thursday Then
            If r.IsThu Then
                Return True
            Else
                Return False
            End If
        End If
        If d.DayOfWeek = DayOfWeek.Friday Then
            If r.IsFri Then
                Return True
            Else
                Return False
            End If
        End If
        If d.DayOfWeek = DayOfWeek.Saturday Then
            If r.IsSat Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    Private Sub _Save(ByVal ProvDay As SchProvDay, ByVal r As drRecurrence, ByVal dDate As Date)
        ' Builds one assigned cell for dDate from r's times and the collection's provider,
        ' patient, name and color fields. IdRec ties the cell to r.Id.
        Dim dtc As New SchProvDay.Cell(r.AppFr)
        dtc.TimeFr = r.AppFr
        dtc.TimeTo = r.AppTo
        dtc.IdColor = IdColor
        dtc.IdProv = Me.IdProvider
        dtc.IdPatient = Me.IdPatient
        dtc.ProvName = Me.ProvFullName
        dtc.DayDate = dDate
        dtc.IsNewPatient = False
        dtc.Notes = "Recurrence"
        dtc.IsAssigned = True
        dtc.IdRec = r.Id
        dtc.IsFirstPatientCell = True
        dtc.IsVisited = False
        Main.SH.SaveProvTimeCell(dtc, True)

    End Sub

    ''' <summary>
    ''' Appends a blank rule with only its Id set, to be filled through ItemLast.
    ''' </summary>
    Public Sub AddRecurrence(ByVal nId As Integer)
        Me.List.Add(New drRecurrence(nId))
    End Sub
    Default Public Property Item(ByVal Index As Integer) As drRecurrence
        Get
            Return CType(Me.List(Index), drRecurrence)
        End Get
        Set(ByVal Value As drRecurrence)
            Me.List(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty list yields Nothing, so callers check before using the result.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drRecurrence
        Get
            If Me.List.Count > 0 Then
                Return CType(Me.List(Me.List.Count - 1), drRecurrence)
            End If
            Return Nothing
        End Get
    End Property


End Class
