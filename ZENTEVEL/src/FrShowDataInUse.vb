''' <summary>
''' Shows which patients (or, for the MEDICARE type, which insurance records) reference one record,
''' chosen by a type code, an id and a display name. The three-argument constructor stores those
''' values before _New runs, because everything called during construction reads them. FormNew then
''' calls Init to set the caption and label, LoadData to fill the shared dvData view, and, only if
''' loading succeeded, GridInit to bind it and RePos to lay it out, before sizing the window.
''' TypeData picks the branch in each of these Select Case blocks; Resize events keep the layout in
''' step through RePos, and HandleDestroyed unbinds the grid.
''' </summary>
Public Class FrShowDataInUse

#Region " Constructors "

    ''' <summary>
    ''' TypeData is left Nothing here, so it matches no Case label; every Select Case falls to Case
    ''' Else, and LoadData returns False because dvData is never assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _New()
    End Sub

    ''' <summary>
    ''' The fields must be set before _New, since FormNew and everything it calls read them during
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal sTypeData As String, ByVal nIdData As Integer, ByVal sNameData As String)
        MyBase.New()
        TypeData = sTypeData
        IdData = nIdData
        NameData = sNameData
        _New()
    End Sub

    Private Sub _New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub

#End Region

#Region " Class Fields "

    ''' <summary>
    ''' Until the grid has columns, RePos must not resize them; this flag stays False whenever
    ''' LoadData fails.
    ''' </summary>
    Dim IsGridFilled As Boolean
    Dim TypeData As String
    Dim IdData As Integer
    Dim NameData As String

    ''' <summary>
    ''' Filled by LoadData, bound to Grid1 by GridInit, and unbound in FormHandleDestroyed.
    ''' </summary>
    Dim dvData As DataView

#End Region

#Region " Class Procedures "

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()
        ' Both coordinates are shifted by a value from GetRandPos.
        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()
        PcUgol.Image = IC.Ugol
        ' Init runs before loading, so the caption and label are set even when LoadData returns
        ' False.
        Init()
        ' When LoadData fails, GridInit is skipped, leaving the grid unbound and IsGridFilled
        ' False, so RePos never calls ResizeColumns.
        If LoadData() Then
            GridInit()
            IsGridFilled = True
            RePos()
        End If
        ' Setting Width and Height raises Resize, so RePos runs again at the new size; because
        ' IsGridFilled is already True, the columns are resized too. For example, INSUR gives a
        ' 500 by 389 form that cannot shrink below 370 by 170.
        Select Case TypeData
            Case "PATGROUP", "BILLTYPES"
                Me.Width = 407
                Me.Height = 389
                Me.MinimumSize = New Size(320, 170)
            Case "PHYSREF"
                Me.Width = 407
                Me.Height = 389
                Me.MinimumSize = New Size(320, 170)
            Case "PHYSPROV"
                Me.Width = 407
                Me.Height = 389
                Me.MinimumSize = New Size(320, 170)
            Case "FACILITY"
                Me.Width = 407
                Me.Height = 389
                Me.MinimumSize = New Size(370, 170)
            Case "INSUR"
                Me.Width = 500
                Me.Height = 389
                Me.MinimumSize = New Size(370, 170)
            Case "DIAGNOS"
                Me.Width = 460
                Me.Height = 389
                Me.MinimumSize = New Size(423, 170)
            Case "MEDICARE"
                Me.Width = 407
                Me.Height = 389
                Me.MinimumSize = New Size(423, 170)
            Case "MODIFIER"
                Me.Width = 407
                Me.Height = 389
                Me.MinimumSize = New Size(423, 170)
            Case "PROCCODE"
                Me.Width = 440
                Me.Height = 389
                Me.MinimumSize = New Size(440, 170)
            Case Else
                ms("Err007")
        End Select
        ' Passing False skips an immediate layout pass; control positions come from RePos rather
        ' than automatic layout.
        Me.ResumeLayout(False)
        WaitDelete()
    End Sub

    ''' <summary>
    ''' This undoes the wait cursor set in FormNew. Column 0 holds the _SELECT check box, so column
    ''' 1 is the first text column (LASTNAME, or CODE for MEDICARE). CurrentRowIndex is -1 when
    ''' there are no rows, and then the cell is left alone.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Grid1.Focus()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Each branch builds its query by concatenating IdData as plain digits and hands the text to
    ''' DM.GetData. The function returns False only when dvData is still Nothing afterward, which
    ''' includes an unrecognised type.
    ''' </summary>
    Private Function LoadData() As Boolean
        Dim dvFee As DataView
        Dim i As Integer
        Dim drvFee As DataRowView
        Dim drNew As DataRow
        Select Case TypeData
            Case "BILLTYPES"
                dvData = DM.GetData("select PATIENT1.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1 order by LASTNAME,FIRSTNAME,PAN " _
                + "where ID in (select IDPATIENT from CLAIMS where IDBILLTYPE=" + IdData.ToString + ")")
            Case "PATGROUP"
                dvData = DM.GetData("select PATIENT2.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1,PATIENT2 where IDPATGROUP=" + IdData.ToString + " " _
                + "and PATIENT1.ID=PATIENT2.ID order by LASTNAME,FIRSTNAME,PAN")
            Case "PHYSREF"
                dvData = DM.GetData("select DISTINCT PATIENT2.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1,PATIENT2 left join CLAIMS on PATIENT2.ID=CLAIMS.IDPATIENT " _
                + "where (IDPHYSREF=" + IdData.ToString + " OR CLAIMS.IDORDPROV=" + IdData.ToString + ") " _
                + "and PATIENT1.ID=PATIENT2.ID order by LASTNAME,FIRSTNAME,PAN")
            Case "PHYSPROV"
                dvData = DM.GetData("select PATIENT2.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1,PATIENT2 where IDPHYSPROV=" + IdData.ToString + " " _
                + "and PATIENT1.ID=PATIENT2.ID order by LASTNAME,FIRSTNAME,PAN")
            Case "FACILITY"
                dvData = DM.GetData("select PATIENT1.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1 order by LASTNAME,FIRSTNAME,PAN " _
                + "where ID in (select IDPATIENT from CLAIMS where IDFACILITY=" + IdData.ToString + ")")
            Case "INSUR"
                dvData = DM.GetData("select PATIENT1.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1 JOIN PATIENT2 ON PATIENT1.ID=PATIENT2.ID " _
                + "left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " _
                + "left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " _
                + "left join INSURDETAILS TINS on PATIENT1.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE " _
                + "left join INSURDETAILS IINS on PATIENT1.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE " _
                + "order by PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PAN where (PINS.IDINSUR=" + IdData.ToString + " " _
                + "or SINS.IDINSUR=" + IdData.ToString + " " _
                + "or TINS.IDINSUR=" + IdData.ToString + " " _
                + "or IINS.IDINSUR=" + IdData.ToString + ") group by 1,2,3,4")
                ' For INSUR, each fee schedule tied to the same insurance id is appended to the
                ' patient table as a pseudo-row. Its ID is 0, its name goes in LASTNAME with a
                ' prefix, and the other columns are blank. A schedule named Standard, for example,
                ' shows as "Fee Schedules: Standard".
                dvFee = DM.GetData("select ID,NAME from FEE order by NAME where IDINSUR=" + IdData.ToString)
                If Not dvFee Is Nothing Then
                    If dvFee.Count > 0 Then
                        For i = 0 To dvFee.Count - 1 Step 1
                            drvFee = dvFee(i)
                            drNew = dvData.Table.NewRow
                            drNew.Item("ID") = 0
                            drNew.Item("LASTNAME") = "Fee Schedules: " + CType(drvFee.Item("NAME"), String)
                            drNew.Item("FIRSTNAME") = ""
                            drNew.Item("PAN") = ""
                            dvData.Table.Rows.Add(drNew)
                        Next i
                    End If
                End If
            Case "DIAGNOS"
                dvData = DM.GetData("select PATIENT1.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1 order by LASTNAME,FIRSTNAME,PAN " _
                + "where ID in (select IDPATIENT from TRANSACT where IDDIAGNOS=" + IdData.ToString + " " _
                + "or IDDIAGNOS2=" + IdData.ToString + " " _
                + "or IDDIAGNOS3=" + IdData.ToString + " " _
                + "or IDDIAGNOS4=" + IdData.ToString + ")")
            Case "MEDICARE"
                dvData = DM.GetData("select INSUR.CODE,INSUR.NAME from INSUR order by CODE,NAME " _
                + "where IDMEDICARE=" + IdData.ToString)
            Case "MODIFIER"
                dvData = DM.GetData("select PATIENT1.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1 order by LASTNAME,FIRSTNAME,PAN " _
                + "where ID in (select IDPATIENT from TRANSACT where IDMODIF1=" + IdData.ToString + " " _
                + "or IDMODIF2=" + IdData.ToString + " " _
                + "or IDMODIF3=" + IdData.ToString + " " _
                + "or IDMODIF4=" + IdData.ToString + ")")
                ' For MODIFIER, the insurance records tied to the modifier are appended the same
                ' way, with the trimmed name and code combined. NAME "Plan X  " with CODE "P7"
                ' becomes "Insurance: Plan X (P7)".
                dvFee = DM.GetData("select ID,CODE,NAME from INSUR order by NAME where IDMODIF=" + IdData.ToString)
                If Not dvFee Is Nothing Then
                    If dvFee.Count > 0 Then
                        For i = 0 To dvFee.Count - 1 Step 1
                            drvFee = dvFee(i)
                            drNew = dvData.Table.NewRow
                            drNew.Item("ID") = 0
                            drNew.Item("LASTNAME") = "Insurance: " + CType(drvFee.Item("NAME"), String).Trim() + " (" + CType(drvFee.Item("CODE"), String).Trim() + ")"
                            drNew.Item("FIRSTNAME") = ""
                            drNew.Item("PAN") = ""
                            dvData.Table.Rows.Add(drNew)
                        Next i
                    End If
                End If
            Case "PROCCODE"
                dvData = DM.GetData("select PATIENT1.ID,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.PAN " _
                + "from PATIENT1 order by LASTNAME,FIRSTNAME,PAN " _
                + "where ID in (select IDPATIENT from TRANSACT where IDPROCCODE=" + IdData.ToString + ")")
            Case Else
                ms("Err005")
        End Select
        If dvData Is Nothing Then Return False
        ' The check-box column is added after any pseudo-rows, so this loop sets every row,
        ' patient or not, to False.
        dvData.Table.Columns.Add("_SELECT", GetType(System.Boolean))
        For Each drData As DataRow In dvData.Table.Rows
            drData.Item("_SELECT") = False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The mapping name must equal the bound table's name, or the columns added to table style 0
    ''' are not applied. _SELECT is added first so it is column 0, which FormShown relies on.
    ''' </summary>
    Protected Sub GridInit()
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName
        Grid1.AddBoolColumn("_SELECT", "", 0, False)
        Select Case TypeData
            Case "PATGROUP", "BILLTYPES"
                Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                ' A plain LASTNAME sort puts the prefixed pseudo-rows of INSUR and MODIFIER
                ' alphabetically among the patient names rather than in a separate group.
                dvData.Sort = "[LASTNAME]"
            Case "PHYSREF"
                Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case "PHYSPROV"
                Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case "FACILITY"
                Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case "INSUR"
                Grid1.AddTextColumn("LASTNAME", "Last Name/Fee Schedule", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case "DIAGNOS"
                Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case "MEDICARE"
                Grid1.AddTextColumn("CODE", "Code", 95, 1000)
                Grid1.AddTextColumn("NAME", "Name", 80, 1000)
                ' The MEDICARE query returns only CODE and NAME, so that branch binds those
                ' columns and sorts by CODE.
                dvData.Sort = "[CODE]"
            Case "MODIFIER"
                Grid1.AddTextColumn("LASTNAME", "Last Name/Insurance", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case "PROCCODE"
                Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                Grid1.AddTextColumn("PAN", "PAN", 65)
                dvData.Sort = "[LASTNAME]"
            Case Else
                mse("Er006")
        End Select
        ' ID is added after the type-specific columns for every type, so it is always the last
        ' grid column.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.IsUseShiftSelectMode = False
        Grid1.IsUseSelectMode = False
        ' ReadOnly, together with AllowNew and AllowDelete turned off on the view, keeps the grid
        ' display-only; rows cannot be added, removed or edited through it.
        Grid1.ReadOnly = True
        dvData.AllowNew = False
        dvData.AllowDelete = False
        Grid1.DataSource = dvData
        ' Row 0 here is the first row in the sorted view, not the first row returned by the query.
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    ''' <summary>
    ''' The caption and label text are chosen by TypeData, with NameData inserted into the label.
    ''' </summary>
    Private Sub Init()
        Select Case TypeData
            Case "BILLTYPES"
                Me.Text = "Billing Types in use"
                Label1.Text = "Billing type " + NameData + " used by Patients:"
            Case "PATGROUP"
                Me.Text = "Patient Groups in use"
                Label1.Text = "Group " + NameData + " used by Patients:"
            Case "PHYSREF"
                Me.Text = "Referring data in use"
                Label1.Text = "Referring " + NameData + " data used by Patients:"
            Case "PHYSPROV"
                Me.Text = "Provider data in use"
                Label1.Text = "Provider " + NameData + " data used by Patients:"
            Case "FACILITY"
                Me.Text = "Facility data in use"
                Label1.Text = "Facility " + NameData + " data used by Patients (Claims):"
            Case "INSUR"
                Me.Text = "Insurance data in use"
                Label1.Text = "Insurance " + NameData + " data used by Patients and Fee Schedules:"
            Case "DIAGNOS"
                Me.Text = "Diagnosis data in use"
                Label1.Text = "Diagnosis " + NameData + " data used by Patients (Claims):"
            Case "MEDICARE"
                ' The two flags are checked in turn. If both are set, the Clearinghouse text wins
                ' because it is assigned second; if neither is set, the caption and label keep
                ' their designer text.
                If LC.EnbElectronicMedicare Then
                    Me.Text = "Medicare data in use"
                    Label1.Text = "Medicare " + NameData + " data used by Insurance:"
                End If
                If LC.EnbElectronicClearinghouse Then
                    Me.Text = "Clearinghouse data in use"
                    Label1.Text = "Clearinghouse " + NameData + " data used by Insurance:"
                End If
            Case "MODIFIER"
                Me.Text = "Modifier data in use"
                Label1.Text = "Modifier " + NameData + " data used by Patients (Claims) and Insurance:"
            Case "PROCCODE"
                Me.Text = "Procedure data in use"
                Label1.Text = "Procedure " + NameData + " data used by Patients (Claims):"
            Case Else
                mse("Er004")
        End Select
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' Everything is placed from ClientSize. The close button and the corner picture sit at the
    ''' bottom right, the group box fills the space above the button, and the grid sits inside the
    ''' box. With a client height of 350 and a 23-pixel button, the button's Top is 324 and the box
    ''' is 316 high, which makes the grid 306 high.
    ''' </summary>
    Public Overrides Sub RePos()
        Dim V As Integer
        Dim H As Integer
        Me.SuspendLayout()

        V = ClientSize.Height - BtClose.Height - 3
        H = 5

        ' pcUgol
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        ' btClose
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = V

        BxGrid1.Left = 5
        BxGrid1.Top = 5
        BxGrid1.Width = ClientSize.Width - 10
        BxGrid1.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid1.Width - 10
        Grid1.Height = BxGrid1.Height - 10

        ' Before GridInit has run, the grid has no columns to resize.
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If

        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Setting DataSource to Nothing drops the grid's binding to dvData when the window handle goes
    ''' away.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Grid1.DataSource = Nothing
    End Sub

#End Region

End Class
