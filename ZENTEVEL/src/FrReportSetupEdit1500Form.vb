''' <summary>
''' Form for editing one report-settings row: a name, offsets LX/LY, scale factors KX/KY and the
''' report type passed in by the caller. The id chooses the mode, with zero meaning a new row.
''' FormNew then loads or creates the row through DM.RepSet and fills the controls. Without the
''' ENSETUP right, the save button and the inputs are disabled. Saving copies the controls back into
''' the row, saves it and flags it as ISLAST after clearing that flag on every REPSET row.
''' </summary>
Public Class FrReportSetupEdit1500Form
    Public CurID As Integer
    Dim rwRepSet As DataRow
    Dim Mode As Integer
    Dim CurReportType As String

    ''' <summary>
    ''' Mode is set before InitializeComponent and FormNew because FormNew reads it for the title
    ''' and for the new-row defaults.
    ''' </summary>
    Public Sub New(ByVal lnCurId As Integer, _
                   ByVal lcCurReportType As String)
        CurID = lnCurId
        If lnCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        CurReportType = lcCurReportType
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()

    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        Select Case Mode
            Case C_NEW
                Text = "Edit New Report Settings"
            Case Else
                Text = "Edit Report Settings"
        End Select

        ' If no row comes back, the controls keep their designer values and the rights check below
        ' is skipped.
        rwRepSet = DM.RepSet.GetRowAddById(CurID)
        If rwRepSet Is Nothing Then
            Exit Sub
        End If
        FillTxText(TxName, rwRepSet("NAME"))
        TxLY.Value = CType(rwRepSet("LY"), Decimal)
        TxLX.Value = CType(rwRepSet("LX"), Decimal)
        TxKX.Value = CType(rwRepSet("KX"), Decimal)
        TxKY.Value = CType(rwRepSet("KY"), Decimal)
        ChPrintSecondPage.Checked = False
        ChPrintSecondPage.Visible = False
        ' A new row starts with zero offsets and scales of 1, whatever the fetched row held.
        If Mode = C_NEW Then
            TxLY.Value = 0
            TxLX.Value = 0
            TxKX.Value = 1
            TxKY.Value = 1
        End If
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxName.Enabled = False
            TxLX.Enabled = False
            TxLY.Enabled = False
            TxKX.Enabled = False
            TxKY.Enabled = False
        End If
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = System.Windows.Forms.Cursors.Default
        TxName.Focus()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles BtCancel.Click
        Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles BtSave.Click
        ' A name that is empty or only spaces saves nothing and puts focus back on the name box.
        If Trim(TxName.Text) = "" Then
            TxName.Focus()
            Exit Sub
        End If
        rwRepSet("NAME") = TxName.Text
        rwRepSet("TYPE") = CurReportType
        rwRepSet("LX") = TxLX.Value
        rwRepSet("LY") = TxLY.Value
        rwRepSet("KX") = TxKX.Value
        rwRepSet("KY") = TxKY.Value
        rwRepSet("PRINTPAGE2") = ChPrintSecondPage.Checked
        rwRepSet("ISLAST") = True
        CurID = DM.RepSet.SaveRowById(rwRepSet, CurID)
        ' This clears ISLAST on every REPSET row, including the one just saved, so the row is
        ' saved again afterwards while its ISLAST field is still set.
        DM.Execute("update REPSET set ISLAST =.F.")
        Dim rw As DataRow = DM.RepSet.GetRowById2(CurID)
        rw("ISLAST") = True
        CurID = DM.RepSet.SaveRowById(rwRepSet, CurID)
        Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles BtCancel.Click
        Close()
    End Sub
End Class
