''' <summary>
''' Shows one patient's name, PAN and balance, plus three read-only grids listing that patient's
''' claims, transaction lines, and payments and adjustments. A constructor stores the patient id,
''' then FormNew calls loadData, and the grids are bound in GridInit only when loadData returns
''' True. The three DataView fields are filled by loadData and read by GridInit. rePos lays out the
''' controls at start and on every resize, and HandleDestroyed detaches the grids' data sources.
''' </summary>
Public Class FrPatInfo
    Inherits bsFormRf

    ''' <summary>
    ''' Zero means no patient was given; loadData rejects any value below 1.
    ''' </summary>
    Private IdPatient As Integer = 0
    Private rwPatient1, rwPatient2 As DataRow
    Private dvClaims As DataView
    Private dvTransact As DataView
    Private dvPaynAdj As DataView

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        formNew()
    End Sub
    ''' <summary>
    ''' The id is assigned before formNew runs, so loadData sees it; the parameterless constructor
    ''' leaves it at 0, so loadData stops early and the grids stay unbound.
    ''' </summary>
    Public Sub New(ByVal nIdPatient As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.IdPatient = nIdPatient
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        formNew()
    End Sub

#End Region

    Private Sub FormNew()
        Me.DoubleBuffered = True
        If loadData() Then
            gridInit()
        End If
        rePos()
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        TxId.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        rePos()
    End Sub

    ''' <summary>
    ''' Positions are taken from the form's outer size, e.g. a width of 800 puts the close button's
    ''' left edge at 710 and makes each grid 780 wide.
    ''' </summary>
    Public Overloads Overrides Sub rePos()
        BtClose.Left = Me.Width - 90
        BtClose.Top = Me.Height - 75
        GrClaims.Width = Me.Width - 20
        GrTransact.Width = Me.Width - 20
        GrPaynAdj.Width = Me.Width - 20
    End Sub

    Private Function loadData() As Boolean
        ' Returning False skips GridInit in FormNew, while rePos and WaitDelete still run.
        If IdPatient < 1 Then
            mse("Er001:" & IdPatient.ToString)
            Return False
        End If
        rwPatient1 = DM.Patient.GetRowById1(IdPatient)
        rwPatient2 = DM.Patient.GetRowById2(IdPatient)
        TxId.Text = IdPatient.ToString
        TxName.Text = DM.Patient.GetFullName(rwPatient1)
        TxPAN.Text = CStr(rwPatient1.Item("PAN"))
        TxBalance.Text = CStr(rwPatient2.Item("BALANCE"))
        dvClaims = DM.GetData("select ID,FILEDATE,DOS,HOSPFROM,HOSPTO," & _
            "MININUNITS,MINUTCHARG,TOTALCHARG,BALANCE,PATPORT,STATSHOW,EPROCESSED," & _
            "PAID,PROCESSED,ISNOTBILL,ANESFROM,ANESTO,CHARGES1,CHARGES2,CURRILLNES," & _
            "FIRSTDATE,IDCLACON,IDFACILITY,IDSTATE,LASTSEEN,LOCALUSE2,MEDCODE,ORIGREF," & _
            "OUTSIDELAB,UNFROM,UNTO," & _
            "IDBILLTYPE,IDADMHR,IDADMTYPE " & _
            "from CLAIMS order by FILEDATE where IDPATIENT=" & IdPatient.ToString)
        ' The subquery limits these rows to claims whose IDPATIENT matches, so they belong to the
        ' same claims as dvClaims.
        dvTransact = DM.GetData("select ID,IDCLAIMS," & _
            "SERVFROM,SERVTO," & _
            "UNITSCHARG,UNITSDAYS,COB,EMG," & _
            "FAMILYPLAN," & _
            "IDDIAGNOS,IDDIAGNOS2,IDDIAGNOS3,IDDIAGNOS4," & _
            "IDMODIF1,IDMODIF2,IDMODIF3,IDMODIF4,IDPROCCODE," & _
            "IDSERVPL,IDSERVTP,PATRESPIND,PATRESPDOL,PATRESPPER " & _
            "from TRANSACT order by IDCLAIMS,SERVFROM " & _
            "where IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & ")")
        ' space(1) as PNBTYPES adds a text column to the result that the loop below fills in.
        dvPaynAdj = DM.GetData("select ID,IDCLAIMS,PNBDATE,space(1) as PNBTYPES,PNBTYPE,PNBTYPE2," & _
            "REFUND,AMOUNT,ISDETAILS,SUMDET1,SUMDET2,SUMDET3,SUMDET4,SUMDET5,SUMDET6," & _
            "CHECKNO,IDPAYTYPE " & _
            "from PAYNADJ order by IDCLAIMS,PNBDATE " & _
            "where IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & ")")
        Dim currDr As DataRow
        ' Each row's PNBTYPES becomes the name for PNBTYPE, a space, then the name for PNBTYPE2.
        For Each currDr In dvPaynAdj.Table.Rows
            currDr("PNBTYPES") = GetPnbTypeName(CInt(currDr("PNBTYPE"))) & " " & _
                GetPnbType2Name(CInt(currDr("PNBTYPE2")))
        Next
        Return True
    End Function

    Private Sub GridInit()
        GrClaims.DataSource = dvClaims
        GrClaims.ReadOnly = True
        GrTransact.DataSource = dvTransact
        GrTransact.ReadOnly = True
        GrPaynAdj.DataSource = dvPaynAdj
        GrPaynAdj.ReadOnly = True
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        GrPat1.DataSource = Nothing
        GrPat2.DataSource = Nothing
        GrClaims.DataSource = Nothing
        GrTransact.DataSource = Nothing
        GrPaynAdj.DataSource = Nothing
    End Sub

End Class
