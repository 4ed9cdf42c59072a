''' <summary>
''' Builds a one-patient notes report from the names, PAN and note text passed in RptParams, then
''' shows it as a preview. RunReport calls CreateReportImage, which sets the column positions,
''' creates the RepSys, adds the first page and draws the header and then the note body; ShowReport
''' then previews it. CurY is the vertical cursor they share: Print_PageHeader resets it to 120, and
''' Print_FileNotes moves it down 20 per row. Once CurY passes 950, Print_FileNotes adds a page,
''' bumps CurPage and redraws the header.
''' </summary>
Public Class RptPatEditNote
    Implements IDisposable

    ''' <summary>
    ''' Holds the values the report prints; RepType defaults to "PATEXT", and Dispose only
    ''' suppresses finalization.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "PATEXT"
        Public PAN As String
        Public FirstName As String
        Public LastName As String
        Public Notes As String
        Public MI As String

        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub

    End Class

    'Fields
    Public WithEvents RepSys As RepSys
    Private Params As RptParams

    Private CurPage As Int32 = 0
    Private CurY As Int32
    ''' <summary>
    ''' Label columns (LnX) and data columns (DnX) get their values in CreateReportImage.
    ''' </summary>
    Private LnX1, LnX2, LnX3 As Int32
    Private DnX1, DnX2 As Int32

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    'Public Functions
    Public Sub RunReport()
        If Not CreateReportImage() Then Return
        ShowReport()
        Dispose()
    End Sub

    'Private Subs
    Private Sub Print_PageHeader()

        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & CurPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, PrintDate, "L", "3")
        RepSys.AddText(200, 700, 30, "Patient Notes", "C", "1")

        ' Body rows begin at 120, and every new page resets to this value.
        CurY = 120

    End Sub

    Private Sub Print_FileNotes()
        RepSys.AddText(LnX1, DnX1, CurY, "Last Name:", "L", "2")
        RepSys.AddText(DnX1 + 10, LnX2, CurY, Params.LastName, "L", "3")

        RepSys.AddText(LnX2, DnX2, CurY, "First Name:", "L", "2")
        RepSys.AddText(DnX2 + 10, LnX3, CurY, Params.FirstName, "L", "3")

        ' The MI pair is placed relative to LnX3 (540), so the label spans 590 to 610 and the
        ' value starts at 615.
        RepSys.AddText(LnX3 + 50, LnX3 + 70, CurY, "MI:", "L", "2")
        RepSys.AddText(LnX3 + 75, 800, CurY, Params.MI, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, DnX1, CurY, "PAN:", "L", "2")
        RepSys.AddText(DnX1 + 10, 700, CurY, Params.PAN, "L", "3")

        CurY += 80
        RepSys.AddText(LnX1, DnX1 + 50, CurY, "FILE NOTES AS OF", "C", "2")
        RepSys.AddText(DnX1 + 60, 700, CurY, PrintDate, "L", "3")

        CurY += 30
        Dim StrRes As String = ""
        Dim StrTemp As String = Params.Notes
        StrTemp &= " "

        Do While StrTemp.Length > 0
            StrRes = GetStringForPrint(StrTemp, FN.FnArial10, 650, True)

            ' If the fitted piece is the whole remainder, the loop ends; otherwise the fitted
            ' prefix is cut off the remainder.
            If StrRes.Length = StrTemp.Length Then
                StrTemp = ""
            Else
                StrTemp = StrTemp.Substring(StrRes.Length)
            End If

            ' Only the text before the first line feed is printed. The rest goes back in front of
            ' the remainder to be fitted again, so each embedded line break starts a new row.
            If StrRes.Contains(vbLf) Then
                Dim StrLine, Dop As String
                Dim Position As Int32 = StrRes.IndexOf(vbLf)

                Dop = StrRes.Substring(Position + 1)
                StrLine = StrRes.Substring(0, Position)

                StrTemp = Dop & StrTemp
                RepSys.AddText(70, 800, CurY, StrLine, "L", "3")
            Else
                RepSys.AddText(70, 900, CurY, StrRes, "L", "3")
            End If

            CurY += 20

            ' The check runs after the row is placed, so a row can sit at Y 960 before the break.
            If CurY > 950 Then
                CurPage += 1
                RepSys.AddPage()
                Print_PageHeader()
            End If

        Loop

    End Sub

    Private Sub Print_Init()
        RepSys = New RepSys("PatEditNotes")
    End Sub

    Private Function CreateReportImage() As Boolean

        WaitShow()

        ' The columns come out as 50, 125, 295, 370 and 540: label width 75, data width 170.
        LnX1 = 50
        DnX1 = LnX1 + 75
        LnX2 = DnX1 + 170
        DnX2 = LnX2 + 75
        LnX3 = DnX2 + 170

        Print_Init()
        CurPage += 1
        RepSys.AddPage()

        Print_PageHeader()
        Print_FileNotes()

        ' This always returns True, so RunReport always goes on to the preview.
        Return True

    End Function

    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    'Dispose
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
