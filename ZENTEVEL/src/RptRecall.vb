''' <summary>
''' Builds a recall report for a set of patients as RepSys pages and shows its preview, then
''' optionally saves a letter for each patient. RunReport calls CreateReportImage, which fixes the
''' column grid and fills patient and provider data. It then draws a paged phone table, one letter
''' page per patient, or both, using CurPage and CurY as the shared page number and vertical
''' position. When the preview raises PreviewClosed, the handler releases the letter logo and, for
''' letters, offers to save each one through Word.
''' </summary>
Public Class RptRecall
    Implements IDisposable

    ''' <summary>
    ''' Options and data passed into RptRecall; ImLogo is filled by CreateReportImage from the Logo
    ''' path, and this Dispose releases nothing.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "RECALL"

        ''' <summary>
        ''' IsPhoneList and IsLetter are checked separately, so with both true the table pages come
        ''' first and the letter pages follow in the same report, continuing the page count.
        ''' </summary>
        Public IsPhoneList As Boolean = True 'list or letter
        Public IsLetter As Boolean = False 'list or letter

        ''' <summary>
        ''' In this class FromMonth and FromYear are read only by Print_PageHeader, for the "Last
        ''' Visit Before" heading.
        ''' </summary>
        Public FromMonth As Integer = Date.Today.Month 'LastVisit before old < FromMonth year
        Public FromYear As Integer = Date.Today.Year 'LastVisit before old < FromMonth year

        Public Logo As String = "" 'this is letter logo file
        ''' <summary>
        ''' Walked by index for table rows and letters, and again when saving letters after the
        ''' preview closes.
        ''' </summary>
        Public Patients As New arPatients 'patients collection
        Public ParText As New arParTexts.drParText(0)
        Public ImLogo As Image 'logo image
        Public IsLastVisit As Boolean = True
        Public IsRecall As Boolean = False
        Public RecallFrom As Date = #12/30/1899#
        Public RecallTo As Date = #12/30/1899#

        Public Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub


    End Class

    Public WithEvents RepSys As RepSys
    Dim CurPage As Integer = 0
    Dim CurY As Integer
    Dim Params As RptParams
    ''' <summary>
    ''' Kept apart from Params.ImLogo because Dispose only clears that reference, while the
    ''' PreviewClosed handler disposes the bitmap through this field.
    ''' </summary>
    Dim ImLogo As Image 'the logo loaded for the letters, released when their preview closes

    ''' <summary>
    ''' LnX1 to LnX9 are the table's vertical grid lines; DnX1 to DnX8 are the text starts, 5 units
    ''' right of each line, all set in CreateReportImage.
    ''' </summary>
    Dim LnX1 As Integer
    Dim LnX2 As Integer
    Dim LnX3 As Integer
    Dim LnX4 As Integer
    Dim LnX5 As Integer
    Dim LnX6 As Integer
    Dim LnX7 As Integer
    Dim LnX8 As Integer
    Dim LnX9 As Integer
    Dim DnX1 As Integer 'for details col
    Dim DnX2 As Integer
    Dim DnX3 As Integer
    Dim DnX4 As Integer
    Dim DnX5 As Integer
    Dim DnX6 As Integer
    Dim DnX7 As Integer
    Dim DnX8 As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    ''' <summary>
    ''' Dispose here only clears Params.ImLogo; the bitmap is disposed by the PreviewClosed handler.
    ''' </summary>
    Public Sub RunReport()
        If Not CreateReportImage() Then Exit Sub
        ShowReport()
        Me.Dispose()
    End Sub

    Private Sub Print_TableDetails(ByVal Pat As arPatients.drPatient)
        ' A page's rows start at CurY 140 (header sets 110, table header adds 30). Rows then begin
        ' at 140, 160 … 940, which is 41 rows. The row that would begin at 960 moves to a new page
        ' with both headers repeated.
        If CurY > 950 Then
            CurPage = CurPage + 1
            RepSys.AddPage()
            Print_PageHeader()
            Print_TableHeader()
        End If
        Dim HbLine As Integer = 20
        RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX2, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX3, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX4, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX5, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX6, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX7, CurY, CurY + HbLine, "1")
        RepSys.AddLineVer(LnX8, CurY, CurY + HbLine, "1")

        ' Each cell's text spans from its DnX start to 5 units before the next grid line, and CurY
        ' + 1 keeps it off the row's top border.
        RepSys.AddText(DnX1, LnX2 - 5, CurY + 1, Pat.PAN, "L", "5")
        RepSys.AddText(DnX2, LnX3 - 5, CurY + 1, Pat.FullName, "L", "5")
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 1, GetDateAsString224(Pat.DOB), "L", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, Pat.HomePhone, "L", "5")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, Pat.WorkPhone, "L", "5")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 1, Pat.CellPhone, "L", "5")
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 1, GetDateAsString224(Pat.LastVisit), "L", "5")

        CurY += HbLine
    End Sub

    Private Sub Print_PageHeader()
        RepSys.AddRectangle(50, 800, 25, 100, "1")

        ' Reads CurPage, so every caller increments it before drawing the header.
        RepSys.AddText(650, 790, 30, "Page: " & CurPage.ToString, "R", "2")

        RepSys.AddText(60, 200, 75, PrintDate, "L", "3")

        RepSys.AddText(200, 700, 30, "Recall", "C", "1")
        RepSys.AddText(200, 700, 55, "Last Visit Before: " & GetDateShortest34(Params.FromYear, Params.FromMonth), "C", "2")
        RepSys.AddText(200, 700, 75, "Patients Telephone List", "C", "2")

        ' The table header starts at 110, just below the frame that ends at 100.
        CurY = 110
    End Sub

    Private Sub Print_TableHeader()
        Dim HbLine As Integer = 30
        RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + HbLine, "1")

        ' Same separators as the data rows but 30 units tall; the header also titles the last
        ' column at DnX8.
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + HbLine, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + HbLine, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + HbLine, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + HbLine, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + HbLine, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + HbLine, "1")
        RepSys.AddLine(LnX8, LnX8, CurY, CurY + HbLine, "1")

        RepSys.AddText(DnX1, LnX2 - 5, CurY + 5, "PAN", "L", "5")
        RepSys.AddText(DnX2, LnX3 - 5, CurY + 5, "Patient", "L", "4")
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 5, "DOB", "L", "4")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 5, "Home Phone", "L", "4")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 5, "Work Phone", "L", "4")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 5, "Cell Phone", "L", "4")
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 5, "Last Visit", "L", "4")
        RepSys.AddText(DnX8, LnX9 - 5, CurY + 5, "Note", "L", "4")

        CurY += HbLine
    End Sub

    Private Sub Print_Init()
        RepSys = New RepSys("Recall")
    End Sub

    ''' <summary>
    ''' One page per patient. The provider block is at CurY 50, 70 and 90, the patient block at 170,
    ''' 190 and 210, and the greeting at 290. Body lines start at 310, each 20 apart.
    ''' </summary>
    Private Sub Print_OnePatientLetter(ByVal Pat As arPatients.drPatient)
        CurPage += 1
        RepSys.AddPage()
        CurY = 50

        If Params.ImLogo IsNot Nothing Then
            If Params.ImLogo.Width < 450 Then
                ' A narrow logo keeps its size and is right-aligned to 800; for example, a
                ' 300-wide logo starts at x 500.
                RepSys.AddImage(800 - Params.ImLogo.Width, CurY, Params.ImLogo)
            Else
                ' nHeightScaled is the bottom edge, not a height. A 900 by 300 logo gives 450 /
                ' 900 * 300 = 150, plus 50 = 200, so it fills 350..800 across and 50..200 down.
                ' CurY is not advanced, so the left-hand text shares those lines.
                Dim nHeightScaled As Integer = (450 / Params.ImLogo.Width * Params.ImLogo.Height) + CurY
                RepSys.AddImageScaled(350, 800, CurY, nHeightScaled, Params.ImLogo)
            End If
        End If

        RepSys.AddText(50, 700, CurY, Pat.Provider.FullName, "L", "2")
        CurY += 20
        RepSys.AddText(50, 700, CurY, Pat.Provider.Address1.Trim & " " & Pat.Provider.Address2.Trim, "L", "2")
        CurY += 20
        RepSys.AddText(50, 700, CurY, Pat.Provider.City.Trim & ", " & Pat.Provider.State.Trim & " " & GetZipAsString(Pat.Provider.Zip, Pat.Provider.ZipExt), "L", "2")
        CurY += 20

        CurY += 60
        RepSys.AddText(50, 700, CurY, Pat.FullName, "L", "2")
        CurY += 20
        RepSys.AddText(50, 700, CurY, Pat.Address1.Trim & " " & Pat.Address2.Trim, "L", "2")
        CurY += 20
        RepSys.AddText(50, 700, CurY, Pat.City.Trim & ", " & Pat.State.Trim & " " & GetZipAsString(Pat.Zip, Pat.ZipExt), "L", "2")
        CurY += 20

        CurY += 60
        RepSys.AddText(50, 700, CurY, "Dear " & Pat.FirstName.Trim & " " & Pat.LastName.Trim & ",", "L", "3")
        CurY += 20
        ' Body text comes from ParText.TextLines, read one line at a time with GetLinesCount and
        ' GetLine.
        Dim nLinesCnt As Integer = GetLinesCount(Params.ParText.TextLines)
        For i As Integer = 0 To nLinesCnt - 1
            Dim sLine As String = GetLine(Params.ParText.TextLines, i)
            RepSys.AddText(50, 800, CurY, sLine, "L", "3")
            CurY += 20
        Next

    End Sub

    Private Function CreateReportImage() As Boolean
        WaitShow()
        ' The grid comes out as 50, 110, 245, 315, 405, 530, 620, 690 and 800, giving column
        ' widths of 60, 135, 70, 90, 125, 90, 70 and 110.
        LnX1 = 50
        LnX2 = LnX1 + 60
        LnX3 = LnX2 + 135
        LnX4 = LnX3 + 70
        LnX5 = LnX4 + 90
        LnX6 = LnX5 + 125
        LnX7 = LnX6 + 90
        LnX8 = LnX7 + 70
        LnX9 = 800

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5
        DnX8 = LnX8 + 5

        ' Must run before any drawing, since it creates the RepSys instance every Add call uses.
        Print_Init()
        ' Both fills run before drawing, because the rows and letters read patient fields and
        ' Pat.Provider.
        Params.Patients.FillPatientsInfo()
        Params.Patients.FillProvidersInfo()
        If Params.IsPhoneList Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader()
            Print_TableHeader()
            For i As Integer = 0 To Params.Patients.Count - 1
                Print_TableDetails(Params.Patients(i))
            Next
        End If

        If Params.IsLetter Then
            ' A missing logo file gives letters with no logo. An unreadable file shows a message
            ' and the letters still print without it.
            If IsFileExist(Params.Logo) Then
                Try
                    Dim imFrame As System.Drawing.Bitmap = New System.Drawing.Bitmap(Params.Logo)
                    Params.ImLogo = imFrame
                    ImLogo = imFrame
                Catch
                    MsgBox("Invalid Logo file. An unintelligible format ignored.", MsgBoxStyle.Information, C_ZENTEVEL)
                    Params.ImLogo = Nothing
                End Try
            Else
                Params.ImLogo = Nothing
            End If

            For i As Integer = 0 To Params.Patients.Count - 1
                Print_OnePatientLetter(Params.Patients(i))
            Next
        End If
        ' Returns True for every option set, so RunReport's early exit is not taken here.
        Return True
    End Function

    Private Function ShowReport() As Boolean
        ' Pairs with the WaitShow call at the start of CreateReportImage.
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function


    Private Sub FrPreview_HandleDestroyed() Handles RepSys.PreviewClosed
        ' Disposes the shared logo bitmap once the preview no longer needs it, and clears the
        ' field so a second close does nothing.
        If ImLogo IsNot Nothing Then ImLogo.Dispose() : ImLogo = Nothing
        If Params.IsLetter Then 'show save letter messagebox, save all letters
            ' Answering No skips saving for all patients; Yes saves one letter per patient in list
            ' order.
            If MsgBox("Do you want to save letter as attachment?", MsgBoxStyle.YesNo, C_ZENTEVEL) = MsgBoxResult.No Then Exit Sub
            For i As Integer = 0 To Params.Patients.Count - 1
                Save_OnePatientLetter(Params.Patients(i))
            Next
        End If
    End Sub

    Private Sub Save_OnePatientLetter(ByVal Pat As arPatients.drPatient)
        ' A Word object is created and disposed per patient. A patient whose object cannot be
        ' created is skipped without a message, and settings are saved after each letter.
        If WM.CreateWordObject() Then
            WM.CreatePatLetter(Params, Pat)
            WM.DisposeWordObject()
            US.SaveSettings()
        End If
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Params.ImLogo = Nothing
        End If
    End Sub

End Class
