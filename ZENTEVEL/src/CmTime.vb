' A drop-down-list combo box that offers times of day as minutes after midnight. It keeps
' arMinutes parallel to Items, so a selected index maps to its minute value. ReLoadData fills both
' lists, either from the entries of a SchProvDay or by stepping from MinutesFr to MinutesTo, and
' then selects the requested minute; SetValueMunites selects an existing entry without rebuilding.
' ValueMinutes and ValueLongTime hold the current choice, with -1 and eight spaces meaning none. A
' hidden read-only TextBox mirrors the text and stands in for the combo when ReadOnlyAndDisabled
' is set.
Imports System.Collections
Imports System.Windows.Forms

Public Class CmTime
    Inherits System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The selected time in minutes after midnight, or -1 when nothing is selected.
    ''' </summary>
    Public ValueMinutes As Integer
    ''' <summary>
    ''' The display text of the selected item, or eight spaces when nothing is selected.
    ''' </summary>
    Public ValueLongTime As String
    ''' <summary>
    ''' Holds the minute values in the same order as Items, so index i of one matches index i of the
    ''' other; the empty item is stored as -1.
    ''' </summary>
    Public arMinutes As System.Collections.ArrayList



    'Poruka na formi da se uradi data validation
    Public IsLoaded As Boolean = False

    'Poruka da li su podaci ucitani
    Public IsData As Boolean = False
    'Da li je prazan time staviti prvi blok
    Public IsAddFirstTimeBlock As Boolean = True
    'Da li je prazan time staviti poslednji blok
    Public IsAddLastTimeBlock As Boolean = True
    'interval
    Public IntervalMinutes As Integer = 60

    ''' <summary>
    ''' Range bounds in minutes for the stepped reload; the defaults span a full day, from 0 to
    ''' 1440.
    ''' </summary>
    Public MinutesFr As Integer = 0
    Public MinutesTo As Integer = 24 * 60
    ''' <summary>
    ''' When set, the stepped reload puts an empty item first, and the break-time check can force
    ''' the selection to be cleared.
    ''' </summary>
    Public IsEmptyValue As Boolean = False

    ''' <summary>
    ''' This constructor does not add TxReadOnly to any container, and MyParent takes Parent as it
    ''' is while the control is still being constructed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.MyParent = Me.Parent
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        TxReadOnly = New TextBox
        TxReadOnly.TabIndex = 0
        TxReadOnly.TabStop = False
        TxReadOnly.Visible = False
        TxReadOnly.BorderStyle = BorderStyle.None
        TxReadOnly.Multiline = True
        TxReadOnly.ReadOnly = True
        TxReadOnly.BringToFront()

    End Sub
    ''' <summary>
    ''' Adds TxReadOnly to the given form. ReadOnlyAndDisabled later positions that box from the
    ''' combo's own Left and Top, so the two line up when the combo sits directly on this form.
    ''' </summary>
    Public Sub New(ByVal oMyParent As System.Windows.Forms.Form)
        MyBase.New()
        Me.MyParent = oMyParent
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        TxReadOnly = New TextBox
        TxReadOnly.TabIndex = 0
        TxReadOnly.TabStop = False
        TxReadOnly.Visible = False
        TxReadOnly.BorderStyle = BorderStyle.None
        TxReadOnly.Multiline = True
        TxReadOnly.ReadOnly = True
        Me.MyParent.Controls.Add(TxReadOnly)

        TxReadOnly.BringToFront()

    End Sub


    Private _ReadOnlyAndDisabled As Boolean = False
    Public WithEvents TxReadOnly As TextBox
    Public MyParent As Form

    ''' <summary>
    ''' Copies the combo text into TxReadOnly so that the read-only view shows the current choice.
    ''' </summary>
    Public Sub RefreshText()
        TxReadOnly.Text = Text
    End Sub

    ''' <summary>
    ''' Searches arMinutes, so a ReLoadData call must come first. The last matching index wins; for
    ''' example, with entries 480, 540 and 600, a request for 540 selects index 1.
    ''' </summary>
    Public Sub SetValueMunites(ByVal nValueMinutes As Integer)
        Dim i As Integer
        Dim n As Integer = -1

        BeginUpdate()

        For i = 0 To arMinutes.Count - 1
            If CInt(arMinutes(i)) = nValueMinutes Then
                n = i
            End If
        Next


        ' When an empty value is allowed and Main.SH has BreakFr equal to both BreakTo and
        ' WorkTimeFr, the selection is cleared even if a match was found.
        If IsEmptyValue And Main.SH.BreakFr = Main.SH.BreakTo And Main.SH.BreakFr = Main.SH.WorkTimeFr Then

            SelectedIndex = -1

            ValueMinutes = -1
            ValueLongTime = "        "

        Else

            If n > -1 Then

                SelectedIndex = n
                ValueMinutes = nValueMinutes
                ValueLongTime = CStr(Items(n))

            Else

                SelectedIndex = -1

                ValueMinutes = -1
                ValueLongTime = "        "

            End If
        End If

        RefreshText()

        EndUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds the stepped list and keeps the current ValueMinutes. If that value is -1, the
    ''' reload falls back to MinutesFr.
    ''' </summary>
    Public Sub ReLoadData()
        ReLoadData(Me.ValueMinutes)
    End Sub

    ''' <summary>
    ''' Fills the list from the TimeFr of each entry of d instead of from a computed range.
    ''' MinutesFr and MinutesTo become the TimeFr values of the first and last entries. IsEmptyValue
    ''' adds no empty item in this overload.
    ''' </summary>
    Public Sub ReLoadData(ByVal nValueMinutes As Integer, ByVal d As SchProvDay)
        Dim i As Integer
        Dim n As Integer = -1
        Dim value As Boolean

        Dim gTimeFr As Integer
        IsData = False
        IsLoaded = False

        BeginUpdate()
        arMinutes = Nothing

        arMinutes = New ArrayList

        Items.Clear()

        ' An empty d leaves the list empty and passes an error code to Main.mse; IsData stays
        ' False.
        If d.Count < 1 Then
            Main.mse("Er454")
            Me.SelectedIndex = -1
            EndUpdate()
            IsLoaded = True
            Exit Sub
        End If


        ' A negative bound is passed to Main.mse and replaced by 0.
        If d(0).TimeFr < 0 Then
            Main.mse("Er421:" & d(0).TimeFr.ToString)
            MinutesFr = 0
        Else
            MinutesFr = d(0).TimeFr
        End If

        If d(d.Count - 1).TimeFr < 0 Then
            Main.mse("Er422:" & d(d.Count - 1).TimeFr.ToString)
            MinutesTo = 0
        Else
            MinutesTo = d(d.Count - 1).TimeFr
        End If


        '(1) Korekcija vrednosti
        If MinutesFr = 0 And MinutesTo = 0 Then
            ' When both bounds are zero there is no usable range: the list stays empty, IsLoaded
            ' becomes True and IsData stays False.
            Me.SelectedIndex = -1
            EndUpdate()
            IsLoaded = True
            Exit Sub
        End If

        ' A negative request selects the first time. A request above 1440 selects the last block
        ' or the one before it; for example, with MinutesTo 1080, IntervalMinutes 60 and
        ' IsAddLastTimeBlock False, 1500 becomes 1020.
        If nValueMinutes < 0 Then
            nValueMinutes = MinutesFr
        End If

        If nValueMinutes > 24 * 60 Then
            If IsAddLastTimeBlock Then
                nValueMinutes = MinutesTo
            Else
                nValueMinutes = MinutesTo - IntervalMinutes
            End If
        End If

        '(2) Punjenje array i itema
        For i = 0 To d.Count - 1
            gTimeFr = d(i).TimeFr

            value = True
            ' An entry equal to MinutesFr or MinutesTo is skipped when its IsAdd flag is False.
            ' For example, if IsAddFirstTimeBlock is False, a requested 480 that is also MinutesFr
            ' finds no item, and nothing is selected.
            If gTimeFr = MinutesFr AndAlso IsAddFirstTimeBlock = False Then
                value = False
            End If

            If gTimeFr = MinutesTo AndAlso IsAddLastTimeBlock = False Then
                value = False
            End If

            If value Then

                arMinutes.Add(gTimeFr)
                Items.Add(Main.GetLongTimeFromMinutes(gTimeFr))


                ' n is a position in the filtered list, not in d, because skipped entries shift
                ' the later indexes.
                If gTimeFr = nValueMinutes Then
                    n = arMinutes.Count - 1
                End If

            End If

        Next i

        '(3) Stavljanje value i text
        If n > -1 Then

            ' Setting SelectedIndex raises SelectedIndexChanged, but IsLoaded is still False at
            ' this point, so the handler leaves the values to the assignments below.
            SelectedIndex = n
            ValueMinutes = nValueMinutes
            ValueLongTime = CStr(Items(n))

        Else

            SelectedIndex = -1

            ValueMinutes = -1
            ValueLongTime = "        "

        End If

        EndUpdate()

        IsData = True
        IsLoaded = True

    End Sub
    ''' <summary>
    ''' Steps from MinutesFr to MinutesTo by IntervalMinutes, and MinutesTo is included only when it
    ''' falls on a step. For example, with 480, 1020 and 60 this gives 480, 540 and so on up to
    ''' 1020, which is ten items.
    ''' </summary>
    Public Sub ReLoadData(ByVal nValueMinutes As Integer)
        Dim i As Integer
        Dim n As Integer = -1
        Dim value As Boolean


        IsData = False
        IsLoaded = False

        BeginUpdate()
        arMinutes = Nothing

        arMinutes = New ArrayList

        Items.Clear()


        If MinutesFr < 0 Then
            Main.mse("Er421:" & MinutesFr.ToString)
            MinutesFr = 0
        End If

        If MinutesTo < 0 Then
            Main.mse("Er422:" & MinutesTo.ToString)
            MinutesTo = 0
        End If


        '(1) Korekcija vrednosti
        If MinutesFr = 0 And MinutesTo = 0 Then
            Me.SelectedIndex = -1
            EndUpdate()
            IsLoaded = True
            Exit Sub
        End If

        If nValueMinutes < 0 Then
            nValueMinutes = MinutesFr
        End If

        If nValueMinutes > 24 * 60 Then
            If IsAddLastTimeBlock Then
                nValueMinutes = MinutesTo
            Else
                nValueMinutes = MinutesTo - IntervalMinutes
            End If
        End If

        ' The empty item is placed first, so every later index shifts by one while arMinutes stays
        ' aligned with Items.
        If IsEmptyValue Then
            arMinutes.Add(-1)
            Items.Add("")
        End If


        '(2) Punjenje array i itema
        For i = MinutesFr To MinutesTo Step Me.IntervalMinutes

            value = True
            If i = MinutesFr AndAlso IsAddFirstTimeBlock = False Then
                value = False
            End If

            If i = MinutesTo AndAlso IsAddLastTimeBlock = False Then
                value = False
            End If

            If value Then

                arMinutes.Add(i)
                Items.Add(Main.GetLongTimeFromMinutes(i))


                ' A requested value that is not on a step, such as 500 with a 60-minute step from
                ' 480, matches nothing and leaves the selection cleared.
                If i = nValueMinutes Then
                    n = arMinutes.Count - 1
                End If

            End If

        Next i

        '(3) Stavljanje value i text

        If IsEmptyValue And Main.SH.BreakFr = Main.SH.BreakTo And Main.SH.BreakFr = Main.SH.WorkTimeFr Then

            ' This is the same break-time condition as in SetValueMunites: it clears the selection
            ' even when the requested time was found.
            SelectedIndex = -1

            ValueMinutes = -1
            ValueLongTime = "        "

        Else

            If n > -1 Then

                SelectedIndex = n
                ValueMinutes = nValueMinutes
                ValueLongTime = CStr(Items(n))

            Else

                SelectedIndex = -1

                ValueMinutes = -1
                ValueLongTime = "        "

            End If

        End If

        EndUpdate()

        IsData = True
        IsLoaded = True

    End Sub


    ''' <summary>
    ''' Does nothing while a reload is in progress. Otherwise it reads the minute and the text at
    ''' the new index from the parallel lists and mirrors the text into TxReadOnly.
    ''' </summary>
    Private Sub CmTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged
        If IsLoaded = False Then Exit Sub

        If SelectedIndex > -1 Then

            ValueMinutes = CInt(arMinutes.Item(SelectedIndex))
            ValueLongTime = CStr(Items(SelectedIndex))

        Else

            SelectedIndex = -1

            ValueMinutes = -1
            ValueLongTime = "        "

        End If

        'TxReadOnly
        TxReadOnly.Text = ValueLongTime

    End Sub


    ''' <summary>
    ''' Setting True places TxReadOnly over the combo, inset by 4 pixels and leaving 25 pixels clear
    ''' on the right, gives it the combo's tab position and disables the combo. Setting False hides
    ''' the box and re-enables the combo. The geometry is copied only at the moment of setting, so a
    ''' later move or resize of the combo is not followed.
    ''' </summary>
    Public Property ReadOnlyAndDisabled() As Boolean
        Get
            Return _ReadOnlyAndDisabled
        End Get
        Set(ByVal Value As Boolean)
            _ReadOnlyAndDisabled = Value
            If _ReadOnlyAndDisabled Then
                TxReadOnly.Left = Me.Left + 4
                TxReadOnly.Top = Me.Top + 4
                TxReadOnly.Width = Me.Width - 25
                TxReadOnly.Text = Me.Text
                TxReadOnly.Height = Me.Height - 5
                TxReadOnly.TabIndex = Me.TabIndex
                TxReadOnly.TabStop = Me.TabStop
                Me.Enabled = False
                TxReadOnly.Visible = True
            Else
                TxReadOnly.TabIndex = 0
                TxReadOnly.TabStop = False
                Me.Enabled = True
                TxReadOnly.Visible = False
            End If


        End Set
    End Property

End Class
