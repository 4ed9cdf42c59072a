Imports System.IO

''' <summary>
''' Reindex data: for every table of DataStructure, checks its structure (a missing table is
''' created, an old one changed), checks its data and rebuilds its CDX file (ReIndex). The table
''' list shows each table's status; ProgBarRefresh and FormRefresh are called by DataStructure and
''' ReIndex while they work. With IsReindex set (first start, REINDEX argument, restore) the work
''' starts by itself and the form closes with OK when it is done.
''' </summary>
Public Class FrReindex

    Private dvTables As DataView
    Private IsRunning As Boolean = False
    Private IsDone As Boolean = False
    Private IsAutoRun As Boolean
    Private LastRefresh As Date = Date.MinValue

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Text = C_ZENTEVEL & " - Reindex Data"
        IsAutoRun = IsReindex
        ChShutDown.Visible = Not IsAutoRun
        BtStart.Visible = Not IsAutoRun
        ' The data files must not be in use while the tables are rebuilt.
        DM.CloseConnection()
        ' A new structure check for each run: the upgrade flags that the last run's new tables and
        ' columns raised (BILLTYPES' defaults, CLAIMS' new columns...) are not carried into this one.
        DS = New DataStructure
        dvTables = DS.GetDataViewTablesList()
        Grid1.TableStyles(0).MappingName = dvTables.Table.TableName
        Grid1.AddTextColumn("TABLENAME", "Table", 120, 150)
        Grid1.AddTextColumn("STATUS", "Status", 280, 1000)
        Grid1.DataSource = dvTables
        PrBarAll.Maximum = Math.Max(1, dvTables.Count * 3)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Main.WaitDelete()
        Me.Cursor = Cursors.Default
        Me.Activate()
        ' Read again when shown: Restore Archive sets IsReindex after making the form.
        IsAutoRun = IsReindex
        ChShutDown.Visible = Not IsAutoRun
        BtStart.Visible = Not IsAutoRun
        If IsAutoRun Then
            Me.Refresh()
            RunReindex()
        Else
            BtStart.Focus()
        End If
    End Sub

#Region " Progress "

    ''' <summary>
    ''' Progress of the current step, nValue of nMax.
    ''' </summary>
    Public Sub ProgBarRefresh(ByVal nValue As Integer, ByVal nMax As Integer)
        If nMax < 1 Then nMax = 1
        If nValue < 0 Then nValue = 0
        If nValue > nMax Then nValue = nMax
        PrBar.Maximum = nMax
        PrBar.Value = nValue
        ' Drawn at most 20 times a second: some callers report every field of every table.
        If Math.Abs((Date.Now - LastRefresh).TotalMilliseconds) < 50 Then Return
        LastRefresh = Date.Now
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Shows the table list with its new status texts.
    ''' </summary>
    Public Sub FormRefresh()
        Grid1.Refresh()
        LbTable.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub _StepDone(ByVal nRow As Integer)
        If PrBarAll.Value < PrBarAll.Maximum Then PrBarAll.Value += 1
        If nRow < Grid1.RowCount Then Grid1.SelectRow(nRow)
        FormRefresh()
    End Sub

#End Region

    ''' <summary>
    ''' True when every table was checked, changed and reindexed without error.
    ''' </summary>
    Public Function RunReindex() As Boolean
        Dim i As Integer
        Dim IsOk As Boolean = True
        IsRunning = True
        BtStart.Enabled = False
        BtClose.Enabled = False
        ChShutDown.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' Read by DataStructure when PATIENT2's insurances move to INSURDETAILS.
        Pat2IsExist = File.Exists(DbfDataPath & "PATIENT2.DBF")
        PInsuranceIsExist = File.Exists(DbfDataPath & "INSURDETAILS.DBF")

        'Structure
        For i = 0 To dvTables.Table.Rows.Count - 1
            _SetTable(i, "Checking structure")
            If Not DS.CheckOneTable(CStr(dvTables.Table.Rows(i)("TABLENAME")), Me) Then IsOk = False
            If IsCloseZENTEVELOfficeBegin Then Exit For
            If Not DS.ModiStruOneTable(i, Me) Then IsOk = False
            _StepDone(i)
            If IsCloseZENTEVELOfficeBegin Then Exit For
        Next

        'Data
        If Not IsCloseZENTEVELOfficeBegin Then
            For i = 0 To dvTables.Table.Rows.Count - 1
                _SetTable(i, "Checking data")
                If Not DS.CheckDataOneTable(i, Me) Then IsOk = False
                _StepDone(i)
                If IsCloseZENTEVELOfficeBegin Then Exit For
            Next
        End If

        'Index files
        If Not IsCloseZENTEVELOfficeBegin Then
            Dim oReIndex As New ReIndex(dvTables)
            For i = 0 To dvTables.Table.Rows.Count - 1
                _SetTable(i, "Reindex")
                If Not oReIndex.ReindexOneTable(i, Me) Then IsOk = False
                _StepDone(i)
                If IsCloseZENTEVELOfficeBegin Then Exit For
            Next
        End If

        If Not IsCloseZENTEVELOfficeBegin Then
            LbTable.Text = "Finishing..."
            FormRefresh()
            If Not bsDiagnosisFiller.UpdateDiagnosis2009(Me) Then IsOk = False
            DS.CalcLatestPKEY()
            DS.DeleteDataBakFiles()
            DS.DeleteOldDbf()
            _SaveDataVersion()
        End If
        DM.CloseConnection()

        Me.Cursor = Cursors.Default
        IsRunning = False
        IsDone = True
        BtClose.Enabled = True
        ProgBarRefresh(100, 100)
        PrBarAll.Value = PrBarAll.Maximum
        If IsOk Then
            LbTable.Text = "Done."
        Else
            LbTable.Text = "Done with errors: see the status of the tables."
        End If

        If IsCloseZENTEVELOfficeBegin Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf IsAutoRun Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            IsShutDownStart = ChShutDown.Checked
            If IsShutDownStart Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
        Return IsOk
    End Function

    Private Sub _SetTable(ByVal nRow As Integer, ByVal sStep As String)
        LbTable.Text = sStep & ": " & CStr(dvTables.Table.Rows(nRow)("TABLENAME")).Trim
        ProgBarRefresh(0, 100)
    End Sub

    ''' <summary>
    ''' The data now has this program's structure: SYSINFO keeps the version (Main compares it at
    ''' start).
    ''' </summary>
    Private Sub _SaveDataVersion()
        If Not File.Exists(DbfDataPath & "SYSINFO.DBF") Then Return
        Try
            Using Cmd As New OleDb.OleDbCommand("update SYSINFO set DATAVER=?", DM.GetConnection)
                Cmd.Parameters.AddWithValue("?", pcVersion)
                Cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            mse("Er: DATAVER " & ex.Message)
        End Try
    End Sub

    Private Sub BtStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtStart.Click
        RunReindex()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        If IsDone Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The tables are not left half rebuilt.
        If IsRunning Then e.Cancel = True
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Grid1.DataSource = Nothing
        If Not Me.Tag Is Nothing Then Main.RF.Close(Me)
    End Sub

End Class
