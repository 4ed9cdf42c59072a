''' <summary>
''' Edits one bill type's code and name in a dialog, with CurId of 0 meaning a new record. Each
''' constructor sets CurId before FormNew runs, and FormNew picks the caption and fills both text
''' boxes from DM.BillTypes lookups for that id. Save first runs CheckData, which requires a
''' non-blank code that no other row already uses. It then writes both fields into the row from
''' GetRowAddById, stores the id returned by SaveRowById, and closes with OK. The caller reads
''' GetBillTypeId afterwards.
''' </summary>
Public Class FrBillTypesEdit
    Inherits bsFormEdit

    ''' <summary>
    ''' Zero marks a new bill type; after a successful save this holds the id returned by
    ''' SaveRowById.
    ''' </summary>
    Private CurId As Integer = 0

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Public Sub New(ByVal CurId As Integer)
        ' This call is required by the Windows Form Designer.
        Me.CurId = CurId
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()

        If CurId = 0 Then
            Me.Text = "Edit New Bill Type"
        Else
            Me.Text = "Edit Bill Type"
        End If

        LoadData()
    End Sub

    Private Sub LoadData()

        Main.FillTxText(TxCode, DM.BillTypes.GetCodeById(CurId))
        Main.FillTxText(TxName, DM.BillTypes.GetNameById(CurId))

        ' MaxLength only limits typing, so a longer code already loaded above is not cut.
        TxCode.MaxLength = 5

    End Sub

    Private Function CheckData() As Boolean

        If TxCode.Text.Trim = "" Then
            TxCode.Focus()
            Return False
        End If

        ' Trimmed, upper-cased codes are compared while the current row is excluded, so resaving
        ' an existing record with its own code passes; quotes are doubled so a code like O'K
        ' becomes the literal 'O''K'.
        If DM.GetDataCount("SELECT COUNT(ID) FROM BILLTYPES WHERE " & _
                           "UPPER(TRIM(CODE)) = '" & TxCode.Text.Trim.ToUpper.Replace("'", "''") & "'" & _
                           " AND ID <> " & CurId.ToString) > 0 Then
            TxCode.Focus()
            MsgBox("Code : " & TxCode.Text.Trim & " is already in use, " & _
                   "please enter unique code.")
            Return False
        End If

        Return True
    End Function

    Public Function GetBillTypeId() As Integer
        Return CurId
    End Function

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        If Not CheckData() Then Return

        Dim CurRow As DataRow
        CurRow = DM.BillTypes.GetRowAddById(CurId)
        CurRow.Item("CODE") = TxCode.Text
        CurRow.Item("NAME") = TxName.Text

        ' Keeping the returned id lets a newly added record report its assigned id through
        ' GetBillTypeId.
        CurId = DM.BillTypes.SaveRowById(CurRow, CurId)

        ' Setting DialogResult on a modal dialog closes it and tells the caller the save happened.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub TxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxCode.KeyPress
        ' Enter moves focus to the next tab-stop control, wrapping around, instead of staying in
        ' the box.
        If e.KeyChar = Chr(Keys.Return) Then
            Me.SelectNextControl(TxCode, True, True, True, True)
        End If
    End Sub

    Private Sub TxName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxName.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then
            Me.SelectNextControl(TxName, True, True, True, True)
        End If
    End Sub
End Class
