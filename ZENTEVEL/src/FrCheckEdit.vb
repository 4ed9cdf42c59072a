''' <summary>
''' Shows one check record for entry or editing, choosing new or edit mode from whether the record's
''' Id is zero. On construction the form fills its controls from the record and then enables them
''' according to mode and the user's rights. Saving writes the control values back into the same
''' record object, stores it through DM.Checks, refreshes the checks data and closes the form.
''' </summary>
Public Class FrCheckEdit : Inherits bsFormRf

    Private Check As arChecks.drCheck
    Private Pats As arPatients

    Private Mode As Integer
    Private IsGridFilled As Boolean
    '************************************************* CONSTRUCTORS
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Public Sub New(ByVal oCheck As arChecks.drCheck)
        MyBase.New()

        Check = oCheck

        ' An Id of zero marks a record not yet saved, so the form opens in new mode.
        If Check.Id = 0 Then
            Mode = c_New
        Else
            Mode = c_Edit
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Mode must already be set here, because FormNew reads it for the title and SetControls
        ' reads it to lock the amount.
        FormNew()
    End Sub
    '************************************************* PRIVATE METHODS
    Private Sub FormNew()

        Select Case Mode
            Case c_New
                Me.Text = "Edit New Check Data"
            Case Else
                Me.Text = "Edit Check Data"
        End Select
        LoadData()

        IsLoaded = True
        SetControls()

    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Select Case Mode
            Case c_New
                TxDate.Focus()
            Case Else
                BtCancel.Focus()
        End Select
    End Sub
    Private Sub SetControls()

        BtSave.Enabled = SC.GetRight("ENPAYNADJ").CanEdit

        If Mode <> c_New Then
            ' An existing check's amount cannot be changed here, since only a new check has its
            ' balance seeded from the amount.
            TxAmount.Enabled = False

        End If


        If Not SC.GetRight("ENPAYNADJ").CanEdit Then BtSave.Enabled = False
    End Sub
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' A blank or whitespace-only name cancels the save and moves focus to the name field,
        ' leaving the record unchanged.
        If Trim(TxCheck.Text) = "" Then
            TxCheck.Focus()
            Exit Sub
        End If
        Check.Datex = TxDate.Value
        Check.Name = TxCheck.Text.Trim
        Check.IdPayType = CmType.Value
        Check.Amount = TxAmount.Value
        ' For an existing check the stored balance is left as it was.
        If Mode = c_New Then Check.Balance = TxAmount.Value

        DM.Checks.SaveCheck(Check)
        RF.RefreshData(RF.C_Checks)

        Close()
    End Sub
    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Close()
    End Sub

    Private Function LoadData() As Boolean

        CmType.ReloadData()

        TxDate.Value = Check.Datex
        FillTxText(TxCheck, Check.Name, 40)
        CmType.Value = Check.IdPayType
        TxAmount.Value = Check.Amount
        Return True
    End Function
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        RF.Close(Me)
    End Sub
End Class
