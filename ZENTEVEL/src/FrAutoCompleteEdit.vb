' Edits the shortcut and text of one drAutoComplete record in a dialog. The constructor that takes
' a record picks new or edit mode from its Id. FormNew then sets the title, copies the record into
' the boxes, marks the form loaded and applies the user's edit right. Save copies the boxes back
' into the same object, stores it through DM, asks RF to refresh the auto-complete data and
' closes. Cancel closes without writing anything.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports arEntities
Imports ZENTEVEL.arAutoCompletes

Public Class FrAutoCompleteEdit
    Inherits bsFormRf
    Private AutoComplete As drAutoComplete
    Private Mode As Integer 'form mode

    Public Sub New()
        MyBase.New()
        'This call is required by the Win Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub
    Public Sub New(ByVal oAutoComplete As drAutoComplete)
        MyBase.New()
        AutoComplete = oAutoComplete
        ' An Id of 0 opens the form in new mode; any other Id, including a negative one, opens it
        ' in edit mode.
        If AutoComplete.Id = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub
    Private Sub FormNew()
        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Auto Complete"
            Case Else
                Me.Text = "Edit Auto Complete Data"
        End Select

        LoadData()
        IsLoaded = True
        SetControls()
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Select Case Mode
            Case C_NEW
                TxShortcut.Focus()
            Case Else
                BtCancel.Focus()
        End Select
    End Sub
    Private Sub SetControls()
        ' Save is enabled only when the current user's ENPATIENT right allows editing.
        BtSave.Enabled = Main.SC.GetRight("ENPATIENT").CanEdit
        If Not Main.SC.GetRight("ENPATIENT").CanEdit Then
            BtSave.Enabled = False
        End If
    End Sub
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Whitespace-only input counts as blank, so the save stops and focus moves to the first
        ' empty box, checking the shortcut first. A shortcut typed as " ab " is stored as "AB",
        ' while the text is only trimmed.
        If Trim(TxShortcut.Text) = "" Then
            TxShortcut.Focus()
            Exit Sub
        End If
        If Trim(TxPreview.Text) = "" Then
            TxPreview.Focus()
            Exit Sub
        End If
        AutoComplete.Shortcut = TxShortcut.Text.Trim.ToUpper
        AutoComplete.Text = TxPreview.Text.Trim

        DM.AutoCompletes.SaveAutoComplete(AutoComplete)

        RF.RefreshData(Main.RF.C_AutoCompletes)
        Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Close()
    End Sub

#Region "Data Load/Save"
    Private Function LoadData() As Boolean
        FillTxText(TxShortcut, AutoComplete.Shortcut, 10)
		TxPreview.Text = AutoComplete.Text
        Return True
    End Function

#End Region

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Unregisters the form from RF when its window handle is destroyed.
        RF.Close(Me)
    End Sub

End Class
