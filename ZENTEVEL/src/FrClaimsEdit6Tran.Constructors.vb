' Three constructors build this form: with no arguments, with a service-line object and a
' transaction limit, or with those plus a mode. Each stores its arguments first and then calls
' _New. _New sets the push-group flag on DM before InitializeComponent and FormNew run, so both
' run after these values are set.
#Region " Imports "
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports VBExt = VBs.ExtAPI3
Imports System.Windows.Forms
#End Region

Partial Public Class FrClaimsEdit6Tran
    Inherits ZENTEVEL.bsFormRf

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        _New()
    End Sub

    Public Sub New(ByRef oDp As dp6ServLines, ByVal nMaxTrans As Integer)
        MyBase.New()
        Me.Cursor = Cursors.WaitCursor

        Dp = oDp
        MaxTrans = nMaxTrans

        _New()

    End Sub
    Public Sub New(ByRef oDp As dp6ServLines, ByVal nMaxTrans As Integer, ByVal nMode As Integer)
        MyBase.New()
        Me.Cursor = Cursors.WaitCursor

        Dp = oDp
        MaxTrans = nMaxTrans
        Mode = nMode
        ' Only in C_NEW mode, DM is set to reload diagnoses and keep only active ones, before _New
        ' runs.
        If Mode = C_NEW Then
            DM.IsActiveDiagnosisOnly = True
            DM.ReloadDiagnosis = True
        End If
        _New()

    End Sub

    Private Sub _New()

        DM.IsContainPushGroup = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer components are released only on an explicit dispose; the base class is
        ' disposed on every call.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
