''' <summary>
''' Lets the user choose which of five report groups are enabled, working directly on a Hashtable of
''' rights supplied by the caller. The constructor taking that table fills the checkboxes from it,
''' and Save writes them back into the same table object, so the caller sees the changes after the
''' form closes.
''' </summary>
Public Class FrCustomizeReports
    Inherits bsFormRf
    Private ReportsRights As Hashtable
    Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()


    End Sub
    Sub New(ByRef Rights As Hashtable)
        ReportsRights = Rights
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        FormNew()

    End Sub

    Private Sub FormNew()
        ' A missing key returns Nothing, which CBool turns into False, so that box starts
        ' unchecked.
        ChRptClaim.Checked = CBool(ReportsRights("ENRPTCLAIM"))
        ChRptList.Checked = CBool(ReportsRights("ENRPTLIST"))
        ChRptFinancial.Checked = CBool(ReportsRights("ENRPTFINANCIAL"))
        ChRptPatients.Checked = CBool(ReportsRights("ENRPTPATIENT"))
        ChRptSch.Checked = CBool(ReportsRights("ENRPTSCH"))

    End Sub
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Not (ChRptClaim.Checked Or ChRptFinancial.Checked Or ChRptList.Checked Or ChRptPatients.Checked Or ChRptSch.Checked) Then
            MsgBox("You must select at least one report group", MsgBoxStyle.Information, "Select Report")
            Exit Sub
        End If
        ' The table is written only after the check above passes.
        ReportsRights("ENRPTCLAIM") = ChRptClaim.Checked
        ReportsRights("ENRPTLIST") = ChRptList.Checked
        ReportsRights("ENRPTFINANCIAL") = ChRptFinancial.Checked
        ReportsRights("ENRPTPATIENT") = ChRptPatients.Checked
        ReportsRights("ENRPTSCH") = ChRptSch.Checked
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is written here, so the table keeps its earlier values.
    ''' </summary>
    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub
End Class
