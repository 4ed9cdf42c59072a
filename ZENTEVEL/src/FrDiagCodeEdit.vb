''' <summary>
''' Edits one diagnosis code record passed in as a drDiagCode, where an Id of 0 selects new mode and
''' any other Id selects edit mode. FormNew reads Mode to set the caption and lock the code field
''' for existing records, then fills the fields and disables Save for users without ENSETUP access.
''' Save copies the trimmed fields back into the same object and checks for a duplicate code only on
''' new records. It then saves through DM.Diagnos, refreshes the diagnosis codes, clears AlDiagnos
''' and resets Diagnos.IsLoaded before closing.
''' </summary>
Public Class FrDiagCodeEdit
    Inherits bsFormEdit
    Private DiagCode As arDiagCodes.drDiagCode
    Private Mode As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()

    End Sub

    Public Sub New(ByVal oDiagCode As arDiagCodes.drDiagCode)

        ' This call is required by the Windows Form Designer.
        DiagCode = oDiagCode

        ' Mode must be known before FormNew runs, because it chooses the caption and whether
        ' TxCode is editable.
        If DiagCode.Id = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()

    End Sub

    Private Sub FormNew()
        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Diagnosis Data"
                TxCode.Enabled = True
            Case Else
                Me.Text = "Edit Diagnosis Data"
                TxCode.Enabled = False
        End Select
        FillTxText(TxCode, DiagCode.Code, 6)
        FillTxText(TxSCut, DiagCode.SCut, 8)
        FillTxText(TxName, DiagCode.Name, 35)
        ChInActive.Checked = DiagCode.IsInActive

        LbInformal1.Visible = False
        LbInformal2.Visible = False
        ' SetControls applies the same ENSETUP rule, but as an enable-or-disable switch.
        If Not SC.GetRight("ENSETUP").CanAccess Then BtSave.Enabled = False

        IsLoaded = True
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default

        ' A new record starts focus on the code; an existing one starts on the name, since its
        ' code box is disabled.
        Select Case Mode
            Case C_NEW
                TxCode.Focus()
            Case Else
                TxName.Focus()
        End Select
    End Sub

    Private Sub SetControls()
        BtSave.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Trim(TxCode.Text) = "" Then
            TxCode.Focus()
            Exit Sub
        End If
        DiagCode.Code = TxCode.Text.Trim
        DiagCode.SCut = TxSCut.Text.Trim
        DiagCode.Name = TxName.Text.Trim
        DiagCode.IsInActive = ChInActive.Checked

        Select Case Mode
            Case C_NEW
                ' If newid is duplicate dont save 
                If DM.Diagnos.ValueIsNotUnique("CODE", Trim(TxCode.Text), 0) Then
                    MsgBox("Code " & Trim(TxCode.Text) & "  already exist, " & _
                        "please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Diagnosis")
                    TxCode.Focus()
                    Exit Sub
                End If
        End Select
        DM.Diagnos.SaveDiagCode(DiagCode)

        ' The refresh and cache reset run only after SaveDiagCode returns, so any failed save
        ' leaves them untouched.
        RF.RefreshData(RF.C_DiagCodes)
        DM.AlDiagnos = Nothing
        DM.Diagnos.IsLoaded = False
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' This runs whenever the window handle goes away, whether through Save, Cancel or another
        ' close.
        RF.Close(Me)
    End Sub

End Class
