Partial Class FrPatientEdit
    Inherits bsFormRf

    Friend WithEvents DataGridTableStyle66 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle67 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle68 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle69 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle70 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle71 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle72 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle73 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle74 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle75 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents ChRetire As ZENTEVEL.BsCheckBox
    Friend WithEvents DataGridTableStyle76 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle77 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle78 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle79 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle80 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle81 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle82 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle83 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle84 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle85 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle86 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle87 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle88 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle89 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle90 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle91 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle92 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle93 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents LbPatBal As BsLabel
    Friend WithEvents LbInsuBal As BsLabel
    Friend WithEvents LbOpenClaimsVal As BsLabel
    Friend WithEvents LbPatBalVal As BsLabel
    Friend WithEvents LbInsuBalVal As BsLabel
    Friend WithEvents LbOpenClaims As BsLabel
    Friend WithEvents DataGridTableStyle94 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle95 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle96 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle97 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle98 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle99 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle100 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle101 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle102 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle103 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle104 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle105 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtToDoList As ZENTEVEL.bsBtToDoList
    Friend WithEvents DataGridTableStyle106 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle107 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle108 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle109 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle110 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle111 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle112 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle113 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle114 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle115 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle116 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle117 As System.Windows.Forms.DataGridTableStyle
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Public Sub New(ByVal nFormMode As Integer, ByVal nIdPatient As Integer)
        MyBase.New()
        IdPatient = nIdPatient
        FormMode = nFormMode
        Main.DM.IsActiveDiagnosisOnly = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Public Sub New(ByVal nFormMode As Integer, ByVal nIdPatient As Integer, ByRef rw1 As DataRow, ByRef rw2 As DataRow)
        MyBase.New()
        IdPatient = nIdPatient
        rwPatient1 = rw1
        rwPatient2 = rw2
        FormMode = nFormMode
        Main.DM.IsActiveDiagnosisOnly = True
        lCopy = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label

#End Region

End Class
