' Lets the user pick a printer, a paper size, a report type and a saved settings entry for that
' report type, and stores the printer choice when the form closes. FormNew fills the combos in a
' fixed order and sets IsLoaded before the first paper load, because the paper list depends on the
' printer already chosen. Changing the report reloads its saved settings and re-runs SetControls,
' which enables buttons by report type. The PrinterGetDef flag is shared by the printer and
' default-printer handlers so that an automatic uncheck does not overwrite the printer choice.
Option Strict Off
Option Explicit On
Imports nPS = System.Drawing.Printing
Public Class FrReportsSetup
    Inherits ZENTEVEL.bsFormRf

	Public Sub New()
		MyBase.New()
        InitializeComponent()
        FormNew()
	End Sub

    ''' <summary>
    ''' Holds the first SysInfo row read when the default-printer box is unchecked; no other method
    ''' reads it.
    ''' </summary>
    Dim rw As DataRowView
    ''' <summary>
    ''' True by default; CmPrinter_SelectedIndexChanged clears it for a single CheckedChanged event,
    ''' and that handler sets it back to True.
    ''' </summary>
    Private PrinterGetDef As Boolean = True
    Private Sub FormNew()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Text = "Reports Setup"
        TxYTD.Value = Main.SI.YTD

        LoadCmPrinter()
        LoadCmReport()
        LoadCmSavedSettings()
        ' SetControls must run after LoadCmSavedSettings, since it reads which saved-settings row
        ' is selected.
        SetControls()
        ' Until this line LoadCmPaper returns at once, so any paper load set off while the printer
        ' list is filled does nothing, and the explicit call below loads the papers for the chosen
        ' printer.
        IsLoaded = True
        LoadCmPaper()
        Main.WaitDelete()
    End Sub
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Resets the wait cursor that FormNew set.
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmPrinter.Focus()
    End Sub
    Private Sub SetControls()
        ' Row 1 of CmSavedSettings is the "Default" entry (id -1) added by LoadCmSavedSettings, so
        ' Edit and Delete are enabled only when a row after it is selected. Only the 1500 and
        ' UB-04 forms get the calibration page button.
        Select Case CmReport.TextId
            Case "1500FORM"
                If CmSavedSettings.SelectedRow > 1 Then
                    Me.BtSmDelete.Enabled = True
                    Me.BtSmEdit.Enabled = True
                Else
                    Me.BtSmDelete.Enabled = False
                    Me.BtSmEdit.Enabled = False
                End If
                Me.BtSmAdd.Enabled = True
                CmSavedSettings.Enable()
                BtPrintCalPage.Enabled = True
            Case "UB04"
                If CmSavedSettings.SelectedRow > 1 Then
                    Me.BtSmDelete.Enabled = True
                    Me.BtSmEdit.Enabled = True
                Else
                    Me.BtSmDelete.Enabled = False
                    Me.BtSmEdit.Enabled = False
                End If
                Me.BtSmAdd.Enabled = True
                CmSavedSettings.Enable()
                BtPrintCalPage.Enabled = True
            Case "STATEMENTS"
                If CmSavedSettings.SelectedRow > 1 Then
                    Me.BtSmDelete.Enabled = True
                    Me.BtSmEdit.Enabled = True
                Else
                    Me.BtSmDelete.Enabled = False
                    Me.BtSmEdit.Enabled = False
                End If
                Me.BtSmAdd.Enabled = True
                CmSavedSettings.Enable()
                BtPrintCalPage.Enabled = False
            Case Else
                Me.BtSmAdd.Enabled = False
                Me.BtSmDelete.Enabled = False
                Me.BtSmEdit.Enabled = False
                CmSavedSettings.Disable()
                BtPrintCalPage.Enabled = False

        End Select
    End Sub


    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Dim fi As New FileIni
        ' When the box is checked, the printer name and the paper index go to both the INI file
        ' and ApplicationDm; otherwise both are cleared, so no stored default remains.
        If ChDefPrinter.Checked Then
            fi.LoadINI(Main.IniFilePath & Main.IniFile)
            fi.SetValue("DEFPRINT", CmPrinter.Text)
            fi.SetValue("PAGPRINT", CmPaper.SelectedIndex.ToString)
            fi.SaveINI(Main.IniFilePath & Main.IniFile)
            ApplicationDm.setPrinterName(Me.CmPrinter.Text)
            ApplicationDm.setPrinterPage(CmPaper.SelectedIndex.ToString)
        Else
            fi.LoadINI(Main.IniFilePath & Main.IniFile)
            fi.SetValue("DEFPRINT", "")
            fi.SetValue("PAGPRINT", "")
            fi.SaveINI(Main.IniFilePath & Main.IniFile)
            ApplicationDm.setPrinterName("")
            ApplicationDm.setPrinterPage("")
        End If

        ' SI takes the printer only when a name is shown and a paper size is selected; otherwise
        ' it keeps its previous values.
        If CmPrinter.Text.Trim.Length > 0 And CmPaper.SelectedIndex > -1 Then
            SI.DefPrinterName = CmPrinter.Text
            SI.DefPrinterPage = CmPaper.SelectedIndex
        End If

        SI.YTD = TxYTD.Value
        SI.SaveData()

        Me.Close()
    End Sub

    Private Sub CmReport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmReport.SelectedIndexChanged
        LoadCmSavedSettings()
        SetControls()
    End Sub

    Private Sub CmSavedSettings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmSavedSettings.SelectedIndexChanged
        SetControls()
    End Sub

    Private Sub BtRepAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmAdd.Click
        ' An id of 0 opens the editor for a new entry; the editor reports the saved id through
        ' CurID.
        Dim id As Integer = 0
        Dim repType As String
        repType = CmReport.TextId
        Select Case CmReport.TextId
            Case "1500FORM"
                Dim fr As New FrReportSetupEdit1500Form(id, repType)
                fr.ShowDialog()
                id = fr.CurID
                fr.Dispose()
            ' UB-04 uses the same editor as the 1500 form and is told the difference through
            ' repType.
            Case "UB04"
                Dim fr As New FrReportSetupEdit1500Form(id, repType)
                fr.ShowDialog()
                id = fr.CurID
                fr.Dispose()
            Case "STATEMENTS"
                Dim fr As New FrRepSetEditStatements(id, repType)
                fr.ShowDialog()
                id = fr.CurID
                fr.Dispose()
        End Select
        ' If the id is still 0, for example because the editor returned 0, the list is not
        ' reloaded.
        If id > 0 Then
            LoadCmSavedSettings()
            CmSavedSettings.SelectRowById(id)
        End If
    End Sub

    Private Sub BtRepDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmDelete.Click
        Dim r As Integer
        Dim s As String
        s = CmSavedSettings.Text.Trim
        ' The "Default" entry has id -1, so this guard keeps it from being deleted.
        Dim i As Integer = CmSavedSettings.Value
        If i > 0 Then
            r = MsgBox("Delete Report: " & s & " ?", CStl(292), "Delete Settings")
            If r = C_MB_YES Then
                Main.DM.RepSet.DeleteRowById(i)
                LoadCmSavedSettings()
                ' After a delete the list is reloaded and selection falls back to the "Default"
                ' row.
                CmSavedSettings.SelectRow(1)
            End If
        End If
    End Sub

    Private Sub BtRepEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmEdit.Click
        ' Edit passes the selected row's id, so the editor opens that entry instead of a new one.
        Dim repID As Integer = CmSavedSettings.Value
        Dim repType As String
        repType = CmReport.TextId
        Select Case CmReport.TextId
            Case "1500FORM"
                Dim fr As New FrReportSetupEdit1500Form(repID, repType)
                fr.ShowDialog()
                repID = fr.CurID
                fr.Dispose()
            Case "UB04"
                Dim fr As New FrReportSetupEdit1500Form(repID, repType)
                fr.ShowDialog()
                repID = fr.CurID
                fr.Dispose()
            Case "STATEMENTS"
                Dim fr As New FrRepSetEditStatements(repID, repType)
                fr.ShowDialog()
                repID = fr.CurID
                fr.Dispose()
        End Select
        If repID > 0 Then
            LoadCmSavedSettings()
            CmSavedSettings.SelectRowById(repID)
        End If
    End Sub

    Private Sub BtPrintCalPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrintCalPage.Click
        Select Case CmReport.TextId
            Case "1500FORM"
                ' The on-screen printer and paper are copied to SI before printing the calibration
                ' page, the same way BtClose_Click does.
                If CmPrinter.Text.Trim.Length > 0 And CmPaper.SelectedIndex > -1 Then
                    SI.DefPrinterName = CmPrinter.Text
                    SI.DefPrinterPage = CmPaper.SelectedIndex
                End If
                Dim pp As New PrintCalibrationPage(1008)
                pp.Print()
            Case "UB04"
                If CmPrinter.Text.Trim.Length > 0 And CmPaper.SelectedIndex > -1 Then
                    SI.DefPrinterName = CmPrinter.Text
                    SI.DefPrinterPage = CmPaper.SelectedIndex
                End If
                Dim pp As New PrintCalibrationPage(1024)
                pp.Print()
            Case Else
                mse("")
        End Select
    End Sub

    Private Sub CmPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmPrinter.SelectedIndexChanged
        LoadCmPaper()
        ' Picking the application's stored printer ticks the box. Picking any other printer clears
        ' PrinterGetDef first, so this automatic uncheck does not make ChDefPrinter_CheckedChanged
        ' overwrite the user's choice.
        If CmPrinter.Text = ApplicationDm.cPrinterName Then
            ChDefPrinter.Checked = True
        Else
            PrinterGetDef = False
            ChDefPrinter.Checked = False
        End If
    End Sub

    Private Sub ChDefPrinter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChDefPrinter.CheckedChanged
        ' Only an uncheck done by the user reaches this branch: the printer text is reset to
        ' DEFPRN from the first SysInfo row, or to an empty string if the table has no rows.
        If PrinterGetDef Then
            If Not ChDefPrinter.Checked Then
                Dim dv As DataView = Nothing
                Dim prnName As String = ""
                dv = Main.DM.SysInfo.GetDataView()
                If dv.Table.Rows.Count <> 0 Then
                    rw = dv(0)
                    prnName = CStr(rw("DEFPRN")).Trim
                End If

                CmPrinter.Text = prnName
            End If
        End If
        PrinterGetDef = True
    End Sub

    Private Sub LoadCmPrinter()
        CmPrinter.Clear()
        ' Each printer's id is its position in the installed-printers list, from 0 to Count minus
        ' 1.
        Dim i As Integer, j As Integer, prnSet As New nPS.PrinterSettings
        j = nPS.PrinterSettings.InstalledPrinters.Count
        For i = 0 To j - 1
            CmPrinter.Add(i, nPS.PrinterSettings.InstalledPrinters.Item(i).ToString.Trim, "")
        Next
        ' The stored SI printer is selected by name if one is set; otherwise the first installed
        ' printer is selected, and with no printers nothing is selected.
        If SI.DefPrinterName.Trim.Length > 0 Then
            CmPrinter.SelectRow(SI.DefPrinterName)
        ElseIf j > 0 Then
            CmPrinter.SelectedIndex = 0
        End If
        ' The default box is unticked when ApplicationDm has no stored printer name.
        If ApplicationDm.cPrinterName = "" Then
            ChDefPrinter.Checked = False
        End If

    End Sub
    Private Sub LoadCmPaper()
        If Not IsLoaded Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        CmPaper.Clear()
        Dim i As Integer, j As Integer, prnSet As New nPS.PrinterSettings
        ' Paper sizes are read from the printer named in CmPrinter, so the list changes whenever
        ' the printer does.
        prnSet.PrinterName = CmPrinter.Text
        j = prnSet.DefaultPageSettings.PrinterSettings.PaperSizes.Count
        For i = 0 To j - 1
            CmPaper.Add(i, prnSet.DefaultPageSettings.PrinterSettings.PaperSizes.Item(i).PaperName, "")
        Next
        If j > 0 Then
            ' The stored paper is a position in the list, not a name. With 5 paper sizes, a stored
            ' value of 2 selects entry 2, while a stored value of 7 falls back to entry 0.
            If CmPaper.Count > SI.DefPrinterPage Then
                CmPaper.SelectedIndex = SI.DefPrinterPage
            ElseIf CmPaper.Count > 0 Then
                CmPaper.SelectedIndex = 0
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub LoadCmReport()
        CmReport.Clear()
        ' The third argument is the TextId that SetControls, the button handlers and the REPSET
        ' query switch on; row 1, the 1500 form, is selected first.
        CmReport.Add(1, "HCFA 1500 form", "1500FORM")
        CmReport.Add(2, "Statements", "STATEMENTS")
        CmReport.Add(3, "UB-04 form", "UB04")
        CmReport.SelectRow(1)
    End Sub
    Private Sub LoadCmSavedSettings()
        Dim DV As DataView
        ' Loads the saved entries whose TYPE matches the current report's TextId.
        DV = Main.DM.GetData("select * from REPSET order by NAME " & _
        " where alltrim(TYPE)=='" & CmReport.TextId & "'")
        CmSavedSettings.Clear()
        ' A fixed "Default" entry with id -1 always comes first, ahead of the saved rows, and is
        ' selected after every reload.
        CmSavedSettings.Add(-1, "Default", "")
        Dim i As Integer
        For i = 0 To DV.Table.Rows.Count - 1
            CmSavedSettings.Add(CType(DV.Table.Rows(i).Item("ID"), Integer), CType(DV.Table.Rows(i).Item("NAME"), String), "")
        Next
        CmSavedSettings.SelectRow(1)
    End Sub
    ''' <summary>
    ''' Overrides the base form's repositioning hook and does nothing.
    ''' </summary>
    Public Overrides Sub RePos()

    End Sub

End Class
