' Builds the claim edit form in one of several modes and then runs a shared initialiser. Each
' public constructor records the claim id, patient, read-only flag or insurance filter, and picks
' new or edit mode and the diagnosis filter on DM. Then _New reloads diagnoses, creates the
' controls, passes any insurance filter to TxPAN and calls FormNew.
Imports System.Windows.Forms
Imports OleDb
Imports System.Drawing.Printing
Imports Microsoft.Win32

Partial Public Class FrClaimEdit
    Inherits bsFormRf

    Sub New()
        _New()
    End Sub

    Sub New(ByVal nIdClaim As Integer, ByVal lReadOnly As Boolean)
        MyBase.New()
        IdClaim = nIdClaim
        IsReadOnly = lReadOnly
        ' An id of 0 means a new claim, with DM.IsActiveDiagnosisOnly True; any other id opens
        ' that claim in edit mode with the flag False.
        If (nIdClaim = 0) Then
            Mode = Main.C_NEW
            DM.IsActiveDiagnosisOnly = True
        Else
            Mode = Main.C_EDIT
            DM.IsActiveDiagnosisOnly = False
        End If
        CanSelectPatient = True
        _New()
    End Sub

    Sub New(ByVal nIdClaim As Integer)
        MyBase.New()
        IdClaim = nIdClaim
        If (nIdClaim = 0) Then
            Mode = Main.C_NEW
            DM.IsActiveDiagnosisOnly = True
        Else
            Mode = Main.C_EDIT
            DM.IsActiveDiagnosisOnly = False
        End If
        CanSelectPatient = True
        _New()
    End Sub

    'to call from the patient form (add new claim).
    Sub New(ByVal nIdClaim As Integer, ByVal nIdPatient As Integer)
        MyBase.New()
        IdClaim = nIdClaim
        IdPatient = nIdPatient

        If (nIdClaim = 0) Then
            Mode = Main.C_NEW
            DM.IsActiveDiagnosisOnly = True
        Else
            Mode = Main.C_EDIT
            DM.IsActiveDiagnosisOnly = False
        End If
        ' The caller supplies the patient, so patient selection is turned off.
        CanSelectPatient = False
        _New()
    End Sub

    Dim IsInsurFilter As Boolean = False
    Dim IdInsurFilter As Integer = Main.C_ID_INVALID
    ''' <summary>
    ''' This overload is always new mode; the filter goes into fields so _New can pass it on.
    ''' </summary>
    Sub New(ByVal lIsInsurFilter As Boolean, ByVal nIdInsurFilter As Integer)
        MyBase.New()
        IdInsurFilter = nIdInsurFilter
        IsInsurFilter = lIsInsurFilter

        Mode = Main.C_NEW
        DM.IsActiveDiagnosisOnly = True
        CanSelectPatient = True
        _New()
    End Sub

    Private Sub _New()
        DM.ReloadDiagnosis = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' TxPAN is only touched after InitializeComponent has run.
        If (IsInsurFilter) Then
            TxPAN.IsInsurFilter = IsInsurFilter
            TxPAN.IdInsurFilter = IdInsurFilter
        End If

        ' FormNew runs last, after mode, ids and any filter are in place.
        FormNew()

    End Sub

    'Required by the Windows Form Designer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are disposed only when disposing is True; the base class is always
        ' called.
        If disposing Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
