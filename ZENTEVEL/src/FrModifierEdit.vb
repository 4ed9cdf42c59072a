''' <summary>
''' Edits one modifier record: the constructor's id chooses new or edit mode, FormNew fetches or
''' adds the row through DM.Modifier and fills the inputs from it, and BtSaveClick writes the inputs
''' back into that same row before saving. After an OK close, callers read the saved id through
''' GetModifierID.
''' </summary>
Public Class FrModifierEdit
    Inherits bsFormEdit
    Dim rwModifier As DataRow
    Dim CurID As Integer
    Dim Mode As Integer
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub
    Public Sub New(ByVal lcCurId As Integer)
        MyBase.New()
        CurID = lcCurId
        ' An id of 0 means a new modifier and any other id means editing an existing one, which
        ' only changes the window title.
        If CurID = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Modifier Data"
            Case Else
                Me.Text = "Edit Modifier Data"
        End Select

        rwModifier = DM.Modifier.GetRowAddById(CurID)

        ' When no row comes back the inputs stay empty, and the access check and WaitDelete are
        ' skipped.
        If rwModifier Is Nothing Then Exit Sub
        FillTxText(TxCode, rwModifier("CODE"))
        FillTxText(TxName, rwModifier("NAME"))
        FillDecimalValue(TxUnitAdj, rwModifier("UNITADJ"))
        FillDecimalValue(TxUnitAdjPer, rwModifier("UNITADJPER"))

        ' Without ENSETUP access, saving and all four inputs are disabled, so the form becomes
        ' read-only.
        If SC.GetRight("ENSETUP").CanAccess = False Then
            BtSave.Enabled = False
            TxCode.Enabled = False
            TxName.Enabled = False
            TxUnitAdj.Enabled = False
            TxUnitAdjPer.Enabled = False
        End If
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxCode.Focus()
    End Sub

    Private Sub BtCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtSaveClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' A code that is empty or only spaces stops the save with no message.
        If Trim(TxCode.Text) = "" Then
            TxCode.Focus()
            Exit Sub
        End If
        rwModifier("ID") = CurID
        rwModifier("CODE") = TxCode.Text
        rwModifier("NAME") = TxName.Text
        rwModifier("UNITADJ") = TxUnitAdj.Value
        rwModifier("UNITADJPER") = TxUnitAdjPer.Value
        Select Case Mode
            Case C_NEW, C_EDIT
                ' New and edited entries are checked; the trimmed code is compared, but the untrimmed
                ' text is stored.
                If DM.Modifier.ValueIsNotUnique("CODE", Trim(TxCode.Text), CurID) Then
                    MsgBox("Code " + Trim(TxCode.Text) + "  already exist, please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Modifier")
                    TxCode.Focus()
                    Exit Sub
                End If
        End Select
        ' The returned id replaces CurID, so a new row's 0 becomes its saved id for GetModifierID.
        CurID = DM.Modifier.SaveRowById(rwModifier, CurID)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Function GetModifierID() As Integer
        Return CurID
    End Function
End Class
