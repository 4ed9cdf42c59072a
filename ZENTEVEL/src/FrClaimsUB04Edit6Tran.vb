' Dialog for editing up to six service lines of a UB-04 claim transaction, held in the
' dp6ServLines object passed to the constructor. Each constructor stores that object and the line
' limit, then _New builds the controls and FormNew loads the lookup lists, copies every field from
' Dp into the controls and disables lines above MaxTrans. Value-change handlers mark the form
' dirty, fill units and fee from the chosen UB code and recompute the dollar total in TxBalance.
' Both save buttons check the date, copy the controls back into Dp and close with OK or Retry;
' other closes ask for confirmation when data changed.
Imports System.ComponentModel

Public Class FrClaimsUB04Edit6Tran
    Inherits bsFormRf

    ''' <summary>
    ''' Set True at the end of FormNew; OnClosing prompts only when both this and IsDataChanged are
    ''' True, so a caller can set it False after construction to let the form close without asking.
    ''' </summary>
    Public WarnOnDataChanged As Boolean
    Private Mode As Integer
    ''' <summary>
    ''' Set by LineData_ValueChanged, cleared after loading in FormNew and before Close in both save
    ''' handlers, so only Cancel, Escape or the title bar can lead to the prompt.
    ''' </summary>
    Private IsDataChanged As Boolean 'indicates, if data on form was changed

    ''' <summary>
    ''' Source and target of all line data: FormNew reads it, SaveData is the only place that writes
    ''' it, and it is released when the window handle is destroyed.
    ''' </summary>
    Private Dp As ZENTEVEL.dp6ServLines

    Private ProcDollars1 As Decimal = 0
    Private ProcDollars2 As Decimal = 0
    Private ProcDollars3 As Decimal = 0
    Private ProcDollars4 As Decimal = 0
    Private ProcDollars5 As Decimal = 0
    Private ProcDollars6 As Decimal = 0

    Private ProcIsDollars1 As Boolean = False
    Private ProcIsDollars2 As Boolean = False
    Private ProcIsDollars3 As Boolean = False
    Private ProcIsDollars4 As Boolean = False
    Private ProcIsDollars5 As Boolean = False
    Private ProcIsDollars6 As Boolean = False

    Public Sub New()
        MyBase.New()

        _New()
    End Sub

    Private MaxTrans As Integer

    ''' <summary>
    ''' Mode is not set here, so the title is chosen by comparing its default value with Main.C_NEW.
    ''' </summary>
    Public Sub New(ByRef oDp As ZENTEVEL.dp6ServLines, _
        ByVal nMaxTrans As Integer)
        MyBase.new()

        ' The wait cursor stays until FormShown restores it after the form is first displayed.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dp = oDp
        MaxTrans = nMaxTrans

        _New()
    End Sub

    Public Sub New(ByRef oDp As ZENTEVEL.dp6ServLines, _
        ByVal nMaxTrans As Integer, ByVal nMode As Integer)
        MyBase.new()

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dp = oDp
        MaxTrans = nMaxTrans

        Mode = nMode

        _New()
    End Sub

    ''' <summary>
    ''' InitializeComponent has to run before FormNew, which uses the controls; the constructors
    ''' assign Dp, MaxTrans and Mode before calling this so FormNew sees them.
    ''' </summary>
    Private Sub _New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        '----- Do the LOADING
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Paired with ResumeLayout at the end of FormNew so the many control updates below are
        ' laid out once.
        Me.SuspendLayout()

        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()

        Select Case Mode
            Case Main.C_NEW
                Me.Text = "Edit New Transaction Data"
            Case Else
                Me.Text = "Edit Transaction Data"
        End Select

        ' The revenue, code and modifier lists are reloaded before Value is assigned from Dp
        ' below; the diagnosis combos are not reloaded here.
        CmUBRev1.ReloadData()
        CmUBRev2.ReloadData()
        CmUBRev3.ReloadData()
        CmUBRev4.ReloadData()
        CmUBRev5.ReloadData()
        CmUBRev6.ReloadData()

        CmHPPS1.ReloadData()
        CmHPPS2.ReloadData()
        CmHPPS3.ReloadData()
        CmHPPS4.ReloadData()
        CmHPPS5.ReloadData()
        CmHPPS6.ReloadData()

        CmModif1A.ReloadData()
        CmModif1B.ReloadData()
        CmModif1C.ReloadData()

        CmModif2A.ReloadData()
        CmModif2B.ReloadData()
        CmModif2C.ReloadData()

        CmModif3A.ReloadData()
        CmModif3B.ReloadData()
        CmModif3C.ReloadData()

        CmModif4A.ReloadData()
        CmModif4B.ReloadData()
        CmModif4C.ReloadData()

        CmModif5A.ReloadData()
        CmModif5B.ReloadData()
        CmModif5C.ReloadData()

        CmModif6A.ReloadData()
        CmModif6B.ReloadData()
        CmModif6C.ReloadData()

        ' Units and dollars are assigned after the revenue and code combos, so Dp's stored amounts
        ' are what remain in the boxes even where assigning a combo runs CalculateUnitsOrDays and
        ' writes the code's default units and fee.
        CmModif1A.Value = Dp.Mod1A
        CmModif1B.Value = Dp.Mod1B
        CmModif1C.Value = Dp.Mod1C
        CmModif2A.Value = Dp.Mod2A
        CmModif2B.Value = Dp.Mod2B
        CmModif2C.Value = Dp.Mod2C
        CmModif3A.Value = Dp.Mod3A
        CmModif3B.Value = Dp.Mod3B
        CmModif3C.Value = Dp.Mod3C
        CmModif4A.Value = Dp.Mod4A
        CmModif4B.Value = Dp.Mod4B
        CmModif4C.Value = Dp.Mod4C
        CmModif5A.Value = Dp.Mod5A
        CmModif5B.Value = Dp.Mod5B
        CmModif5C.Value = Dp.Mod5C
        CmModif6A.Value = Dp.Mod6A
        CmModif6B.Value = Dp.Mod6B
        CmModif6C.Value = Dp.Mod6C

        CmDiagnos1.Value = Dp.IdDiagnos1
        CmDiagnos2.Value = Dp.IdDiagnos2
        CmDiagnos3.Value = Dp.IdDiagnos3
        CmDiagnos4.Value = Dp.IdDiagnos4
        CmDiagnos5.Value = Dp.IdDiagnos5
        CmDiagnos6.Value = Dp.IdDiagnos6

        CmHPPS1.Value = Dp.IdUBCode1
        CmHPPS2.Value = Dp.IdUBCode2
        CmHPPS3.Value = Dp.IdUBCode3
        CmHPPS4.Value = Dp.IdUBCode4
        CmHPPS5.Value = Dp.IdUBCode5
        CmHPPS6.Value = Dp.IdUBCode6

        CmUBRev1.Value = Dp.IdUBRev1
        CmUBRev2.Value = Dp.IdUBRev2
        CmUBRev3.Value = Dp.IdUBRev3
        CmUBRev4.Value = Dp.IdUBRev4
        CmUBRev5.Value = Dp.IdUBRev5
        CmUBRev6.Value = Dp.IdUBRev6

        ' One service date is used for the whole transaction; only ServFrom1 is loaded and saved.
        TxDateFrom.Value = Dp.ServFrom1

        TxUnits1.Value = Dp.Units1
        TxDollars1.Value = Dp.Dollars1
        TxUnits2.Value = Dp.Units2
        TxDollars2.Value = Dp.Dollars2
        TxUnits3.Value = Dp.Units3
        TxDollars3.Value = Dp.Dollars3
        TxUnits4.Value = Dp.Units4
        TxDollars4.Value = Dp.Dollars4
        TxUnits5.Value = Dp.Units5
        TxDollars5.Value = Dp.Dollars5
        TxUnits6.Value = Dp.Units6
        TxDollars6.Value = Dp.Dollars6

        IsLoaded = True
        ' Cleared after all the assignments above, so any ValueChanged handlers fired while
        ' loading do not leave the form marked as changed.
        IsDataChanged = False
        WarnOnDataChanged = True

        SetControls()

        RePos()

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Runs once when the form first appears, after the constructor has finished loading.
    ''' </summary>
    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Main.WaitDelete()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub SetControls()

        Dim lDiagnos1 As Boolean
        Dim lDiagnos2 As Boolean
        Dim lDiagnos3 As Boolean
        Dim lDiagnos4 As Boolean

        If CmDiagnos1.Value = Main.C_ID_EMPTY Then
            lDiagnos1 = False
        Else
            lDiagnos1 = True
        End If

        If CmDiagnos2.Value = Main.C_ID_EMPTY Then
            lDiagnos2 = False
        Else
            lDiagnos2 = True
        End If

        If CmDiagnos3.Value = Main.C_ID_EMPTY Then
            lDiagnos3 = False
        Else
            lDiagnos3 = True
        End If

        If CmDiagnos4.Value = Main.C_ID_EMPTY Then
            lDiagnos4 = False
        Else
            lDiagnos4 = True
        End If

        If MaxTrans < 6 Then
            CmUBRev6.Enabled = False
            CmHPPS6.Enabled = False

            CmModif6A.Enabled = False
            CmModif6B.Enabled = False
            CmModif6C.Enabled = False

            TxDollars6.Enabled = False
            TxUnits6.Enabled = False
        End If

        If MaxTrans < 5 Then
            CmUBRev5.Enabled = False
            CmHPPS5.Enabled = False

            CmModif5A.Enabled = False
            CmModif5B.Enabled = False
            CmModif5C.Enabled = False

            TxDollars5.Enabled = False
            TxUnits5.Enabled = False
        End If

        If MaxTrans < 4 Then
            CmUBRev4.Enabled = False
            CmHPPS4.Enabled = False

            CmModif4A.Enabled = False
            CmModif4B.Enabled = False
            CmModif4C.Enabled = False

            TxDollars4.Enabled = False
            TxUnits4.Enabled = False
        End If

        If MaxTrans < 3 Then
            CmUBRev3.Enabled = False
            CmHPPS3.Enabled = False

            CmModif3A.Enabled = False
            CmModif3B.Enabled = False
            CmModif3C.Enabled = False

            TxDollars3.Enabled = False
            TxUnits3.Enabled = False
        End If

        If MaxTrans < 2 Then
            CmUBRev2.Enabled = False
            CmHPPS2.Enabled = False

            CmModif2A.Enabled = False
            CmModif2B.Enabled = False
            CmModif2C.Enabled = False

            TxDollars2.Enabled = False
            TxUnits2.Enabled = False
        End If

        If IsLoaded Then
            Dim nul As Boolean = False
        End If

    End Sub

    ''' <summary>
    ''' IsDataChanged is cleared before Close so OnClosing does not ask about changes that were just
    ''' saved.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Not CheckData() Then Return

        SaveData()

        DialogResult = System.Windows.Forms.DialogResult.OK
        IsDataChanged = False
        Close()
    End Sub

    ''' <summary>
    ''' Same as Save, but DialogResult.Retry lets the caller tell Save-and-Add apart from Save.
    ''' </summary>
    Private Sub BtSaveAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveAdd.Click
        If Not CheckData() Then Return

        SaveData()

        DialogResult = System.Windows.Forms.DialogResult.Retry
        IsDataChanged = False
        Close()
    End Sub

    ''' <summary>
    ''' Copies every line, disabled ones included, and stores both the selected id and the displayed
    ''' text of the revenue and code combos.
    ''' </summary>
    Private Sub SaveData()
        Dp.ServFrom1 = TxDateFrom.Value
        Dp.ServFrom1 = TxDateFrom.Value


        Dp.IdUBRev1 = CmUBRev1.Value
        Dp.IdUBRev2 = CmUBRev2.Value
        Dp.IdUBRev3 = CmUBRev3.Value
        Dp.IdUBRev4 = CmUBRev4.Value
        Dp.IdUBRev5 = CmUBRev5.Value
        Dp.IdUBRev6 = CmUBRev6.Value
        Dp.CodeUBRev1 = CmUBRev1.Text
        Dp.CodeUBRev2 = CmUBRev2.Text
        Dp.CodeUBRev3 = CmUBRev3.Text
        Dp.CodeUBRev4 = CmUBRev4.Text
        Dp.CodeUBRev5 = CmUBRev5.Text
        Dp.CodeUBRev6 = CmUBRev6.Text

        Dp.IdUBCode1 = CmHPPS1.Value

        Dp.IdUBCode2 = CmHPPS2.Value
        Dp.IdUBCode3 = CmHPPS3.Value
        Dp.IdUBCode4 = CmHPPS4.Value
        Dp.IdUBCode5 = CmHPPS5.Value
        Dp.IdUBCode6 = CmHPPS6.Value
        Dp.CodeUBCode1 = CmHPPS1.Text
        Dp.CodeUBCode2 = CmHPPS2.Text
        Dp.CodeUBCode3 = CmHPPS3.Text
        Dp.CodeUBCode4 = CmHPPS4.Text
        Dp.CodeUBCode5 = CmHPPS5.Text
        Dp.CodeUBCode6 = CmHPPS6.Text

        Dp.IdDiagnos1 = CmDiagnos1.Value
        Dp.IdDiagnos2 = CmDiagnos2.Value
        Dp.IdDiagnos3 = CmDiagnos3.Value
        Dp.IdDiagnos4 = CmDiagnos4.Value
        Dp.IdDiagnos5 = CmDiagnos5.Value
        Dp.IdDiagnos6 = CmDiagnos6.Value

        Dp.Mod1A = CmModif1A.Value
        Dp.Mod1B = CmModif1B.Value
        Dp.Mod1C = CmModif1C.Value

        Dp.Mod2A = CmModif2A.Value
        Dp.Mod2B = CmModif2B.Value
        Dp.Mod2C = CmModif2C.Value
        Dp.Mod3A = CmModif3A.Value
        Dp.Mod3B = CmModif3B.Value
        Dp.Mod3C = CmModif3C.Value

        Dp.Mod4A = CmModif4A.Value
        Dp.Mod4B = CmModif4B.Value
        Dp.Mod4C = CmModif4C.Value
        Dp.Mod5A = CmModif5A.Value
        Dp.Mod5B = CmModif5B.Value
        Dp.Mod5C = CmModif5C.Value
        Dp.Mod6A = CmModif6A.Value
        Dp.Mod6B = CmModif6B.Value
        Dp.Mod6C = CmModif6C.Value

        Dp.Dollars1 = TxDollars1.Value
        Dp.Dollars2 = TxDollars2.Value
        Dp.Dollars3 = TxDollars3.Value
        Dp.Dollars4 = TxDollars4.Value
        Dp.Dollars5 = TxDollars5.Value
        Dp.Dollars6 = TxDollars6.Value

        Dp.Units1 = TxUnits1.Value
        Dp.Units2 = TxUnits2.Value
        Dp.Units3 = TxUnits3.Value
        Dp.Units4 = TxUnits4.Value
        Dp.Units5 = TxUnits5.Value
        Dp.Units6 = TxUnits6.Value
    End Sub

    ''' <summary>
    ''' IsDataChanged is left as it is, so OnClosing may ask first; answering No keeps the dialog
    ''' open even though DialogResult is already Cancel.
    ''' </summary>
    Private Sub BtCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub RbPatResp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetControls()
    End Sub

    ''' <summary>
    ''' Unit changes only recompute the total; no dollar amount is derived from units anywhere in
    ''' this form.
    ''' </summary>
    Private Sub TxUnits1_ValueChanged() Handles TxUnits1.ValueChanged
        CalculateDollarsField1()
    End Sub

    Private Sub TxUnits2_ValueChanged() Handles TxUnits2.ValueChanged
        CalculateDollarsField2()
    End Sub

    Private Sub TxUnits3_ValueChanged() Handles TxUnits3.ValueChanged
        CalculateDollarsField3()
    End Sub

    Private Sub TxUnits4_ValueChanged() Handles TxUnits4.ValueChanged
        CalculateDollarsField4()
    End Sub

    Private Sub TxUnits5_ValueChanged() Handles TxUnits5.ValueChanged
        CalculateDollarsField5()
    End Sub

    Private Sub TxUnits6_ValueChanged() Handles TxUnits6.ValueChanged
        CalculateDollarsField6()
    End Sub

    Private Sub TxDollars1_ValueChanged() Handles TxDollars1.ValueChanged
        CalcBalance()
    End Sub

    Private Sub TxDollars2_ValueChanged() Handles TxDollars2.ValueChanged
        CalcBalance()
    End Sub

    Private Sub TxDollars3_ValueChanged() Handles TxDollars3.ValueChanged
        CalcBalance()
    End Sub

    Private Sub TxDollars4_ValueChanged() Handles TxDollars4.ValueChanged
        CalcBalance()
    End Sub

    Private Sub TxDollars5_ValueChanged() Handles TxDollars5.ValueChanged
        CalcBalance()
    End Sub

    Private Sub TxDollars6_ValueChanged() Handles TxDollars6.ValueChanged
        CalcBalance()
    End Sub

    ''' <summary>
    ''' Runs alongside the per-line handlers for the same events and only marks the form dirty;
    ''' modifiers, diagnoses and the date are not in this list, so editing only those never triggers
    ''' the close prompt.
    ''' </summary>
    Private Sub LineData_ValueChanged() Handles TxUnits1.ValueChanged, TxUnits2.ValueChanged, _
        TxUnits3.ValueChanged, TxUnits4.ValueChanged, TxUnits5.ValueChanged, TxUnits6.ValueChanged, _
        TxDollars1.ValueChanged, TxDollars2.ValueChanged, TxDollars3.ValueChanged, _
        TxDollars4.ValueChanged, TxDollars5.ValueChanged, TxDollars6.ValueChanged, _
        CmUBRev1.ValueChanged, CmUBRev2.ValueChanged, CmUBRev3.ValueChanged, _
        CmUBRev4.ValueChanged, CmUBRev5.ValueChanged, CmUBRev6.ValueChanged, _
        CmHPPS1.ValueChanged, CmHPPS2.ValueChanged, CmHPPS3.ValueChanged, _
        CmHPPS4.ValueChanged, CmHPPS5.ValueChanged, CmHPPS6.ValueChanged
        IsDataChanged = True
    End Sub

    Private Sub SelecChLine(ByVal nLine As Integer)

    End Sub

    Private Sub CmUBRev1_ValueChanged() Handles CmUBRev1.ValueChanged, CmHPPS1.ValueChanged
        CalculateUnitsOrDays1()
        CalculateDollarsField1()
    End Sub

    Private Sub CmUBRev2_ValueChanged() Handles CmUBRev2.ValueChanged, CmHPPS2.ValueChanged
        CalculateUnitsOrDays2()
        CalculateDollarsField2()
    End Sub

    Private Sub CmUBRev3_ValueChanged() Handles CmUBRev3.ValueChanged, CmHPPS3.ValueChanged
        CalculateUnitsOrDays3()
        CalculateDollarsField3()
    End Sub

    Private Sub CmUBRev4_ValueChanged() Handles CmUBRev4.ValueChanged, CmHPPS4.ValueChanged
        CalculateUnitsOrDays4()
        CalculateDollarsField4()
    End Sub

    Private Sub CmUBRev5_ValueChanged() Handles CmUBRev5.ValueChanged, CmHPPS5.ValueChanged
        CalculateUnitsOrDays5()
        CalculateDollarsField5()
    End Sub

    Private Sub CmUBRev6_ValueChanged() Handles CmUBRev6.ValueChanged, CmHPPS6.ValueChanged
        CalculateUnitsOrDays6()
        CalculateDollarsField6()
    End Sub

    '--- Fox Form KeyPreview
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Escape goes through the normal Close path, including the OnClosing prompt, and the key
        ' is still passed on to the base class.
        If keyData = Keys.Escape Then
            Close()
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Reloads only the six UB code lists, not the modifier combos, and does not reassign their
    ''' values afterwards.
    ''' </summary>
    Public Sub RefreshDataModifier()
        CmHPPS1.ReloadData()
        CmHPPS2.ReloadData()
        CmHPPS3.ReloadData()
        CmHPPS4.ReloadData()
        CmHPPS5.ReloadData()
        CmHPPS6.ReloadData()
    End Sub

    ''' <summary>
    ''' Sums all six dollar boxes, disabled lines included; 1234.5 shows as "$1,234.50", zero as
    ''' "$0.00" and -5 as "$-5.00".
    ''' </summary>
    Public Sub CalcBalance()

        Dim nBalance As Decimal

        nBalance = 0

        nBalance = nBalance + TxDollars1.Value
        nBalance = nBalance + TxDollars2.Value
        nBalance = nBalance + TxDollars3.Value
        nBalance = nBalance + TxDollars4.Value
        nBalance = nBalance + TxDollars5.Value
        nBalance = nBalance + TxDollars6.Value

        TxBalance.Text = "$" & nBalance.ToString("###,##0.00").Trim
    End Sub

    ' this is the main function that processes the screen and prepares it for saving
    ' it checks for errors and displays the warning
    Private Function CheckData() As Boolean
        Dim sErr As String = ""

        ' #12/30/1899# is the zero date of the OLE automation date scheme and is treated here as
        ' the unset date; it is the only field checked.
        If TxDateFrom.Value = #12/30/1899# Then
            AddErrorField(sErr, "Date")
        End If

        If sErr.Length > 0 Then
            ' Returning False keeps the dialog open and skips SaveData, so Dp stays unchanged.
            MessageBox.Show("You left following fields empty: " & sErr + "." & ControlChars.Cr & _
            " Please fill them in before saving patient data.", _
            Main.C_MED, MessageBoxButtons.OK, _
            MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds a comma-separated list: an empty message becomes sAdd unchanged, later entries are
    ''' trimmed and joined with ", ", so adding "Date" and then " Time" gives "Date, Time".
    ''' </summary>
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage = sMessage + ", " + sAdd.Trim
        End If
    End Sub

    ' Relocate the buttons on the bottom of the screen
    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim nTop As Integer
        Dim nLeft As Integer

        ' All three buttons share one row 3 pixels above the bottom, sized by BtCancel's height.
        nTop = Me.ClientSize.Height - BtCancel.Height - 3
        nLeft = 5
        BtSaveAdd.Left = nLeft
        BtSaveAdd.Top = nTop
        BtSaveAdd.Width = 100

        ' With a client width of 600 and both buttons 75 wide, Cancel sits at 520 and Save at 600
        ' - 75 - 75 - 10 = 440, ending at 515, leaving a 5 pixel gap.
        BtSave.Left = Me.ClientSize.Width - BtCancel.Width - BtSave.Width - 10
        BtSave.Top = nTop

        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = nTop

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Runs only when a revenue code is selected (value above 0); it looks up the record by the UB
    ''' code combo, not the revenue combo, and overwrites the line's units and fee, replacing any
    ''' amounts typed in.
    ''' </summary>
    Private Sub CalculateUnitsOrDays1()
        If CmUBRev1.Value > 0 Then
            Dim drUB As arUbCodes.drUBCode
            drUB = Main.DM.UBCodes.GetUBCode(CmHPPS1.Value)
            TxUnits1.Value = drUB.Units
            TxDollars1.Value = drUB.Fee
        End If
    End Sub

    Private Sub CalculateUnitsOrDays2()
        If CmUBRev2.Value > 0 Then
            Dim drUB As arUbCodes.drUBCode
            drUB = Main.DM.UBCodes.GetUBCode(CmHPPS2.Value)
            TxUnits2.Value = drUB.Units
            TxDollars2.Value = drUB.Fee
        End If
    End Sub

    Private Sub CalculateUnitsOrDays3()
        If CmUBRev3.Value > 0 Then
            Dim drUB As arUbCodes.drUBCode
            drUB = Main.DM.UBCodes.GetUBCode(CmHPPS3.Value)
            TxUnits3.Value = drUB.Units
            TxDollars3.Value = drUB.Fee
        End If
    End Sub

    Private Sub CalculateUnitsOrDays4()
        If CmUBRev4.Value > 0 Then
            Dim drUB As arUbCodes.drUBCode
            drUB = Main.DM.UBCodes.GetUBCode(CmHPPS4.Value)
            TxUnits4.Value = drUB.Units
            TxDollars4.Value = drUB.Fee
        End If
    End Sub

    Private Sub CalculateUnitsOrDays5()
        If CmUBRev5.Value > 0 Then
            Dim drUB As arUbCodes.drUBCode
            drUB = Main.DM.UBCodes.GetUBCode(CmHPPS5.Value)

            TxUnits5.Value = drUB.Units


            TxDollars5.Value = drUB.Fee
        End If
    End Sub

    Private Sub CalculateUnitsOrDays6()
        If CmUBRev6.Value > 0 Then
            Dim drUB As arUbCodes.drUBCode
            drUB = Main.DM.UBCodes.GetUBCode(CmHPPS6.Value)
            TxUnits6.Value = drUB.Units
            TxDollars6.Value = drUB.Fee
        End If
    End Sub

    ''' <summary>
    ''' Only refreshes the total; the line's own dollar amount is left as it is.
    ''' </summary>
    Private Sub CalculateDollarsField1()
        CalcBalance()
    End Sub

    Private Sub CalculateDollarsField2()
        CalcBalance()
    End Sub

    Private Sub CalculateDollarsField3()
        CalcBalance()
    End Sub

    Private Sub CalculateDollarsField4()
        CalcBalance()
    End Sub

    Private Sub CalculateDollarsField5()
        CalcBalance()
    End Sub

    Private Sub CalculateDollarsField6()
        CalcBalance()
    End Sub

    ' warn if data was changed
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Covers every close path; after a save the flag is already False.
        ' MessageBoxDefaultButton.Button1 makes Yes, which discards the changes, the default
        ' answer.
        If WarnOnDataChanged And IsDataChanged Then
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", Main.C_MED, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = _
                Windows.Forms.DialogResult.No Then
                ' Cancelling the close keeps the form open with its edits intact.
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the button row pinned to the bottom corners as the form is resized.
    ''' </summary>
    Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Drops the form's reference to the line data once the window is gone; any save has
        ' already been written to Dp before Close.
        Dp = Nothing
    End Sub

End Class
