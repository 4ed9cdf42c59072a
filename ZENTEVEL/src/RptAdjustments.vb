''' <summary>
''' Lets the user pick a date range, a provider and one insurance or all insurances, then builds and
''' previews an adjustments report. The form loads saved parameters from Main.RP into its controls
''' when it is created. On OK it validates them, writes them back into the same RptParams object,
''' saves that object, and hands it to RptAdjustments. RptAdjustments loads data through
''' RptAdjustmentsData and draws pages through RepSys, moving a shared vertical cursor (CurY) and
''' page counter (CurPage) and starting a new page once CurY passes 950. The column positions must
''' be set before any table row is drawn.
''' </summary>
Public Class FrRptAdjustments
    Inherits bsFormRf

    ''' <summary>
    ''' Filled by LoadData during construction and updated by SaveData. The report receives this
    ''' same object and, in all-insurances mode, overwrites its insurance id and name.
    ''' </summary>
    Private Params As RptAdjustments.RptParams


    Public Sub New()
        Me.InitializeComponent()
        Me.FormNew()
    End Sub

    ''' <summary>
    ''' Both combos are configured before ReloadData, and LoadData runs after both reloads, so the
    ''' saved ids are assigned to combos that already hold their lists. The wait cursor set here is
    ''' reset in Form_Shown.
    ''' </summary>
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.CmProvider.AllowEmptyValue = False
        Me.CmInsurance.AllowEmptyValue = False
        ' Adds an "All Insurances" entry to the list. SaveData recognises this choice by comparing
        ' the value with Main.C_ID_ALLPROVIDERS.
        Me.CmInsurance.AllProvidersString = "All Insurances"
        Me.CmInsurance.AllowAllProviders = True
        Me.CmInsurance.ReloadData()
        Me.CmProvider.ReloadData()
        Me.LoadData()
        Main.WaitDelete()
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Me.TxFrom.Focus()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The wait indicator is shown first and removed on each early exit. When the report runs, its
    ''' own ShowReport or no-data branch removes it.
    ''' </summary>
    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        Main.WaitShow()
        If Me.CheckData() = False Then Main.WaitDelete() : Exit Sub

        Me.Cursor = Cursors.WaitCursor
        If Me.SaveData() = False Then Main.WaitDelete() : Exit Sub

        ' Leaving the Using block disposes the report, which clears and disposes its loaded data
        ' once the preview call returns.
        Using Report As New RptAdjustments(Me.Params)
            Call Report.RunReport()
        End Using
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    ''' <summary>
    ''' Equal dates pass; only FROM later than TO is rejected. A provider value of zero or below
    ''' counts as no selection.
    ''' </summary>
    Private Function CheckData() As Boolean

        If Me.TxFrom.Value > Me.TxTo.Value Then
            MsgBox("TO date must be greater than or equal to FROM date")
            Me.TxFrom.Focus()
            Return False
        End If

        If Me.CmProvider.Value <= 0 Then
            MsgBox("Please select Provider.")
            Me.CmProvider.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub LoadData()
        Me.Params = Main.RP.LoadRptAdjustmentsParams

        Me.TxFrom.Value = Me.Params.ReportFrom
        Me.TxTo.Value = Me.Params.ReportTo
        Me.CmProvider.Value = Me.Params.IdProvider
        Me.CmInsurance.Value = Me.Params.IdInsurance

    End Sub

    ''' <summary>
    ''' isAllInsurances is only ever set to True here. For a single insurance, its display name is
    ''' read from the combo so the report can show it.
    ''' </summary>
    Private Function SaveData() As Boolean

        Me.Params.ReportFrom = Me.TxFrom.Value
        Me.Params.ReportTo = Me.TxTo.Value
        Me.Params.IdProvider = Me.CmProvider.Value
        Me.Params.IdInsurance = Me.CmInsurance.Value
        If Me.CmInsurance.Value = Main.C_ID_ALLPROVIDERS Then
            Me.Params.isAllInsurances = True
        Else
            Me.Params.InsuranceName = Me.CmInsurance.GetDescriptionById(Me.CmInsurance.Value)
        End If

        Main.RP.SaveRptAdjustmentsParams(Me.Params)

        Return True
    End Function

End Class


