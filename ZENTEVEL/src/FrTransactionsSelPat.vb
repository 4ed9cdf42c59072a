''' <summary>
''' Transactions (main menu): the patients the user may see; the chosen patient's claims open in
''' FrTransactionsClaims.
''' </summary>
Public Class FrTransactionsSelPat
    ''' <summary>
    ''' Set only at the end of GridInit. RePos checks it before resizing columns, because Resize can
    ''' fire before any columns exist, and ShowTransactions does nothing until it is True.
    ''' </summary>
    Private IsGridFilled As Boolean
    Private dvPatient As DataView

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        Text = "Transactions - Select Patient"
        SetSize(650, 495, 640, 138)
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        PcUgol.Image = IC.Ugol
        ' When LoadData returns False, the grid stays unbound, IsGridFilled stays False and
        ' ShowTransactions returns at once.
        If LoadData() Then GridInit()
        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Function LoadData() As Boolean
        ' The where clause appends SC.GetUserFilterIn directly after PATIENT2.IDPHYSPROV, so that
        ' call's result limits which patients are listed. PANNUM is selected, but no grid column
        ' shows it.
        dvPatient = DM.GetData("select PATIENT1.ID,PAN,str(val(PAN),10,0) as PANNUM,PATIENT1.LASTNAME,FIRSTNAME,_DOB,_PROVIDER," _
                             & "PI.CODE AS _INSURANCE from PATIENT1 join PATIENT2 on PATIENT1.ID=PATIENT2.ID " _
                             & "left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " _
                             & "left join INSUR PI on PINS.IDINSUR = PI.ID " _
                             & "where PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn & " order by PATIENT1.LASTNAME")
        If dvPatient Is Nothing Then Return False
        For Each tmpRow As DataRow In dvPatient.Table.Rows
            ' The left join leaves this NULL for patients with no active primary insurance.
            If TypeOf (tmpRow("_INSURANCE")) Is DBNull Then tmpRow("_INSURANCE") = ""
        Next
        Return True
    End Function

    Protected Sub GridInit()
        Grid1.TableStyles(0).MappingName = dvPatient.Table.TableName
        ' With SI.IsPAN2 the PAN column keeps its default alignment. Otherwise it gets width 60, a
        ' further 60 and right alignment.
        If SI.IsPAN2 Then Grid1.AddTextColumn("PAN", "PAN", 65) _
        Else Grid1.AddTextColumn("PAN", "PAN", 60, 60, HorizontalAlignment.Right)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 110)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 80)
        ' Width 0 hides the ID column while keeping it in the style.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.ReadOnly = True
        ' The grid shows rows in the view's sorted order. ShowTransactions therefore indexes
        ' dvPatient by CurrentRowIndex, not the underlying table.
        dvPatient.Sort = "[LASTNAME]"
        dvPatient.AllowNew = False
        dvPatient.AllowDelete = False
        Grid1.DataSource = dvPatient
        ' SelectRow(0) is skipped when the list is empty.
        If dvPatient.Count > 0 Then Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    ''' <summary>
    ''' Opens the claims of the patient on the current row.
    ''' </summary>
    Public Sub ShowTransactions()
        ' OrElse stops at the first failed test, so dvPatient, which is Nothing when LoadData
        ' failed, is never read unless the grid was filled.
        If Not IsGridFilled OrElse Grid1.CurrentRowIndex < 0 OrElse dvPatient.Count = 0 Then Return
        Dim nIdPatient As Integer = CInt(dvPatient(Grid1.CurrentRowIndex)("ID"))
        ' The full patient row is fetched again by ID. FrTransactionsClaims.LoadData reads PAN,
        ' _DOB and the full name from it, so a missing row stops here before the form is built.
        Dim rwPatient1 As DataRow = DM.Patient.GetRowById1(nIdPatient)
        If rwPatient1 Is Nothing Then Return
        ' This pairs with the WaitDelete call at the end of FrTransactionsClaims.FormNew.
        WaitShow()
        Dim oForm As New FrTransactionsClaims(nIdPatient, rwPatient1)
        RF.Run(oForm)
    End Sub

    Private Sub BtOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOpen.Click
        ShowTransactions()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ShowTransactions()
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()
        Dim _defBtHeight As Integer = BtClose.Height
        Dim y As Integer = Me.ClientSize.Height - _defBtHeight - 3
        Dim x As Integer = 5
        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width
        BtOpen.Left = Me.ClientSize.Width - BtClose.Width - BtOpen.Width - 2 * x
        BtOpen.Top = y
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - x
        BtClose.Top = y
        BxGrid.Left = x
        BxGrid.Top = x
        BxGrid.Width = Me.ClientSize.Width - 2 * x
        ' The box ends at 5 + (height - button height - 11), which is three pixels above the
        ' buttons. For example, with a height of 400 and 25-pixel buttons, the box ends at 369 and
        ' the buttons start at 372.
        BxGrid.Height = Me.ClientSize.Height - _defBtHeight - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is unbound before the view reference is cleared and the form is passed to
        ' RF.Close.
        Grid1.DataSource = Nothing
        dvPatient = Nothing
        RF.Close(Me)
    End Sub
End Class
