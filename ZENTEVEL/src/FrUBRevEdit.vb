''' <summary>
''' Edits the single revenue-code row given to the constructor. FormNew fills the code, name and
''' short-cut boxes from that row and enables Save only when CanAccess is true for the "ENSETUP"
''' right. On Save, CheckData must pass first. SaveData then writes the trimmed texts back into the
''' same row, saves it and triggers a refresh before the form closes. With the parameterless
''' constructor the row stays Nothing, so no data is loaded.
''' </summary>
Public Class FrUBRevEdit
    Private UbRev As arUbRevs.drUBRev

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()

    End Sub

    Public Sub New(ByVal Rev As arUbRevs.drUBRev)
        MyBase.New()
        ' The row is stored before InitializeComponent so that FormNew, called last, finds it set.
        UbRev = Rev
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        If UbRev Is Nothing Then Exit Sub
        Me.SuspendLayout()
        ' An Id of 0 marks a row that has not been saved yet, which picks the "new" caption.
        If UbRev.Id = 0 Then Me.Text = "Edit New Revenue Code" Else Me.Text = "Edit Revenue Code"
        LoadData()
        SetControls()
        Me.ResumeLayout(False)
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left += GetRandPos()
        Me.Top += GetRandPos()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxCode.Focus()
    End Sub

    Private Sub SetControls()
        BtSave.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' When CheckData fails it has already moved focus to the code box, and the form stays open
        ' for correction.
        If Not CheckData() Then Exit Sub
        SaveData()
        Me.Close()
    End Sub

    Private Function LoadData() As Boolean
        FillTxText(TxCode, UbRev.Code, 16)
        FillTxText(TxName, UbRev.Name, 40)
        FillTxText(TxScut, UbRev.SCut, 40)
        IsLoaded = True
        Return True
    End Function

    Private Function CheckData() As Boolean
        If TxCode.Text.Trim = "" Then TxCode.Focus() : Return False
        ' Both sides are trimmed and upper-cased, and the row's own Id is excluded, so saving an
        ' unchanged code passes. For example, " ab " is rejected when another row holds "AB".
        ' Single quotes are doubled so a quote in the code stays inside the SQL literal.
        If DM.GetDataCount("SELECT COUNT(ID) FROM UBREVS WHERE UPPER(TRIM(CODE)) = '" + TxCode.Text.Trim.ToUpper.Replace("'", "''") + "' AND ID <> " + UbRev.Id.ToString) > 0 Then
            TxCode.Focus()
            MsgBox("Code : " + TxCode.Text.Trim + " is already in use, please enter unique code.")
            Return False
        End If
        Return True
    End Function

    Private Sub SaveData()
        ' The code is trimmed, so the stored value matches the form that CheckData tested.
        UbRev.Code = TxCode.Text.Trim
        UbRev.SCut = TxScut.Text.Trim
        UbRev.Name = TxName.Text.Trim
        DM.UBRevs.SaveRow(UbRev)
        RF.RefreshData(RF.C_UBRevs)
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        RF.Close(Me)
    End Sub
End Class
