' A user control for choosing a patient, either by typing a name into TxText or by picking from a
' grid dialog opened with BtLookUp. ReLoadPatients fills dvPatient1, optionally limited to one
' primary insurer and to non-retired patients, and defines the grid columns. LookUpOpen shows that
' view in FrLookUp and hands the chosen or newly added ID to ChangeID. ChangeID sets _ID, _PAN,
' _FullName and the text box together. When TxText is validated, the typed text is resolved by a
' name prefix match, and the dialog opens as a fallback.
Imports System.ComponentModel

<DesignerCategory("code")> Public Class spLookUpPatientControl


#Region "InsurFilter"

    Public Sub SetInsurFilter(ByVal lIsInsurFilter As Boolean, ByVal nIdInsurFilter As Integer)
        ' Both filter fields are set before Initialize because the reload reads them.
        IdInsurFilter = nIdInsurFilter
        IsInsurFilter = lIsInsurFilter
        Initialize()
    End Sub
    Public IsInsurFilter As Boolean = False
    Public IdInsurFilter As Integer = C_ID_INVALID
#End Region

    ''' <summary>
    ''' When False, ReLoadPatients hides rows whose ISRETIRE is true.
    ''' </summary>
    Public IsIncludeRetire As Boolean = True


#Region "ControlInit"
    Public Sub New()
        MyBase.New()
        Initialize()
        InitializeComponent()
    End Sub

    Public dvPatient1 As DataView
    Protected BrowseInfo As bsDataGrid.bsBrowseInfo
    Protected IsInitialized As Boolean = False
    Protected cLookupCaption As String

    Private Sub bsLookUpControl_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        RePos()
    End Sub


    ' This sub must be called when
    ' bsTextBox or bsBrowseButton or width of the control have changed
    Private Sub RePos()
        ' Does nothing until both child controls exist. It centers both children vertically, pins
        ' the button to the right edge and stretches the text box to end 2 pixels before it. For
        ' example, height 24 with text height 20 gives top 2; width 200 with button width 22 gives
        ' button left 178 and text width 176.
        If TxText Is Nothing Then Return
        If BtLookUp Is Nothing Then Return
        TxText.Left = 0
        TxText.Top = (Me.Height - TxText.Height) \ 2
        BtLookUp.Left = Me.Width - BtLookUp.Width
        BtLookUp.Top = (Me.Height - BtLookUp.Height) \ 2
        TxText.Width = BtLookUp.Left - TxText.Left - 2
    End Sub

    Public Class bsLookUpResultData
        Public ReadOnly PAN As String
        Public ReadOnly FullName As String
        Public ReadOnly ID As Integer
        Public Sub New(ByVal nId As Integer, ByVal sFullName As String, ByVal sPAN As String)
            PAN = sPAN
            FullName = sFullName
            ID = nId
        End Sub
    End Class
#End Region


#Region "Events"
    ''' <summary>
    ''' Raised only by ChangeID with interactive True, carrying the new ID, full name and PAN.
    ''' </summary>
    Public Event ValueChanged(ByRef data As bsLookUpResultData)

    Private _readonly As Boolean = False

    Public Overloads Property IsReadOnly() As Boolean
        Get
            Return _readonly
        End Get
        Set(ByVal Value As Boolean)
            _readonly = Value
            TxText.ReadOnly = Value
            BtLookUp.Enabled = Not Value
        End Set
    End Property

    Public Overloads Property FullName() As String
        Get
            Return _FullName
        End Get
        Set(ByVal Value As String)
            ' Resolves the name by prefix match. On a hit it takes the PAN that GetIdByText left
            ' in TempPAN. On a miss it clears everything and _ID becomes -1. ValueChanged is never
            ' raised here.
            Dim n As Integer = GetIdByText(value)
            If n >= 0 Then
                _PAN = TempPAN
                _FullName = value
                _ID = n
                TxText.Text = value
            Else
                _PAN = ""
                _FullName = ""
                _ID = n
                TxText.Text = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Written by GetIdByText as a side effect and read straight afterwards by the FullName setter.
    ''' </summary>
    Public TempPAN As String


    Public Overloads Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal nValue As Integer)
            ' A programmatic assignment, so ValueChanged is not raised.
            ChangeID(nValue, False)
        End Set
    End Property


    Public Overloads Sub ChangeID(ByVal nID As Integer, ByVal interactive As Boolean)
        If DM Is Nothing Then Return
        If nID >= 0 Then
            ' An ID with no matching row is cleared exactly like a negative ID, so _ID ends as -1.
            Dim dr As DataRow = DM.Patient.GetRowById1(nID)
            If dr Is Nothing Then
                _ID = -1
                _PAN = ""
                _FullName = ""
                TxText.Text = ""
            Else
                _ID = nID
                _PAN = dr("PAN")
                _FullName = DM.Patient.GetFullName(dr)
                TxText.Text = _FullName
            End If
        Else
            _ID = -1
            _PAN = ""
            _FullName = ""
            TxText.Text = ""
        End If
        ' The event data is always built but raised only for interactive changes, such as dialog
        ' picks and text validation.
        Dim data As New bsLookUpResultData(_ID, _FullName, _PAN)
        If interactive Then
            RaiseEvent ValueChanged(data)
        End If
    End Sub

    Private _PAN As String
    Friend _FullName As String
    Friend _ID As Integer


#End Region

#Region "Methods"

    Protected Overridable Function GetIdByText(ByVal sFullName As String) As Integer
        ' Matching is case-insensitive on a prefix. It returns the first row in view order whose
        ' full name starts with the trimmed text, so "smi" matches "SMITH JOHN". After a reload
        ' the view is sorted by LASTNAME, which decides which of several matches wins. It returns
        ' -1 when nothing matches.
        If dvPatient1 Is Nothing Then Return 0
        sFullName = sFullName.ToUpper.Trim
        For i As Integer = 0 To dvPatient1.Count - 1
            Dim dr As DataRow = dvPatient1.Item(i).Row
            Dim ss As String
            ss = DM.Patient.GetFullName(dr).ToUpper.Trim
            If String.Compare(ss, 0, sFullName, 0, sFullName.Length, True) = 0 Then
                TempPAN = dr("PAN")
                Return CInt(dr("ID"))
            End If
        Next i
        Return -1
    End Function

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Dim IsProcessed As Boolean = False

        ' Escape undoes unsaved typing by restoring the current name and consumes the key.
        ' Otherwise the key goes to the base handling.
        If keyData = Keys.Escape Then
            If _FullName <> TxText.Text Then
                TxText.Text = _FullName
                IsProcessed = True
            End If
        End If
        If IsProcessed Then
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Function Initialize() As Boolean
        cLookupCaption = "Select Patient"
        ' At design time or without DM, it returns True without loading, and IsInitialized stays
        ' False.
        If IsDesign Or DM Is Nothing Then Return True
        ReLoadPatients()
        IsInitialized = True
        Return True
    End Function

    Private Sub ReLoadPatients()
        If IsDesign Or DM Is Nothing Then Return
        If IsInsurFilter Then
            ' Keeps only patients whose active primary insurance row points to IdInsurFilter,
            ' exposing the insurer code as _INSURANCE.
            dvPatient1 = DM.GetData("select PATIENT1.*,PI.CODE AS _INSURANCE from PATIENT1,PATIENT2 left join INSURDETAILS PINS " & _
            "on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
            "left join INSUR PI on PINS.IDINSUR=PI.ID " & _
            "where PATIENT1.ID=PATIENT2.ID and PINS.IDINSUR=" & IdInsurFilter.ToString)
        Else
            dvPatient1 = DM.Patient.GetDataView1(True)
        End If
        If Not IsIncludeRetire Then
            dvPatient1.RowFilter = "[ISRETIRE] = False"
        End If
        Dim dr As DataRow
        ' This walks the table rather than the view, so rows hidden by the retire filter are also
        ' normalized.
        For Each dr In dvPatient1.Table.Rows
            If TypeOf dr("_INSURANCE") Is DBNull Then
                dr("_INSURANCE") = ""
            End If
        Next
        If Not dvPatient1 Is Nothing Then
            BrowseInfo = New bsDataGrid.bsBrowseInfo
            BrowseInfo.AddTextColumn("PAN", "P.A.N.", 60)
            BrowseInfo.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
            BrowseInfo.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
            BrowseInfo.AddTextColumn("_DOB", "Birthday", 65)
            BrowseInfo.AddTextColumn("_PROVIDER", "Provider", 110)
            BrowseInfo.AddTextColumn("_INSURANCE", "Primary", 80)
            dvPatient1.AllowNew = True
            dvPatient1.Sort = "[LASTNAME]"
        End If
    End Sub
#End Region

#Region "EventsMethods"
    Private Sub BtLookUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtLookUp.Click
        Cursor = Cursors.WaitCursor
        LookUpOpen()
        Cursor = Cursors.Default
    End Sub

    Public Sub LookUpOpen()

        ReLoadPatients()
        Dim nSelectedID As Integer
        ' The dialog opens positioned on the row of the current _ID.
        Dim fr As New FrLookUp(cLookupCaption, dvPatient1, BrowseInfo, DM.GetRowIndexById(dvPatient1, _ID), 655, 495, 640, 138)
        Dim dr As DataRow
        fr.BtAdd.Visible = True
        ' In demo mode, adding is disabled once the view holds more than 49 patients.
        If LC.IsDemoMode AndAlso dvPatient1.Count > 49 Then
            fr.BtAdd.Enabled = False
        End If
        dr = fr.SelectedRow

        fr.ShowDialog(Me)

        ' OK takes the selected row, Yes means a patient was just added and uses IdAddedPatient,
        ' and anything else yields -1, which leaves the current value untouched.
        If fr.DialogResult = DialogResult.OK Then
            dr = fr.SelectedRow
            nSelectedID = CInt(dr("ID"))
        ElseIf fr.DialogResult = DialogResult.Yes Then
            nSelectedID = IdAddedPatient
        Else
            nSelectedID = -1
        End If
        fr.Dispose()

        If nSelectedID >= 0 Then
            ChangeID(nSelectedID, True)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as LookUpOpen, but the dialog is positioned on nId instead of the current value.
    ''' </summary>
    Public Sub LookUpOpen(ByVal nId As Integer)

        ReLoadPatients()

        Dim fr As New FrLookUp(cLookupCaption, dvPatient1, BrowseInfo, DM.GetRowIndexById(dvPatient1, nId), 655, 495, 640, 138)
        Dim dr As DataRow
        fr.BtAdd.Visible = True
        If LC.IsDemoMode AndAlso dvPatient1.Count > 49 Then
            fr.BtAdd.Enabled = False
        End If
        fr.ShowDialog(Me)

        If fr.DialogResult = DialogResult.OK Then
            dr = fr.SelectedRow
            nId = CInt(dr("ID"))
        ElseIf fr.DialogResult = DialogResult.Yes Then
            nId = IdAddedPatient
        Else
            nId = -1
        End If
        fr.Dispose()

        If nId >= 0 Then
            ChangeID(nId, True)
        End If
    End Sub

    Private Sub TxText_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TxText.Validating
        ' Unchanged text does nothing and empty text clears the value. Text that matches no
        ' patient opens the lookup dialog instead of being rejected.
        If TxText.Text.Trim = _FullName Then Return
        If TxText.Text.Trim = "" Then
            ChangeID(-1, True)
        Else
            Dim id As Integer = GetIdByText(TxText.Text.Trim)
            If id >= 0 Then
                ChangeID(id, True)
            Else
                LookUpOpen()
            End If
        End If
    End Sub
#End Region

End Class
