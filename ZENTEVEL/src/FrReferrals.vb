' Collects a date range and a provider for the referrals report, prefilled from stored parameters,
' and then runs that report. Construction loads the provider list and the stored values under a
' wait cursor, which FormShown resets before focusing the From date. The OK handler checks both
' dates and puts them in order. It then writes the dates and the provider into Params, hands
' Params to SaveRptReferralsParams, and builds RptReferrals from the same object.
Option Explicit On 
Imports ZENTEVEL.bsMask
Public Class FrReferrals
    '-----------------------------------------------------
    'PUBLIC VARS
    Public dvData As DataView
    '-----------------------------------------------------
    'PRIVATE VARS
    Private Params As RptReferrals.RptParams
    '-----------------------------------------------------

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' FormNew must follow InitializeComponent because LoadData writes into the
        ' designer-created controls.
        Me.FormNew()
    End Sub

    '----------------------------------------------------------------
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor  'wait cursor
        LoadData()
        WaitDelete()
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Me.TxFrom.Focus()
    End Sub
    '----------------------------------------------------------------
    Private Sub BtCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub BtOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' The 12/30/1899 date literal is taken as no date entered. From is checked before To, and
        ' each failure refocuses that field and returns without saving or running anything.
        If Me.TxFrom.Value = #12/30/1899# Then
            MsgBox("Please enter date from", MsgBoxStyle.OkOnly, "Referrals report")
            Me.TxFrom.Focus()
            Exit Sub
        End If
        If Me.TxTo.Value = #12/30/1899# Then
            MsgBox("Please enter date to", MsgBoxStyle.OkOnly, "Referrals report")
            Me.TxTo.Focus()
            Exit Sub
        End If
        ' A reversed range is not rejected: both values are passed to swap before being copied
        ' into Params.
        If Me.TxFrom.Value > Me.TxTo.Value Then
            swap(Me.TxTo.Value, Me.TxFrom.Value)
        End If
        Me.Params.IdProvider = Me.CmProvider.Value
        Me.Params.ReportFrom = Me.TxFrom.Value
        Me.Params.ReportTo = Me.TxTo.Value
        RP.SaveRptReferralsParams(Me.Params)

        ' The report receives the same Params object that was just handed to
        ' SaveRptReferralsParams.
        Dim rpt As New RptReferrals(Me.Params)
        rpt.RunReport()

        Me.Close()
    End Sub
    '----------------------------------------------------------------
    Private Sub LoadData()
        ' The combo options are set and the list reloaded before Value is assigned the stored
        ' provider id, so the id is applied only after the list is filled.
        Me.CmProvider.AllowEmptyValue = False
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = True
        Me.CmProvider.ReloadData()
        Me.Params = RP.LoadRptReferralsParams()
        Me.TxFrom.Value = Me.Params.ReportFrom
        Me.TxTo.Value = Me.Params.ReportTo
        Me.CmProvider.Value = Me.Params.IdProvider
    End Sub

End Class
