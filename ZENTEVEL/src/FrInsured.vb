' Dialog where the user picks an insurance company and then launches the insured-patients report.
' On open, LoadData restores the last saved report parameters through LoadRptInsuredParams and
' preselects that insurer. On OK, SaveData collects the IDs of every patient whose active coverage
' uses the chosen insurer and stores the parameters again through SaveRptInsuredParams. The form
' then closes, and the shared Params object is handed to RptInsured, which builds and previews the
' report. RePos lays out the controls at construction and again on every resize.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Public Class FrInsured : Inherits bsFormRf

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()

    End Sub

    ''' <summary>
    ''' Filled by LoadData, overwritten in SaveData, and passed as-is to the RptInsured constructor.
    ''' </summary>
    Private Params As RptInsured.RptParams
    Private dvInsur As DataView


    '*********************************************************************
    '*  Form Methods
    '*********************************************************************
    Private Sub FormNew()

        ' The wait cursor set here is only reset in FormShown, so it stays visible through loading
        ' and layout.
        Cursor = Cursors.WaitCursor
        SuspendLayout()

        Text = "Insured Report"

        SetSize(280, 140, 100, 140)
        ' Shifts the starting position on each axis by whatever GetRandPos returns.
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        LoadData()

        SetControls()
        RePos()

        WaitDelete()
        ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Runs after construction has finished, so it clears the wait state and cursor left by FormNew
    ''' and puts focus on the insurer selector.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        WaitDelete()
        Cursor = Cursors.Default
        CmInsurance.Focus()
    End Sub

    '*********************************************************************
    '*  Data and Controls Methods
    '*********************************************************************

    Private Sub SetControls()

    End Sub

    Private Sub BtCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' A failed SaveData (no insurer chosen) keeps the dialog open. On success the form closes
    ''' first, and the report is then built and previewed from Params.
    ''' </summary>
    Private Sub BtOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        Cursor = Cursors.WaitCursor

        If SaveData() Then
            Close()
            Dim Report As New RptInsured(Params)
            Report.RunReport()
        Else
            CmInsurance.Focus()
        End If

        Cursor = Cursors.Default

    End Sub

    Private Function LoadData() As Boolean

        ' IsLoaded is False while the selector is reloaded and given its saved value, and becomes
        ' True only afterwards.
        IsLoaded = False

        Params = RP.LoadRptInsuredParams
        ' The list is reloaded before Value is assigned, so the saved IdInsur can match one of its
        ' entries.
        CmInsurance.ReloadData()
        CmInsurance.Value = Params.IdInsur

        IsLoaded = True
        Return True

    End Function

    Private Function SaveData() As Boolean

        ' A value below 1 means no insurer is selected; nothing is saved and False is returned.
        ' Every other path returns True.
        If CmInsurance.Value < 1 Then
            Return False
        End If

        Params.IdInsur = CmInsurance.Value
        Params.InsurCode = DM.Insur.GetCodeById(CmInsurance.Value)
        Params.InsurName = DM.Insur.GetNameById(CmInsurance.Value)

        ' A fresh list is built on each OK, so patients from an earlier run are never carried
        ' over.
        Params.Patients = New arPatients
        Params.Patients.Clear()
        Dim dv As DataView
        ' Each coverage type (Primary, Secondary, Tertiary, Independent) is joined separately, and
        ' only active rows are taken. A patient is kept if any of the four matches the insurer;
        ' for example, with IdInsur 7, someone whose Secondary IDINSUR is 7 qualifies even if
        ' their Primary is another company. Rows are sorted by last name joined to first name.
        dv = DM.GetData("select PATIENT1.ID, PAN, PATIENT1.LASTNAME, FIRSTNAME, MIDDLENAME, PATIENT1.LASTNAME+FIRSTNAME as FULLNAME, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR,PINS.IDNO AS PIIDNO,SINS.IDNO AS SIIDNO, TINS.IDINSUR AS TIIDINSUR, IINS.IDINSUR AS IIIDINSUR,TINS.IDNO AS TIIDNO,IINS.IDNO AS IIIDNO, BALANCE, SSN, WORKPHONE, HOMEPHONE from PATIENT1, PATIENT2 left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE where (PINS.IDINSUR=" & Params.IdInsur.ToString & " or SINS.IDINSUR=" & Params.IdInsur.ToString & " or TINS.IDINSUR=" & Params.IdInsur.ToString & " or IINS.IDINSUR=" & Params.IdInsur.ToString & ") and PATIENT1.ID=PATIENT2.ID order by FULLNAME")

        Dim I As Integer
        For I = 0 To dv.Count - 1
            ' Only the patient ID is stored here. PriInsurId is the primary policy number,
            ' whichever insurer that is, and it is set only when PIIDNO is neither DBNull nor
            ' empty.
            Params.Patients.AddPatient(CInt(dv(I)("ID")))
            If Not (TypeOf (dv(I)("PIIDNO")) Is System.DBNull) Then
                If CStr(dv(I)("PIIDNO")) <> "" Then Params.Patients.ItemLast.PriInsurId = CStr(dv(I)("PIIDNO"))
            End If

        Next

        ' Persisting the parameters lets the next LoadData preselect the same insurer.
        RP.SaveRptInsuredParams(Params)

        Return True

    End Function

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' Cancel sits 5 px from the right edge and OK sits 5 px to its left. The grid box fills the
    ''' space above them. For example, with a client height of 140 and a 23 px button, the buttons'
    ''' top is 114, and the grid spans 10 to 111.
    ''' </summary>
    Public Overrides Sub RePos()

        SuspendLayout()

        Dim YBtnLine As Integer, XBtnLine As Integer

        YBtnLine = ClientSize.Height - BtCancel.Height - 3
        XBtnLine = 5

        BtOk.Left = ClientSize.Width - BtCancel.Width - BtOk.Width - 10
        BtOk.Top = YBtnLine

        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = YBtnLine

        BxGrid.Left = 5
        BxGrid.Top = 10
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtCancel.Height - 11 - 5

        ' The selector width follows the grid width, minus the label and a 30 px margin.
        CmInsurance.Width = BxGrid.Width - Label6.Width - 30

        ResumeLayout(False)

    End Sub
End Class
