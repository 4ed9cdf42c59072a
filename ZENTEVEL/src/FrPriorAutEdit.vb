''' <summary>
''' Edits one prior authorization row. Each constructor records the id, where 0 means a new code,
''' and optionally a patient, then FormNew sets the title, loads the row into the controls through
''' LoadData and applies access rights. The wait cursor set there lasts until the form is shown.
''' Saving copies the control values back into the same row, saves it by id, puts the saved ID in
''' IdSavedPriorForPatient, refreshes the prior authorization data and closes with OK.
''' </summary>
Public Class FrPriorAutEdit
    Inherits bsFormEdit

    ''' <summary>
    ''' Set only by a successful save, so callers should read it after the dialog returns OK.
    ''' </summary>
    Public IdSavedPriorForPatient As Integer
    Private rwPriorAut As DataRow
    Private IdPriorAut, Mode As Integer

    Private PatientFullName As String
    ''' <summary>
    ''' Comes from the caller or, when not positive, from the row in LoadData, and is written back
    ''' on save either way.
    ''' </summary>
    Private IdPatient As Integer

    Public Sub New()
        InitializeComponent()
        Call FormNew()
    End Sub

    Public Sub New(ByVal nIdPriorAut As Integer)
        IdPriorAut = nIdPriorAut
        If nIdPriorAut = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        Call InitializeComponent()
        Call FormNew()
    End Sub

    Public Sub New(ByVal nIdPriorAut As Integer, ByVal nIdPatient As Integer, ByVal sPatientFullName As String)
        IdPriorAut = nIdPriorAut
        IdPatient = nIdPatient
        PatientFullName = sPatientFullName
        If nIdPriorAut = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        Call InitializeComponent()
        Call FormNew()
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub FormNew()
        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Prior Authorization Code"
            Case Else
                Me.Text = "Edit Prior Authorization Code"
        End Select

        ' LoadData fills rwPriorAut, which BtSave_Click later writes back into.
        Call LoadData()
        Call SetControls()
        Call WaitDelete()
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Windows.Forms.Cursors.Default
        TxCode.Focus()
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub SetControls()

        ' don't allow NONEMPLOYEE or non admin
        If Not SC.GetRight("ENSETUP").CanAccess Then
            ' With these disabled the user can't trigger a save, so the row is never written.
            BtSave.Enabled = False
            TxCode.Enabled = False
            TxDescrp.Enabled = False
            CmMaxVisits.Enabled = False
            TxMaxDate.Enabled = False
            ChDisable.Enabled = False
        End If

    End Sub

    '--------------------------------------------------------------------------------
    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' A code that is empty or only spaces stops the save without a message and returns focus
        ' to the field.
        If TxCode.Text.Trim = "" Then
            TxCode.Focus()
            Return
        End If

        rwPriorAut("CODE") = TxCode.Text
        rwPriorAut("DESCRP") = TxDescrp.Text
        ' The index equals the visit count because item n holds the text n; the blank item at
        ' index 0 stores 0.
        rwPriorAut("MAXVISITS") = CmMaxVisits.SelectedIndex
        rwPriorAut("MAXDATE") = TxMaxDate.Value
        rwPriorAut("ISDISABLED") = ChDisable.Checked
        ' IdPatient is the patient passed by the caller, or else the one stored on the row.
        rwPriorAut("IDPATIENT") = IdPatient

        DM.PriorAut.SaveRowById(rwPriorAut, IdPriorAut)
        IdSavedPriorForPatient = rwPriorAut("ID")
        RF.RefreshData(RF.C_PriorAut, 1)
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    '--------------------------------------------------------------------------------
    Private Function LoadData() As Boolean
        Dim i, nMax As Integer
        Dim idPat As Integer

        ' If no row comes back, the function returns False and the controls keep their designer
        ' defaults.
        rwPriorAut = DM.PriorAut.GetRowAddById(IdPriorAut)
        If rwPriorAut Is Nothing Then Return False

        ' A patient passed by the caller takes priority over the one stored on the row.
        If IdPatient > 0 Then
            Call FillTxText(TxPatient, PatientFullName)
        Else
            idPat = rwPriorAut("IDPATIENT")
            IdPatient = idPat
            If idPat > 0 Then
                Call FillTxText(TxPatient, DM.Patient.GetFullName(idPat))
            Else
                TxPatient.Text = ""
            End If
        End If

        Call FillTxText(TxCode, rwPriorAut("CODE"))
        If Not TypeOf rwPriorAut("DESCRP") Is System.DBNull Then
            Call FillTxText(TxDescrp, rwPriorAut("DESCRP"))
        End If
        LbVisited.Text = "( " & CInt(rwPriorAut("VISITED")).ToString & " visited )"

        ' Selection works like this: a stored 12 selects index 12, which shows "12". A value
        ' outside 1 to 52, such as 0 or 60, leaves i at 0, so the blank item is selected.
        nMax = CInt(rwPriorAut("MAXVISITS"))
        i = 0

        ' fill up visits
        CmMaxVisits.Items.Clear()
        For iAuth As Integer = 0 To 52
            If iAuth = 0 Then
                CmMaxVisits.Items.Add("   ")
            Else
                CmMaxVisits.Items.Add(iAuth.ToString)
                If iAuth = nMax Then i = iAuth
            End If
        Next
        CmMaxVisits.SelectedIndex = i

        TxMaxDate.Value = CDate(rwPriorAut("MAXDATE"))
        ChDisable.Checked = CBool(rwPriorAut("ISDISABLED"))

        ' For a Boolean, Nothing converts to False.
        Return Nothing

    End Function

End Class
