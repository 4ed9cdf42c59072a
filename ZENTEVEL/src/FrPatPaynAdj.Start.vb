' Sets up the patient payments and adjustments form: the constructor stores the patient id and
' builds the designer controls, then FormNew reloads the combo lists, initialises both grids,
' loads bill data and sets the controls under a wait cursor with layout suspended. The Shown
' handler restores the cursor and focuses the first grid.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Partial Public Class FrPatPaynAdj
    Inherits bsFormRf

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal IdCur As Integer)
        MyBase.New()

        IdPatient = IdCur

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        FormNew()

    End Sub

#End Region

    Public IsDataChanged As Boolean = False

    Private CanSelectPatient As Boolean = True
    Private IsGrid1Columns As Boolean = False
    Private IdClaim As Integer = 0
    Private IsGrid2Columns As Boolean = False

    Dim FirstAmount As Decimal = 0

    Private IsPressedSaveAdj As Boolean = False

    Private ServiceDate As Date = #12/30/1899# ' current service date

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()

        Left = Left + Main.GetRandPos() : Top = Top + Main.GetRandPos()

        IsUseDataPaynAdj = True : IsUseDataClaims = True

        FormMode = Main.C_VIEW
        If CanSelectPatient Then Text = "Payments and Adjustments" Else Text = "Payments and Adjustments for " & PatientFullName
        CmTransaction.ReloadData() : CmPayer.ReloadData() : CmType.ReloadData()
        CmPMType.ReloadData()


        ' AndAlso skips Grid2Init if Grid1Init fails, and bill data is loaded only when both
        ' return True.
        If Grid1Init() AndAlso Grid2Init() Then
            IsLoaded = True
            LoadDataBill()
        End If


        SetControls()

        Main.WaitDelete()


        ' IsLoaded ends True even when grid setup failed.
        IsLoaded = True
        ResumeLayout(False)

    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Cursor = Cursors.Default
        Grid1.Focus()

    End Sub

    Private IdCoPayOld As Integer = 0

End Class
