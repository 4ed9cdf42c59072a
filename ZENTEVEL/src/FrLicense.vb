''' <summary>
''' Manage Key File (System menu, support only): shows what the key file beside the program holds,
''' read back through License, or that the program runs in demo mode.
''' </summary>
Public Class FrLicense

    Public Sub New()
        InitializeComponent()
        ' InitializeComponent must run first, because FormNew calls LoadData, which fills
        ' TxKeyFile and LvLicense.
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Text = C_ZENTEVEL & " - Key File"
        LoadData()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs when the form is first shown: it calls Main.WaitDelete, resets the cursor and puts
        ' focus on BtClose.
        Main.WaitDelete()
        Me.Cursor = Cursors.Default
        BtClose.Focus()
    End Sub

    ''' <summary>
    ''' A separate License reads the file, so the running licence (LC) is not changed.
    ''' </summary>
    Public Sub LoadData()
        Dim oLic As New License(ExePath & LicFileName)
        TxKeyFile.Text = oLic.KeyFileName
        ' Clearing the list first lets BtReload call LoadData again without doubling the rows.
        LvLicense.Items.Clear()
        ' Product ID is always the first row, even in demo mode or when the serial is invalid.
        _Add("Product ID", oLic.GetProductId())
        If Not oLic.IsKeyFile Then
            _Add("Key file", "Not found, demo mode")
            ' The demo start date comes from the running LC, so this row is left out when LC is
            ' Nothing.
            If Not LC Is Nothing Then _Add("Demo started", LC.MedDemoFirstSetupDate.ToShortDateString)
            Return
        End If
        ' When ReadKeyFile returns False, the list ends after one "Invalid serial number" row.
        If Not oLic.ReadKeyFile() Then
            _Add("Key file", "Invalid serial number")
            Return
        End If
        _Add("Registered Owner", oLic.RegOwner)
        _Add("Company", oLic.RegCompany)
        _Add("Serial Number", oLic.GetSerialString(oLic.Serial))
        ' An unlimited licence shows a single Valid row; otherwise two rows show the date range.
        If oLic.ServUnlimited Then
            _Add("Valid", "Unlimited")
        Else
            _Add("Valid from", oLic.ServDateFrom.ToShortDateString)
            _Add("Valid to", oLic.ServDateTo.ToShortDateString)
        End If
        If oLic.ProvUnlimited Then
            _Add("Providers", "Unlimited")
        Else
            _Add("Providers", oLic.ProvNumbers.ToString)
        End If
        _Add("Anesthesia Minutes", _YesNo(oLic.EnbAnesMinutes))
        ' The Dis flags are inverted here, so every feature row reads Yes when the feature is
        ' available.
        _Add("Reports", _YesNo(Not oLic.DisReports))
        _Add("Statements", _YesNo(Not oLic.DisStatements))
        _Add("Payments and Adjustments", _YesNo(Not oLic.DisPaynAdj))
        _Add("Electronic Billing", _YesNo(Not oLic.DisElectronic))
        ' These two rows are indented under Electronic Billing but are shown whatever Electronic
        ' Billing says.
        _Add("  Clearinghouse", _YesNo(oLic.EnbElectronicClearinghouse))
        _Add("  Medicare", _YesNo(oLic.EnbElectronicMedicare))
        _Add("Schedules", _YesNo(oLic.EnbSchedules))
        _Add("Network", _YesNo(oLic.EnbNetwork))
        _Add("Document Creator", _YesNo(oLic.EnbDocumentCreator))
        _Add("UB-04", _YesNo(oLic.EnbUB04))
        _Add("Notes", _YesNo(oLic.EnbNotes))
        _Add("Import", _YesNo(oLic.EnbImport))
        _Add("Super Bill", _YesNo(oLic.EnbSuperBill))
    End Sub

    ''' <summary>
    ''' Each row has two columns: the name, and the value as its sub-item.
    ''' </summary>
    Private Sub _Add(ByVal sName As String, ByVal sValue As String)
        Dim lvItem As New ListViewItem(sName)
        lvItem.SubItems.Add(sValue)
        LvLicense.Items.Add(lvItem)
    End Sub

    Private Function _YesNo(ByVal lValue As Boolean) As String
        If lValue Then Return "Yes"
        Return "No"
    End Function

    Private Sub BtReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtReload.Click
        LoadData()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

End Class