Public Class RptAdjustments
    Implements IDisposable
    ''' <summary>
    ''' Report parameters, saved and restored between runs. A new instance has Main.C_ID_INVALID
    ''' ids, both dates set to today and an empty insurance name. Dispose does no work beyond
    ''' suppressing finalization.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "ADJUSTMENTS"
        Public IdProvider As Integer
        Public IdInsurance As Integer
        Public ReportFrom As Date
        Public ReportTo As Date
        Public isAllInsurances As Boolean = False
        Public InsuranceName As String

        Public Sub New()
            Me.IdProvider = Main.C_ID_INVALID
            Me.IdInsurance = Main.C_ID_INVALID
            Me.ReportFrom = Date.Today
            Me.ReportTo = Date.Today
            Me.InsuranceName = ""
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub

    End Class

    Private Params As RptParams
    Private RepSys As RepSys
    ''' <summary>
    ''' CurY is the vertical drawing cursor. Each Print_ method draws at CurY and then moves it
    ''' down, and Print_PageHeader resets it to 130.
    ''' </summary>
    Private CurPage As Integer = 0
    Private CurY As Integer
    ''' <summary>
    ''' In all-insurances mode this stays True until some insurance returns data. ShowReport uses it
    ''' to tell that nothing was printed.
    ''' </summary>
    Private IsFirstPageHeader As Boolean = True
    ''' <summary>
    ''' LnX values are column border x positions. DnX values are the matching text start positions,
    ''' 5 units to the right of each border.
    ''' </summary>
    Private LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7 As Integer
    Private DnX1, DnX2, DnX3, DnX4, DnX5, DnX6 As Integer
    Private oData As RptAdjustmentsData

    Public Sub New(ByVal oParams As RptParams)
        Me.Params = oParams
    End Sub

    Public Sub RunReport()
        If Me.Params.isAllInsurances = True Then
            ' Layout example: borders at 50, 105, 235, 435, 525, 705 and 800, giving text starts
            ' at 55, 110, 240, 440, 530 and 710. CreateReportImage sets the same values.
            Me.LnX1 = 50
            Me.LnX2 = LnX1 + 55
            Me.LnX3 = LnX2 + 130
            Me.LnX4 = LnX3 + 200
            Me.LnX5 = LnX4 + 90
            Me.LnX6 = LnX5 + 180
            Me.LnX7 = 800

            Me.DnX1 = LnX1 + 5
            Me.DnX2 = LnX2 + 5
            Me.DnX3 = LnX3 + 5
            Me.DnX4 = LnX4 + 5
            Me.DnX5 = LnX5 + 5
            Me.DnX6 = LnX6 + 5

            ' A single RepSys and its first page are created before the loop, so all insurances
            ' share the same pages one after another.
            Me.Print_Init()
            Me.CurPage += 1
            Me.RepSys.AddPage()


            Dim dv As DataView = Main.DM.GetData("select ID,NAME,CODE from INSUR order by CODE")
            If dv IsNot Nothing Then
                If dv.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To dv.Count - 1
                        ' Params is changed for each INSUR row so that LoadData receives this
                        ' insurance's id and its display name "NAME (CODE)".
                        Me.Params.IdInsurance = dv.Item(i)("ID")
                        Me.Params.InsuranceName = CStr(dv.Item(i)("NAME")).Trim & " (" & CStr(dv.Item(i)("CODE")).Trim & ")"
                        Me.oData = New RptAdjustmentsData
                        If Me.oData.LoadData(Me.Params) Then
                            ' The page header is drawn only for the first insurance that has data,
                            ' using that insurance's header row. Later insurances continue below
                            ' it.
                            If Me.IsFirstPageHeader = True Then
                                Me.Print_PageHeader(Me.CurPage, Me.oData.Tables(0).Rows(0))
                            End If
                            Me.IsFirstPageHeader = False
                            Me.CurY += 10
                            ' Reserves 10 units of gap plus 20 for the subtitle line. For example,
                            ' CurY 925 becomes 935, and 935 + 20 = 955 > 950, so a new page starts
                            ' and the header resets CurY to 130.
                            If Me.CurY + 20 > 950 Then
                                Me.CurPage += 1
                                Me.RepSys.AddPage()
                                Me.Print_PageHeader(Me.CurPage, Me.oData.Tables(0).Rows(0))
                            End If
                            ' SUBTITLE3 is printed here as a left-aligned heading for each
                            ' insurance, because Print_PageHeader leaves it out in this mode.
                            Me.RepSys.AddText(Me.LnX1, 700, Me.CurY, Me.oData.Tables(0).Rows(0)("SUBTITLE3"), "L", "4")
                            Me.CurY += 20
                            If Me.CreateReportImageOneInsur = False Then Return
                        End If
                    Next
                End If
            End If

        Else
            ' Single-insurance mode: if there is no data, the user is told, the wait indicator is
            ' removed, and no RepSys or preview is created.
            Me.oData = New RptAdjustmentsData
            If Me.oData.LoadData(Me.Params) = False Then
                MsgBox("There is no data to print.", , Main.C_MED)
                Main.WaitDelete()
                Exit Sub
            End If

            Me.Print_Init()

            If Me.CreateReportImage = False Then Exit Sub
        End If


        If Me.ShowReport = False Then Exit Sub
    End Sub
    ''' <summary>
    ''' Tables(0) row 0 supplies the header subtitles, Tables(1) holds one row per adjustment, and
    ''' Tables(2) row 0 holds the totals. Totals are printed only when there is at least one detail
    ''' row.
    ''' </summary>
    Private Function CreateReportImage() As Boolean
        Me.LnX1 = 50
        Me.LnX2 = LnX1 + 55
        Me.LnX3 = LnX2 + 130
        Me.LnX4 = LnX3 + 200
        Me.LnX5 = LnX4 + 90
        Me.LnX6 = LnX5 + 180
        Me.LnX7 = 800

        Me.DnX1 = LnX1 + 5
        Me.DnX2 = LnX2 + 5
        Me.DnX3 = LnX3 + 5
        Me.DnX4 = LnX4 + 5
        Me.DnX5 = LnX5 + 5
        Me.DnX6 = LnX6 + 5

        Me.CurPage += 1
        Me.RepSys.AddPage()
        Me.Print_PageHeader(Me.CurPage, oData.Tables(0).Rows(0))
        Me.Print_TableHeader()

        Dim i As Integer, rw As DataRow
        If oData.Tables(1).Rows.Count > 0 Then
            For i = 0 To oData.Tables(1).Rows.Count - 1
                rw = oData.Tables(1).Rows(i)
                Me.Print_TableDetails(rw)
            Next

            Me.CurY += 10
            Me.Print_Totals(oData.Tables(2).Rows(0))

        End If

        Return True
    End Function

    ''' <summary>
    ''' Starts no page of its own. It depends on RunReport having already set the columns and the
    ''' current page, and it prints the totals directly after the rows, with no gap.
    ''' </summary>
    Private Function CreateReportImageOneInsur() As Boolean
        Me.Print_TableHeader()
        Dim i As Integer, rw As DataRow
        If oData.Tables(1).Rows.Count > 0 Then
            For i = 0 To oData.Tables(1).Rows.Count - 1
                rw = oData.Tables(1).Rows(i)
                Me.Print_TableDetails(rw)
            Next
            Me.Print_Totals(oData.Tables(2).Rows(0))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Removes the wait indicator before any message. In all-insurances mode, if no insurance
    ''' produced data, the preview is skipped even though one empty page exists.
    ''' </summary>
    Private Function ShowReport() As Boolean
        Main.WaitDelete()
        If Me.RepSys.Pages.Count() = 0 Then
            MsgBox("There is no data to print.", , Main.C_MED)
        End If

        If Me.Params.isAllInsurances = True And Me.IsFirstPageHeader = True Then
            MsgBox("There is no data to print.", , Main.C_MED)
            Return False
        End If

        Me.RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        Me.RepSys = New RepSys("Adjustments")
    End Sub


    ''' <summary>
    ''' A page break happens only when CurY is already past 950. The box spans x 50 to 200 with
    ''' three 20-unit rows, split at x 120 into labels and right-aligned values. CurY then moves
    ''' down 70: 60 for the box plus a 10-unit gap.
    ''' </summary>
    Private Sub Print_Totals(ByVal rw As DataRow)
        If Me.CurY > 950 Then
            Me.CurPage += 1
            Me.RepSys.AddPage()
            Me.Print_PageHeader(Me.CurPage, Me.oData.Tables(0).Rows(0))
            Me.Print_TableHeader()
        End If

        Me.RepSys.AddRectangle(50, 200, Me.CurY, Me.CurY + 60, "1")
        Me.RepSys.AddLine(50, 200, Me.CurY + 20, Me.CurY + 20, "1")
        Me.RepSys.AddLine(50, 200, Me.CurY + 40, Me.CurY + 40, "1")
        Me.RepSys.AddLine(120, 120, Me.CurY + 20, Me.CurY + 60, "1")

        Me.RepSys.AddText(55, 790, Me.CurY + 2, "Totals:", "L", "4")
        Me.RepSys.AddText(55, 790, Me.CurY + 22, "Charge:", "L", "4")
        Me.RepSys.AddText(55, 790, Me.CurY + 42, "Amount:", "L", "4")
        Me.RepSys.AddText(130, 195, Me.CurY + 22, rw("CHARGE"), "R", "4")
        Me.RepSys.AddText(130, 195, Me.CurY + 42, rw("AMOUNT"), "R", "4")

        Me.CurY += 70
    End Sub


    ''' <summary>
    ''' Draws the frame from y 25 to 120 with the page number, print date, title and subtitles. CurY
    ''' is then set to 130, so content starts just below the frame.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal nPage As Integer, ByVal rw As DataRow)
        Me.RepSys.AddRectangle(50, 800, 25, 120, "1")

        Me.RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        Me.RepSys.AddText(60, 200, 95, Main.PrintDate, "L", "3")

        Me.RepSys.AddText(200, 700, 30, "Adjustments", "C", "1")
        Me.RepSys.AddText(200, 700, 55, rw("SUBTITLE1"), "C", "2")
        Me.RepSys.AddText(200, 700, 75, rw("SUBTITLE2"), "C", "2")
        If Me.Params.isAllInsurances = False Then Me.RepSys.AddText(200, 700, 95, rw("SUBTITLE3"), "C", "2")
        Me.CurY = 130
    End Sub

    ''' <summary>
    ''' A page break here repeats only the page header. The 30-unit header row holds one label per
    ''' column, and Charge and Amount are right-aligned against the next border.
    ''' </summary>
    Private Sub Print_TableHeader()
        If Me.CurY > 950 Then
            Me.CurPage += 1
            Me.RepSys.AddPage()
            Me.Print_PageHeader(Me.CurPage, Me.oData.Tables(0).Rows(0))
        End If

        Dim H1 As Integer = 30

        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX7, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX2, Me.LnX2, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + H1, "1")

        Me.RepSys.AddText(Me.DnX1, Me.DnX1 + 200, Me.CurY + 5, "Date", "L", "4")
        Me.RepSys.AddText(Me.DnX2, Me.DnX2 + 200, Me.CurY + 5, "PAN", "L", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4, Me.CurY + 5, "Patient", "L", "4")
        Me.RepSys.AddText(Me.LnX4 + 5, Me.LnX5 - 5, Me.CurY + 5, "Charge", "R", "4")
        Me.RepSys.AddText(Me.DnX5, Me.LnX6, Me.CurY + 5, "Type of Adjustment", "L", "4")
        Me.RepSys.AddText(Me.LnX6 + 5, Me.LnX7 - 5, Me.CurY + 5, "Amount", "R", "4")

        Me.CurY += H1
    End Sub

    ''' <summary>
    ''' A page break repeats both the page header and the table header before a 20-unit row. For
    ''' example, a row at CurY 940 is drawn from 940 to 960, so the next call sees 960 &gt; 950 and
    ''' starts a new page.
    ''' </summary>
    Private Sub Print_TableDetails(ByVal rw As DataRow)
        If Me.CurY > 950 Then
            Me.CurPage += 1
            Me.RepSys.AddPage()
            Me.Print_PageHeader(Me.CurPage, Me.oData.Tables(0).Rows(0))
            Me.Print_TableHeader()
        End If

        Dim H1 As Integer = 20

        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX7, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX2, Me.LnX2, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + H1, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + H1, "1")

        ' DATE is converted with CDate and formatted by Main.GetDateAsString. The other cells are
        ' passed through as they come from the row.
        Me.RepSys.AddText(Me.DnX1, 500, Me.CurY + 1, Main.GetDateAsString(CDate(rw("DATE"))), "L", "5")
        Me.RepSys.AddText(Me.DnX2, 500, Me.CurY + 1, rw("PAN"), "L", "5")
        Me.RepSys.AddText(Me.DnX3, 500, Me.CurY + 1, rw("PATIENT"), "L", "5")
        Me.RepSys.AddText(Me.DnX4, Me.LnX5 - 5, Me.CurY + 1, rw("CHARGE"), "R", "5")
        Me.RepSys.AddText(Me.DnX5, 800, Me.CurY + 1, rw("TYPE"), "L", "5")
        Me.RepSys.AddText(Me.DnX6, 795, Me.CurY + 1, rw("AMOUNT"), "R", "5")

        Me.CurY += H1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Each of the three tables is cleared before the data object is disposed. oData is then
        ' set to Nothing, so a repeated Dispose skips this block.
        If disposing Then
            If Not Me.oData Is Nothing Then
                Me.oData.Tables(2).Clear()
                Me.oData.Tables(1).Clear()
                Me.oData.Tables(0).Clear()
                Me.oData.Dispose()
                Me.oData = Nothing
            End If
        End If
    End Sub
End Class
