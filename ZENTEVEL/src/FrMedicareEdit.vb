''' <summary>
''' A dialog that loads one Medicare record as a DataRow, shows it in text boxes, a type combo and
''' checkboxes, and writes the edited values back when Save is clicked. The id constructor picks new
''' or edit mode. FormNew then fetches the row, fills the controls, sets IsLoaded and calls
''' SetControls. The checkbox and combo handlers re-run SetControls only once IsLoaded is set, so
''' the enabled states follow the checks. Saving copies every control into the row and stores it
''' through DM.Medicare. For the default record it also updates SI, and it then asks RF to refresh
''' Medicare data.
''' </summary>
Public Class FrMedicareEdit
    Private rwMedicare As DataRow
    ''' <summary>
    ''' Zero means a new record. After a save it holds the id returned by SaveRowById.
    ''' </summary>
    Private CurID As Integer
    Private Mode As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call FormNew()
    End Sub
    ''' <summary>
    ''' The id and the mode are set before InitializeComponent and FormNew, because FormNew reads
    ''' both to build the title and fetch the row.
    ''' </summary>
    Public Sub New(ByVal lcCurId As Integer)

        Me.CurID = lcCurId
        If Me.CurID = 0 Then
            Me.Mode = C_NEW
        Else
            Me.Mode = C_EDIT
        End If
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call FormNew()

    End Sub

    Private Sub FormNew()
        Select Case Me.Mode
            Case C_NEW
                Me.Text = "Edit New " & C_MEDICARE & " Data"
            Case Else
                Me.Text = "Edit " & C_MEDICARE & " Data"
        End Select
        ' If no row comes back, the controls keep their designer values, IsLoaded is not set here,
        ' and the access check below is skipped.
        Me.rwMedicare = DM.Medicare.GetRowAddById(Me.CurID)
        If Me.rwMedicare Is Nothing Then
            Exit Sub
        End If
        ' The combo is reloaded before its Value is set from the row's TYPE.
        Me.CmType.ReloadData()
        FillTxText(Me.TxCode, Me.rwMedicare("CODE"))
        FillTxText(Me.TxReceiver, Me.rwMedicare("RECEIVER"))
        FillTxText(Me.TxReceiverId, Me.rwMedicare("RECEIVERID"))
        FillTxText(Me.TxSubmitter, Me.rwMedicare("SUBMITTER"))
        Me.CmType.Value = rwMedicare("TYPE")
        ' The default label is only ever shown here, never hidden, so a record that is not the
        ' default keeps the designer's visibility.
        If CBool(rwMedicare("DEFMED")) = True Then
            Me.LbDefMedicare.Visible = True
        End If
        ' The stored IS004010 flag is shown only for the test-data type. For any other type the
        ' box is forced off, which matches what Save writes.
        If CmType.Value = C_ID_MEDTYPETESTDATA Then
            ChIs004010.Checked = CBool(rwMedicare("IS004010"))
        Else
            ChIs004010.Checked = False
        End If
        ChIsZENTEVELClearinghouse.Checked = CBool(rwMedicare("ISMPMEDI"))
        ChIsWebUrl.Checked = CBool(rwMedicare("ISWEBURL"))
        FillTxText(Me.TxWebUrl, CStr(rwMedicare("WEBURL")), 60)
        ChIsQualCode.Checked = CBool(rwMedicare("ISQUALCODE"))
        FillTxText(Me.TxQualCode, Me.rwMedicare("QUALCODE"))
        ChIsSendCode.Checked = CBool(rwMedicare("ISSENDCODE"))
        FillTxText(Me.TxSendCode, Me.rwMedicare("SENDCODE"))
        ChIsVendCode.Checked = CBool(rwMedicare("ISVENDCODE"))
        FillTxText(Me.TxVendCode, Me.rwMedicare("VENDCODE"))
        ChIsLoop1000.Checked = CBool(rwMedicare("ISLOOP1000"))
        FillTxText(Me.TxLoop1000, Me.rwMedicare("LOOP1000"))
        ChIsLoop1000A.Checked = CBool(rwMedicare("ISLP1000A"))
        FillTxText(Me.TxLoop1000A, Me.rwMedicare("LOOP1000A"))
        Me.ChISA01.Checked = CBool(rwMedicare("ISA01"))
        ' IsLoaded is set only after every control is filled, so the CheckedChanged and
        ' ValueChanged events raised by these assignments skip SetControls. It then runs once with
        ' the final values.
        IsLoaded = True
        Call SetControls()
        ' Without the ENSETUP right, Save and every input are disabled. This runs after
        ' SetControls so that it overrides any enabled state SetControls just set.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxCode.Enabled = False : TxReceiver.Enabled = False : TxWebUrl.Enabled = False
            Me.TxCode.Enabled = False
            Me.TxReceiver.Enabled = False
            Me.TxReceiverId.Enabled = False
            Me.TxSubmitter.Enabled = False
            Me.TxQualCode.Enabled = False
            Me.TxSendCode.Enabled = False
            Me.TxVendCode.Enabled = False
            Me.CmType.Enabled = False
            Me.ChIsWebUrl.Enabled = False
            Me.ChIsQualCode.Enabled = False
            Me.ChIsSendCode.Enabled = False
            Me.ChIsVendCode.Enabled = False
            Me.ChIs004010.Enabled = False
            Me.ChISA01.Enabled = False
            Me.ChIsLoop1000.Enabled = False
            Me.ChIsLoop1000A.Enabled = False
            TxLoop1000.Enabled = False
            Me.TxLoop1000A.Enabled = False
            Me.ChIsZENTEVELClearinghouse.Enabled = False
        End If
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Me.TxCode.Focus()
    End Sub

    ''' <summary>
    ''' Each Is checkbox enables its matching text box. The clearinghouse block comes last, so it
    ''' wins over the web URL line: with both ChIsWebUrl and the clearinghouse box checked, TxWebUrl
    ''' still ends up disabled.
    ''' </summary>
    Private Sub SetControls()
        If CmType.Value = C_ID_MEDTYPETESTDATA Then
            ChIs004010.Enabled = True
        Else
            ChIs004010.Enabled = False
        End If
        If ChIsWebUrl.Checked Then TxWebUrl.Enabled = True Else TxWebUrl.Enabled = False
        If ChIsQualCode.Checked Then Me.TxQualCode.Enabled = True Else Me.TxQualCode.Enabled = False
        If ChIsSendCode.Checked Then Me.TxSendCode.Enabled = True Else Me.TxSendCode.Enabled = False
        If ChIsVendCode.Checked Then Me.TxVendCode.Enabled = True Else Me.TxVendCode.Enabled = False
        If ChIsLoop1000.Checked Then Me.TxLoop1000.Enabled = True Else Me.TxLoop1000.Enabled = False
        If ChIsLoop1000A.Checked Then Me.TxLoop1000A.Enabled = True Else Me.TxLoop1000A.Enabled = False
        If ChIsZENTEVELClearinghouse.Checked Then
            ChIsWebUrl.Enabled = False : TxWebUrl.Enabled = False
        Else
            ChIsWebUrl.Enabled = True
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' An empty or whitespace-only code returns focus to the code box and leaves the form open,
        ' with nothing written to the row.
        If Trim(Me.TxCode.Text) = "" Then
            Me.TxCode.Focus()
            Exit Sub
        End If
        ' Text boxes are copied even while disabled, so values typed before a checkbox was cleared
        ' are still saved.
        rwMedicare("ID") = CurID
        rwMedicare("CODE") = Me.TxCode.Text
        rwMedicare("RECEIVER") = Me.TxReceiver.Text
        rwMedicare("RECEIVERID") = Me.TxReceiverId.Text
        rwMedicare("SUBMITTER") = Me.TxSubmitter.Text
        rwMedicare("TYPE") = Me.CmType.Value
        rwMedicare("ISMPMEDI") = Me.ChIsZENTEVELClearinghouse.Checked
        ' Mirrors the load rule: IS004010 is stored as true only for the test-data type.
        If CmType.Value = C_ID_MEDTYPETESTDATA Then
            rwMedicare("IS004010") = Me.ChIs004010.Checked
        Else
            rwMedicare("IS004010") = False
        End If
        rwMedicare("ISWEBURL") = Me.ChIsWebUrl.Checked
        rwMedicare("WEBURL") = Me.TxWebUrl.Text
        rwMedicare("ISQUALCODE") = Me.ChIsQualCode.Checked
        rwMedicare("QUALCODE") = Me.TxQualCode.Text
        rwMedicare("ISSENDCODE") = Me.ChIsSendCode.Checked
        rwMedicare("SENDCODE") = Me.TxSendCode.Text
        rwMedicare("ISVENDCODE") = Me.ChIsVendCode.Checked
        rwMedicare("VENDCODE") = Me.TxVendCode.Text
        rwMedicare("ISLOOP1000") = Me.ChIsLoop1000.Checked
        rwMedicare("LOOP1000") = Me.TxLoop1000.Text
        rwMedicare("ISLP1000A") = Me.ChIsLoop1000A.Checked
        rwMedicare("LOOP1000A") = Me.TxLoop1000A.Text
        rwMedicare("ISA01") = Me.ChISA01.Checked
        ' The id returned here replaces CurID, so the form now refers to the saved record.
        Me.CurID = DM.Medicare.SaveRowById(Me.rwMedicare, Me.CurID)
        ' DEFMED is read from the row after saving. SI is loaded before it is changed so that its
        ' other settings are kept when SaveData writes it back. SI receives trimmed text, while
        ' the row keeps the text untrimmed.
        If CBool(rwMedicare("DEFMED")) = True Then
            SI.LoadData()
            SI.Receiver = Me.TxReceiver.Text.Trim
            SI.ReceiverId = Me.TxReceiverId.Text.Trim
            SI.Submitter = Me.TxSubmitter.Text.Trim
            SI.MedicareType = Me.CmType.Value
            SI.SaveData()
        End If
        ' Other screens showing Medicare data are told to refresh only after the save has
        ' succeeded.
        RF.RefreshData(RF.C_Medicare, 1)
        ' An OK result tells the caller the record was saved. Cancel closes without setting it.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The same IsLoaded guard is used in every change handler below, so no handler recalculates
    ''' the enabled states while FormNew is still filling the controls.
    ''' </summary>
    Private Sub CmType_ValueChanged() Handles CmType.ValueChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub

    Private Sub ChIsWebUrl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsWebUrl.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub

    Private Sub ChIsQualCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsQualCode.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub

    Private Sub ChIsSendCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsSendCode.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub

    Private Sub ChIsVendCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsVendCode.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub

    Private Sub ChIsLoop1000_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsLoop1000.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub
    Private Sub ChIsLoop1000A_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsLoop1000A.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub
    Private Sub ChZENTEVELClearinghouse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsZENTEVELClearinghouse.CheckedChanged
        If IsLoaded Then
            Call SetControls()
        End If
    End Sub
End Class
