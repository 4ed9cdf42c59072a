''' <summary>
''' Dialog that collects a date range and a user choice, then runs the audit trail report. The range
''' defaults to yesterday through today. OK validates the dates in CheckData, then copies the inputs
''' into Params in SaveData. It hands Params to RptAuditTrail and closes the form only if RunReport
''' returns True. Clear opens FrClearAuditTrail modally.
''' </summary>
Public Class FrRptAuditTrail
    Inherits bsFormRf
    Private Params As RptAuditTrail.RptParams
    ''' <summary>
    ''' Captured once when the form is created, so a form left open past midnight keeps the earlier
    ''' date for its defaults and future-date check.
    ''' </summary>
    Private Today As Date = Date.Now.Date()
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub
#Region "Init Form"
    Private Sub FormNew()
        Main.WaitDelete()
        Me.TxFrom.Text = Me.Today.AddDays(-1)
        Me.TxTo.Text = Me.Today
        Me.CmAuditTrail.AllProvidersString = "All Users"
        Me.CmAuditTrail.ReloadData()
    End Sub
#End Region
#Region "CheckData "
    Private Function CheckData() As Boolean
        ' CDate throws on text it cannot parse. With today as 10 Mar, a To date of 11 Mar is
        ' rejected here.
        If CDate(Me.TxFrom.Text) > Me.Today Or CDate(Me.TxTo.Text) > Me.Today Then
            MsgBox("There is no data for future date", MsgBoxStyle.OkOnly, "Audit Trial report")
            Me.TxFrom.Focus()
            Return False
        End If

        ' A reversed range is swapped rather than rejected: From 5 Mar and To 1 Mar become From 1
        ' Mar and To 5 Mar, so SaveData always reads ordered dates.
        If CDate(Me.TxFrom.Text) > CDate(Me.TxTo.Text) Then
            Dim sTmp As String = Me.TxFrom.Text
            Me.TxFrom.Text = Me.TxTo.Text
            Me.TxTo.Text = sTmp
        End If
        Return True
    End Function
#End Region
#Region "SaveData "
    Private Function SaveData() As Boolean
        Params = New RptAuditTrail.RptParams
        If Me.CmAuditTrail.Value = Main.C_ID_ALLPROVIDERS Then
            Params.IsAllUsers = True
        Else
            Params.IsAllUsers = False
        End If

        ' IdUser takes the combo value even when the All Users flag is set.
        Params.IdUser = Me.CmAuditTrail.Value
        Params.ReportFrom = CDate(Me.TxFrom.Text)
        Params.ReportTo = CDate(Me.TxTo.Text)
        Return True
    End Function
#End Region
#Region "Buttons"
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If Not CheckData() Then Exit Sub
        ' Set only after validation, so a rejected check leaves the default cursor.
        Me.Cursor = Cursors.WaitCursor
        If Not SaveData() Then Exit Sub

        Dim rpt As New RptAuditTrail(Params)
        If Not rpt.RunReport Then
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            Me.Cursor = Cursors.Default
            Me.Close()
        End If

    End Sub
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub BtClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClear.Click
        ' ShowDialog blocks until the clear dialog closes, and Using then disposes it.
        Using ClearAudit As New FrClearAuditTrail
            ClearAudit.ShowDialog()
        End Using

    End Sub

#End Region
End Class
