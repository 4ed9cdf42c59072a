' Dialog for choosing the month/day range of the birthday report. The constructor loads the saved
' range into Params and shows it in the two fields as "month/day" text. On OK, CheckData parses
' both fields, validates them and writes the ordered range back into Params. SaveData then stores
' Params, and the same instance is passed to RptBirthdays to run the report. CheckData must
' succeed before anything is saved, so only validated values are ever stored.
Imports System.ComponentModel

Public Class FrBirthdays

    ' data members
    Private Params As RptBirthdays.RptParams

#Region " Initialization "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add initialization code here
        FormNew()
    End Sub

    Private Sub FormNew()

        ' The wait cursor set here stays until Form_Shown puts back the default cursor.
        Me.Cursor = Cursors.WaitCursor

        LoadData()

        Main.WaitDelete()

    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        ' Focus goes to the start field, the first value the user is expected to change.
        TxFrom.Focus()
    End Sub
#End Region

#Region " Private routines "
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        ' When a field fails validation, CheckData has already shown a message and moved focus, so
        ' the dialog just stays open with nothing saved.
        If Not CheckData() Then Return

        Me.Cursor = Cursors.WaitCursor

        ' The range is saved before the report is built, so the next opening of the dialog shows
        ' the range that was just used.
        If Not SaveData() Then Return
        Dim oRep As New RptBirthdays(Params)
        oRep.RunReport()

        Me.Cursor = Cursors.Default

        Me.Close()

    End Sub

    Private Function CheckData() As Boolean

        Dim nDayFrom, nMonthFrom As Integer
        Dim nDayTo, nMonthTo As Integer

        ' The text before the first "/" is the month and the text after it is the day, so " 3/ 7"
        ' gives month 3 and day 7; a blank part counts as 0.
        Dim s As String = TxFrom.Value.Substring(0, TxFrom.Value.IndexOf("/")).Trim       'month of combo
        Dim s1 As String = TxFrom.Value.Substring(TxFrom.Value.IndexOf("/") + 1).Trim    'day of combo
        If s.Length > 0 Then
            nMonthFrom = Integer.Parse(s)
        Else
            nMonthFrom = 0
        End If
        If s1.Length > 0 Then
            nDayFrom = Integer.Parse(s1)
        Else
            nDayFrom = 0
        End If

        s = TxTo.Value.Substring(0, TxTo.Value.IndexOf("/")).Trim       'month of combo
        s1 = TxTo.Value.Substring(TxTo.Value.IndexOf("/") + 1).Trim    'day of combo
        If s.Length > 0 Then
            nMonthTo = Integer.Parse(s)
        Else
            nMonthTo = 0
        End If
        If s1.Length > 0 Then
            nDayTo = Integer.Parse(s1)
        Else
            nDayTo = 0
        End If

        ' The month must be 1 to 12, and the day 0 (blank) to 31; the day is not checked against
        ' the month's length, so 2/31 passes.
        If nMonthFrom < 1 Or nMonthFrom > 12 Or nDayFrom < 0 Or nDayFrom > 31 Then
            MsgBox("Please enter date from", MsgBoxStyle.OkOnly, "Bithdays report")
            TxFrom.Focus()
            Return False
        End If
        If nMonthTo < 1 Or nMonthTo > 12 Or nDayTo < 0 Or nDayTo > 31 Then
            MsgBox("Please enter date to", MsgBoxStyle.OkOnly, "Bithdays report")
            TxTo.Focus()
            Return False
        End If


        ' A range that crosses year end is kept as entered (12/20 to 1/5 stays so, the report
        ' takes it as 12/20..12/31 and 1/1..1/5). Within one month the earlier day goes first.
        If nMonthFrom = nMonthTo Then
            ' Same month entered backwards is swapped, so 5/20 to 5/3 becomes 5/3 to 5/20.
            If nDayFrom > nDayTo Then
                Params.FromMonth = nMonthTo
                Params.FromDay = nDayTo
                Params.ToMonth = nMonthFrom
                Params.ToDay = nDayFrom
            Else
                Params.FromMonth = nMonthFrom
                Params.FromDay = nDayFrom
                Params.ToMonth = nMonthTo
                Params.ToDay = nDayTo
            End If
        Else
            Params.FromMonth = nMonthFrom
            Params.FromDay = nDayFrom
            Params.ToMonth = nMonthTo
            Params.ToDay = nDayTo
        End If

        Return True
    End Function

#End Region

#Region " Data Access "

    Private Sub LoadData()
        Params = Main.RP.LoadRptBirthdaysParams()

        ' Value and Text get the same "month/day" string, which CheckData later splits on the
        ' slash.
        TxFrom.Value = Params.FromMonth.ToString + "/" + Params.FromDay.ToString
        TxFrom.Text = Params.FromMonth.ToString + "/" + Params.FromDay.ToString
        TxTo.Value = Params.ToMonth.ToString + "/" + Params.ToDay.ToString
        TxTo.Text = Params.ToMonth.ToString + "/" + Params.ToDay.ToString

    End Sub
    Private Function SaveData() As Boolean
        ' SaveData always returns True, so the check on it in BtOk_Click never stops the report.
        Main.RP.SaveRptBirthdaysParams(Params)
        Return True
    End Function

#End Region

End Class
