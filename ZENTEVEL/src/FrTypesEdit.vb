' Provides one dialog that edits a single row of one of five lookup tables, chosen by a tab name
' string: STATES, INSIDTPS, PAYTYPE, PROVNPI or SERVPL. The two-argument constructor stores the
' row id and tab name and picks new or edit mode from the id. It then builds the controls, and
' FormNew fetches the row, fills the boxes and caption, and lets SetControls show only the fields
' that table uses. On Shown the first visible field gets focus. Save checks the required fields,
' writes the box values back into the held row, passes it with the id to that table's SaveRowById
' and closes with OK, while Cancel closes with Cancel.
Imports System.Data
Imports System.Windows.Forms
Imports bsDialog
Imports ExtAPI
Public Class FrTypesEdit

    Private rwTypes As DataRow
    ''' <summary>
    ''' Holds the row for both the INSIDTPS and SERVPL branches; only one branch runs per form,
    ''' because TabName is fixed at construction.
    ''' </summary>
    Private rwServPl As DataRow
    Private rwProvNPI As DataRow
    Private rwState As DataRow

    ''' <summary>
    ''' Row id given to both the fetch in FormNew and the SaveRowById call in BtSave_Click; zero
    ''' marks a new row.
    ''' </summary>
    Private IdCurRow As Integer
    ''' <summary>
    ''' Used only to choose between the add and edit captions.
    ''' </summary>
    Private Mode As Integer
    Private TabName As String
    ''' <summary>
    ''' This constructor leaves TabName as Nothing, which Visual Basic compares as equal to "", so
    ''' FormNew falls to its Case Else and SetControls matches no case.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        _New()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal nIdCurRow As Integer, ByVal sTabName As String)
        MyBase.New()

        IdCurRow = nIdCurRow
        ' For example, nIdCurRow 0 gives C_NEW and an add caption, while any other id, such as 17,
        ' gives C_EDIT.
        If nIdCurRow = 0 Then
            Mode = Main.C_NEW
        Else
            Mode = Main.C_EDIT
        End If
        TabName = sTabName
        ' TabName and IdCurRow must be set before this call, because FormNew reads them.
        _New()

    End Sub

    Private Sub _New()
        InitializeComponent()
        ' FormNew must follow InitializeComponent, because it writes to controls created there.
        FormNew()
    End Sub

    Private Sub FormNew()
        Select Case TabName
            Case "STATES"

                rwState = DM.States.GetRowAddById(IdCurRow)
                TxCode.MaxLength = 2
                TxName.MaxLength = 30
                ' Stored values are trimmed for display; the untrimmed box text is what Save later
                ' writes back.
                TxCode.Text = CStr(rwState("CODE")).Trim
                TxName.Text = CStr(rwState("NAME")).Trim

                LbName.Text = "State:"
                LbCode.Text = "Code:"
                Select Case Mode
                    Case C_NEW : Me.Text = CS_ADDNEW + " State"
                    Case Else : Me.Text = CS_EDIT + " State"
                End Select

            Case "INSIDTPS"

                rwServPl = DM.InsIdTypes.GetRowAddById(IdCurRow)
                TxCode.MaxLength = 2
                TxName.MaxLength = 30
                TxCode.Text = CStr(rwServPl("CODE")).Trim
                TxName.Text = CStr(rwServPl("NAME")).Trim

                LbName.Text = "Descrp:"
                LbCode.Text = "Code:"
                Select Case Mode
                    Case C_NEW : Me.Text = CS_ADDNEW + CS_IDTYPE
                    Case Else : Me.Text = CS_EDIT + CS_IDTYPE
                End Select

            Case "PAYTYPE"

                rwTypes = DM.PayType.GetRowAddById(IdCurRow)
                TxName.MaxLength = 25
                ' The adjustment type has no code column, so the code box is cleared and hidden,
                ' and the name label and box below move up into its row to leave no gap.
                TxCode.Text = ""
                TxName.Text = CStr(rwTypes("NAME")).Trim

                LbName.Text = "Type:"
                Select Case Mode
                    Case C_NEW : Me.Text = "Add New Adjustment Type"
                    Case Else : Me.Text = "Edit Adjustment Type"
                End Select
                LbName.Top = LbCode.Top
                TxName.Top = TxCode.Top

            Case "PROVNPI"
                rwProvNPI = DM.ProvNPI.GetRowAddById(IdCurRow)
                TxCode.MaxLength = 2
                TxName.MaxLength = 50
                TxCode.Text = CStr(rwProvNPI("CODE")).Trim
                TxName.Text = CStr(rwProvNPI("NAME")).Trim

                LbName.Text = "Name:"
                Select Case Mode
                    Case C_NEW : Me.Text = CS_ADDNEW + CS_PROVNPI
                    Case Else : Me.Text = CS_EDIT + CS_PROVNPI
                End Select

            Case "SERVPL"

                rwServPl = DM.ServPl.GetRowAddById(IdCurRow)
                TxCode.MaxLength = 2
                TxName.MaxLength = 50
                TxCode.Text = CStr(rwServPl("CODE")).Trim
                TxName.Text = CStr(rwServPl("NAME")).Trim
                ' The hospital-dates checkbox is filled from this column and shown only for
                ' SERVPL.
                ChHospDates.Checked = CBool(rwServPl("ISHSPDTMND"))

                LbName.Text = "Name:"
                Select Case Mode
                    Case C_NEW : Me.Text = CS_ADDNEW + CS_PLACEOFSERVICE
                    Case Else : Me.Text = CS_EDIT + CS_PLACEOFSERVICE
                End Select
            Case Else
                mse(TabName)
        End Select
        ' Runs after the branch above, so control visibility always matches the chosen table.
        SetControls()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default

        Select Case TabName
            Case "STATES" : TxCode.Focus()
            Case "INSIDTPS" : TxCode.Focus()
            ' The name box gets focus here because SetControls hides the code box for this table.
            Case "PAYTYPE" : TxName.Focus()
            Case "PROVNPI" : TxCode.Focus()
            Case "SERVPL" : TxCode.Focus()
        End Select
    End Sub

    Private Sub SetControls()
        Select Case TabName
            Case "STATES"
                TxCode.Visible = True
                LbCode.Visible = True
                ChHospDates.Visible = False
            Case "INSIDTPS"
                TxCode.Visible = True
                LbCode.Visible = True
                ChHospDates.Visible = False
            Case "PAYTYPE"
                TxCode.Visible = False
                LbCode.Visible = False
                ChHospDates.Visible = False
            Case "PROVNPI"
                TxCode.Visible = True
                LbCode.Visible = True
                ChHospDates.Visible = False
            Case "SERVPL"
                TxCode.Visible = True
                LbCode.Visible = True
                ChHospDates.Visible = True
        End Select
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' Each required field is checked after trimming, so a value of only spaces counts as
        ' empty: the check moves focus to that box and returns, leaving the dialog open and the
        ' row unchanged.
        Select Case TabName
            Case "STATES"
                If TxCode.Text.Trim = "" Then
                    TxCode.Focus()
                    Exit Sub
                End If
                ' The box text is written as typed and is not trimmed, so " AL" is stored with its
                ' leading space.
                rwState("CODE") = TxCode.Text
                rwState("NAME") = TxName.Text
                DM.States.SaveRowById(rwState, IdCurRow)
                RF.RefreshData(RF.C_States)
            Case "INSIDTPS"
                If TxCode.Text.Trim = "" Then TxCode.Focus() : Exit Sub
                If TxName.Text.Trim = "" Then TxName.Focus() : Exit Sub

                rwServPl("CODE") = TxCode.Text
                rwServPl("NAME") = TxName.Text
                DM.InsIdTypes.SaveRowById(rwServPl, IdCurRow)
                RF.RefreshData(RF.C_InsIdTypes)
            Case "PAYTYPE"
                If TxName.Text.Trim = "" Then TxName.Focus() : Exit Sub

                rwTypes("NAME") = TxName.Text
                DM.PayType.SaveRowById(rwTypes, IdCurRow)
            Case "PROVNPI"
                If TxCode.Text.Trim = "" Then TxCode.Focus() : Exit Sub
                If TxName.Text.Trim = "" Then TxName.Focus() : Exit Sub

                rwProvNPI("CODE") = TxCode.Text
                rwProvNPI("NAME") = TxName.Text
                DM.ProvNPI.SaveRowById(rwProvNPI, IdCurRow)
            Case "SERVPL"
                If TxCode.Text.Trim = "" Then TxCode.Focus() : Exit Sub
                If TxName.Text.Trim = "" Then TxName.Focus() : Exit Sub

                rwServPl("CODE") = TxCode.Text
                rwServPl("NAME") = TxName.Text
                rwServPl("ISHSPDTMND") = ChHospDates.Checked
                DM.ServPl.SaveRowById(rwServPl, IdCurRow)
        End Select

        ' Every path that passes its checks reaches here and closes with OK, including a TabName
        ' that matched no case above.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Replaces the base RePos with an empty body, so this form does no repositioning of its own.
    ''' </summary>
    Public Overrides Sub RePos()

    End Sub
End Class
