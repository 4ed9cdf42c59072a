Option Strict On
'********************************************************************
Public Class FrPatient
    Inherits bsFormRf
    '   Contains list of patients presented in the Data Grid view
    Dim dvPatient1 As DataView
    '   This value says if the Data Grid table is filled with the collection of values or not
    Dim IsGridFilled As Boolean = False
    '       This values are used to implement the Database record lock system
    '   If the value is True then the ADD button is presented on the Form
    Dim IsAddButton As Boolean = True
    '   If the value is True then the DELETE button is presented on the Form
    Dim IsDeleteButton As Boolean = True
    '       This values are used to implement the Database record lock system
    '   If the value is True then the EDIT button is presented on the Form
    Dim IsEditButton As Boolean = True
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        '   the Form is opened in Single Copy mode. In this case only 1 Form can be opened from the application.
        ' All other calls ignored.
        IsRunOneInstance = True
        ' Data is loaded in the constructor, so the wait cursor set in FormNew stays until
        ' FormShown resets it.
        FormNew()
    End Sub

#End Region

' Event handlers
#Region " Code for Form "

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        Text = "Patients Data"
        SetSize(763, 555, 675, 138)
        Left += GetRandPos()
        Top += GetRandPos()
        PcUgol.Image = IC.Ugol
        IsUseDataPatients = True
        ' If loading fails, the grid stays unbound and IsGridFilled stays False.
        If LoadData() Then
            GridInit()
        End If
        SetControls()
        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub

    '               EVENT: After form has been Shown
    '   In this routine we set the focus to the Grid
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        ' Focus on the grid lets Enter open the current patient through Grid1_KeyPress.
        Grid1.Focus()
    End Sub

    '				METHOD: SetControls (Module: Patient)
    '	INPUT:	-
    '	OUTPUT:	-
    '	RETURN:	-
    '	PURPOSE:	1. Enables/disables the buttons
    '				from "Add", "Delete", "Copy" groups
    '				for Current user;
    '				2. Changes the caption of the Edit button between
    '				Edit/View.
    Private Sub SetControls()
        '   change the button text from Edit to View if "Can Edit" right is not given
        If SC.GetRight("ENPATIENT").CanEdit = False Then BtEdit.Text = "&View"
        '   to enable/disable buttons
        BtAdd.Enabled = SC.GetRight("ENPATIENT").CanEdit
        BtCopy.Enabled = SC.GetRight("ENPATIENT").CanEdit
        BtDelete.Enabled = SC.GetRight("ENPATIENT").CanDelete
        If LC.IsDemoMode Then
            ' In demo mode, once the loaded list holds 50 or more patients, Add and Copy are
            ' disabled. The count is taken from dvPatient1, which is limited by the user's
            ' provider filter and the inactive checkbox.
            If dvPatient1.Count > 49 Then
                BtAdd.Enabled = False
                BtCopy.Enabled = False
            End If
        End If
    End Sub

    Private Sub BtCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCopy.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        Dim IDPatientCopy As Integer
        Dim RowPatient1 As DataRow
        Dim RowPatient2 As DataRow
        Dim RowPatientDef1 As DataRow
        Dim RowPatientDef2 As DataRow

        WaitShow()
        Cursor = Cursors.WaitCursor
        IDPatientCopy = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        ' ID 0 is the row read as defaults below, so only IDs above 0 are copied.
        If IDPatientCopy > 0 Then
            RowPatient1 = DM.Patient.GetRowById1(IDPatientCopy)
            RowPatient2 = DM.Patient.GetRowById2(IDPatientCopy)
            ' Each early exit must undo WaitShow and the wait cursor set above.
            If RowPatient1 Is Nothing Then
                WaitDelete()
                Cursor = Cursors.Default
                Exit Sub
            End If
            If RowPatient2 Is Nothing Then
                WaitDelete()
                Cursor = Cursors.Default
                Exit Sub
            End If

            ' The rows with ID 0 are read as defaults. After CopyRowData they seed FrPatientEdit,
            ' which opens as a new record. If any of the four rows is missing, the copy stops
            ' without a message.
            RowPatientDef1 = DM.Patient.GetRowById1(0)
            RowPatientDef2 = DM.Patient.GetRowById2(0)
            If RowPatientDef1 Is Nothing Then
                WaitDelete()
                Cursor = Cursors.Default
                Exit Sub
            End If
            If RowPatientDef2 Is Nothing Then
                WaitDelete()
                Cursor = Cursors.Default
                Exit Sub
            End If

            DM.CopyRowData(RowPatient1, RowPatient2, RowPatientDef1, RowPatientDef2)
            Dim FrEdit As New FrPatientEdit(C_NEW, IDPatientCopy, RowPatientDef1, RowPatientDef2)
            RF.Run(FrEdit)
        End If
        WaitDelete()
        Cursor = Cursors.Default
    End Sub

    '               EVENT: Click on the Find Button
    '   In this routine we:
    '   1. Call the Find class, set all needed settings to find description of Patient
    '    and use search with parameters
    Private Sub BtFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFind.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        ' These field names must match column aliases in the LoadData queries.
        FI.SetFieldsBtFind1("SSN")
        FI.SetFieldsBtFind2("_INSURANCE", "_SECONDARY", "PIIDNO", "SIIDNO", "PIGROUPNO", "SIGROUPNO")
        FI.SetDataset(dvPatient1)
        FI.SetGrid(Grid1)
        FI.Show()
    End Sub

    ''' <summary>
    ''' This expects a selected row; BtEdit and the double-click handler check for -1 before
    ''' calling.
    ''' </summary>
    Public Sub EditItem()
        Dim IdPatient As Integer
        Dim Idx As Integer
        IdPatient = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        Idx = Grid1.CurrentRowIndex
        If IdPatient > 0 Then
            ' The edit form opens only when the lock is taken; otherwise nothing opens and no
            ' message is shown here.
            If DM.RecordLock(IdPatient, 1) Then
                Dim FrEdit As New FrPatientEdit(C_EDIT, IdPatient)
                RF.Run(FrEdit)
                Grid1.Focus()
            End If
        End If
    End Sub

    Private Sub ChIncludeRetire_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIncludeRetire.CheckedChanged
        ReLoadData()
    End Sub

    Public Sub AddItem()
        Dim FrEdit As New FrPatientEdit(C_NEW, 0)
        RF.Run(FrEdit)
        Grid1.Focus()
    End Sub

    '       METHOD: DeleteItem (Module: Patient) 
    '   INPUT:  -
    '   OUTPUT: -
    '   RETURN: -
    '   PURPOSE: 1. if the current selection in the Grid is a valid patient
    '               - delete current record
    '               - concatenate table with the user message info
    Public Sub DeleteItem()
        Dim Answer As Integer
        Dim Msg As String
        Dim IdActive As Integer
        Dim PAN As Integer = 0
        Dim Ofs As Integer = 0
        If ChIncludeRetire.Checked Then Ofs = 1
        If SI.IsPAN2 = False Then
            ' PAN is read from the grid before the record is deleted and the list refreshed. It
            ' stays 0 when IsPAN2 is set, and the PAN_KEY step below is then skipped.
            PAN = CInt(Grid1.Item(Grid1.CurrentRowIndex, 1 + Ofs))
        End If
        Msg = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1 + Ofs), Grid1.Item(Grid1.CurrentRowIndex, 3 + Ofs), Grid1.Item(Grid1.CurrentRowIndex, 2 + Ofs))
        '   get the ID of the selected patient
        IdActive = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
        ' Only IDs above 0 are deleted. The billing checks run before the lock, so a patient in
        ' use is refused without taking a lock.
        If IdActive > 0 Then
            '    if the selected patient is linked to any table containing financial information
            '   do not allow to delete from this form
            If DM.IsIdInUse(IdActive, "CLAIMS", "IDPATIENT") Or _
                DM.IsIdInUse(IdActive, "PAYNADJ", "IDPATIENT") Or DM.IsIdInUse(IdActive, "TRANSACT", "IDPATIENT") Or _
                DM.IsIdInUse(IdActive, "PRIORAUT", "IDPATIENT") Then
                MsgBox("Cannot delete " & Msg & " , data in use.", CStl(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly), "Delete Patient")
                Exit Sub
            End If
            ' lock the selected patient
            If DM.RecordLock(IdActive, 1) Then
                '   get the answer from the user
                Answer = MsgBox("Delete Patient " & Msg & " ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient")
                '   if answer is OK
                If Answer = C_MB_YES Then
                    '   show the Hour Glass cursor and display the message
                    WaitShow()
                    '   from the database delete the selected record
                    DM.Patient.DeleteRowById(IdActive)
                    '   Also delete related records from auxiliary table
                    DM.Execute("DELETE FROM INSURDETAILS WHERE IDPATIENT=" & IdActive.ToString)
                    RF.RefreshData(RF.C_Patients, -1)
                    If SI.IsPAN2 = False Then
                        Dim PK As Integer = CInt(DM.GetFirstRow("PAN_KEY order by ID")("P_KEY"))
                        ' If P_KEY is exactly one above the deleted patient's PAN, it is set back
                        ' to that PAN so the number can be issued again. Example: deleting PAN 120
                        ' while P_KEY is 121 sets P_KEY to 120; with P_KEY at 125 nothing changes.
                        If PK = PAN + 1 Then
                            Try
                                ' A failure here only shows a message; the patient and its
                                ' INSURDETAILS rows are already deleted by this point.
                                DM.Execute("update PAN_KEY set P_KEY=" & PAN.ToString)
                            Catch ex As Exception
                                MsgBox("Error, update PAN_KEY value", CStl(MsgBoxStyle.Exclamation), "Add New Patient")
                            End Try
                        End If
                    End If
                    WaitDelete()
                Else
                    ' if the answer is No
                    ' unlock the record
                    DM.RecordUnLock(IdActive, 1)
                End If
            End If
        End If
        '   set the focus to the grid
        Grid1.Focus()
    End Sub

    '                EVENT: User  pressed Enter
    '   In this routine we verify what key was pressed from the Data Grid:
    '   if Enter - Edit the current item
    Private Sub Grid1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        If e.KeyChar = ControlChars.Cr Then
            EditItem()
        End If
    End Sub

    '               EVENT: User clicked Close
    '   In this routine we just close the form
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    '                EVENT: User clicked Add
    '   In this routine we add a new patient in the table
    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    '                EVENT: User clicked Edit
    '   In this routine edit the value for the current patient
    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        '   if the grid do not have selected item just exit
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    '               EVENT: User clicked Delete
    '   In this routine - Delete the current item
    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        '   if the grid do not have selected item just exit
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub
    '               METHOD: ReLoadData (Module: Patient)
    '   INPUT:  -
    '   OUTPUT: -
    '   RETURN:  -
    '   PURPOSE: 1. new load the table from the database
    '			 2. new initialize the grid
    '			 3. initialize the columns in the grid
    '            4. resize the columns in the grid
    Public Overrides Sub ReLoadData()
        '   delete binding to from the Data Grid
        Dim CurrentRow As Integer
        Dim CurrentSort As String
        ' This is cleared so RePos does not resize columns while the grid is rebuilt; GridInit
        ' sets it back to True.
        IsGridFilled = False
        If dvPatient1 Is Nothing = True Then
            CurrentSort = "_ORDER"
            CurrentRow = 0
        Else
            ' The user's sort is kept across the reload and restored after LoadData, which resets
            ' it to [LASTNAME].
            CurrentSort = dvPatient1.Sort
        End If
        Grid1.DataSource = Nothing
        '   load the data for the Patients table
        Dim IsLoaded As Boolean = LoadData()
        '   deallocate memory from Grid
        Grid1.Clear()
        If Not IsLoaded Then Exit Sub
        '   set sorting
        dvPatient1.Sort = CurrentSort
        Dim I As Integer
        For I = 0 To dvPatient1.Count - 1
            ' This reselects the row of IdAddedPatient. If that row is not in the new list,
            ' CurrentRow stays 0 and the first row is selected.
            If CInt(dvPatient1.Item(I)("ID")) = IdAddedPatient Then
                CurrentRow = I
                Exit For
            End If
        Next
        '   rebind the Grid to DataView Patient
        GridInit()
        Grid1.SelectRow(CurrentRow)
        Grid1.Refresh()
        '   resize the Grid's columns
        Grid1.ResizeColumns()
    End Sub

    '               METHOD: LoadData (Module:Patient)
    '	INPUT:	-
    '   OUTPUT:	-
    '   RETURN:	True if the data is loaded successfully
    '			False - otherwise
    '   PURPOSE: 1. new load the table from the database 
    '				and create the DataView
    '            2. set the sorting
    '	
    Private Function LoadData() As Boolean
        Dim RowPatient1 As DataRow
        If ChIncludeRetire.Checked Then
            ' The two queries differ only in the ISINACTIVE column and the ISRETIRE filter, so a
            ' change to one must be made in both. Aliases such as _INSURANCE, PIIDNO and SIGROUPNO
            ' are used by GridInit and BtFind_Click. Only patients whose PATIENT2.IDPHYSPROV
            ' passes SC.GetUserFilterIn() are loaded.
            dvPatient1 = DM.GetData("select PATIENT1.*, str(val(PATIENT1.PAN),10,0) as PANNUM, PATIENT2.SSN, PATIENT2.ISNOTE, " _
                       & "nvl(PI.CODE,'" & Space(8) & "') AS _INSURANCE, nvl(SI.CODE,'" & Space(8) & "') AS _SECONDARY, " _
                       & "nvl(TI.CODE,'" & Space(8) & "') AS _TERTIARY, nvl(II.CODE,'" & Space(8) & "') AS _INDEPENDENT, " _
                       & "nvl(PINS.IDNO,'') AS PIIDNO, nvl(PINS.GROUPNO,'') AS PIGROUPNO, " _
                       & "nvl(SINS.IDNO,'') AS SIIDNO, nvl(SINS.GROUPNO,'') AS SIGROUPNO ,ISRETIRE as ISINACTIVE " _
                       & "from PATIENT1 " _
                       & "JOIN PATIENT2 ON PATIENT1.ID=PATIENT2.ID " _
          & "left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " _
           & "left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' " _
           & "and SINS.ISACTIVE " _
           & "left join INSURDETAILS TINS on PATIENT1.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' " _
           & "and TINS.ISACTIVE " _
           & "left join INSURDETAILS IINS on PATIENT1.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' " _
           & "and IINS.ISACTIVE " _
           & "left join INSUR PI on PINS.IDINSUR=PI.ID " _
           & "left join INSUR SI on SINS.IDINSUR=SI.ID " _
           & "left join INSUR TI on TINS.IDINSUR=TI.ID " _
           & "left join INSUR II on IINS.IDINSUR=II.ID " _
           & "order by PATIENT1.LASTNAME, FIRSTNAME, MIDDLENAME " _
           & "where PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn())
        Else
            dvPatient1 = DM.GetData("select PATIENT1.*, str(val(PATIENT1.PAN),10,0) as PANNUM, PATIENT2.SSN, PATIENT2.ISNOTE, " _
         & "nvl(PI.CODE,'" & Space(8) & "') AS _INSURANCE, nvl(SI.CODE,'" & Space(8) & "') AS _SECONDARY, " _
         & "nvl(TI.CODE,'" & Space(8) & "') AS _TERTIARY, nvl(II.CODE,'" & Space(8) & "') AS _INDEPENDENT, " _
         & "nvl(PINS.IDNO,'') AS PIIDNO, nvl(PINS.GROUPNO,'') AS PIGROUPNO, " _
         & "nvl(SINS.IDNO,'') AS SIIDNO, nvl(SINS.GROUPNO,'') AS SIGROUPNO " _
         & "from PATIENT1 " _
         & "JOIN PATIENT2 ON PATIENT1.ID=PATIENT2.ID " _
         & "left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " _
          & "left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' " _
          & "and SINS.ISACTIVE " _
          & "left join INSURDETAILS TINS on PATIENT1.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' " _
          & "and TINS.ISACTIVE " _
          & "left join INSURDETAILS IINS on PATIENT1.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' " _
          & "and IINS.ISACTIVE " _
          & "left join INSUR PI on PINS.IDINSUR=PI.ID " _
          & "left join INSUR SI on SINS.IDINSUR=SI.ID " _
          & "left join INSUR TI on TINS.IDINSUR=TI.ID " _
          & "left join INSUR II on IINS.IDINSUR=II.ID " _
          & "order by PATIENT1.LASTNAME, FIRSTNAME, MIDDLENAME " _
          & "where ISRETIRE =.F. and  PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn())
        End If
        If dvPatient1 Is Nothing Then Return False
        For Each RowPatient1 In dvPatient1.Table.Rows
            ' Empty plan codes come back from nvl as eight spaces, so Trim catches both missing
            ' and blank codes. A patient with neither a primary nor an independent code shows
            ' "Patient Pay" in the Primary column. This changes the loaded table only.
            If CStr(RowPatient1("_INSURANCE")).Trim() = "" And CStr(RowPatient1("_INDEPENDENT")).Trim() = "" Then
                RowPatient1("_INSURANCE") = "Patient Pay"
            End If
        Next
        RowPatient1 = Nothing
        ' This name must match the MappingName set in GridInit, or the DataGrid does not apply the
        ' table style and its columns.
        dvPatient1.Table.TableName = "PATIENT1"
        dvPatient1.Sort = "[LASTNAME]"
        Return True
    End Function

    '               METHOD: GridInit (Module: Patient)
    '   INPUT:  -
    '   OUTPUT: -
    '   RETURN: -
    '   PURPOSE: 1. Initialize the Data Grid
    '            2. Makes refferences to the name and the data types of the columns from the created DataView
    '            3. Selects first row
    '            4. set boolean value to True for "IsGridFilled"
    '          TYPE: Default
    Private Sub GridInit()
        Grid1.TableStyles(0).MappingName = "PATIENT1"
        ' Width 0 hides the ID, but the handlers read the patient ID from position 0, so ID must
        ' stay the first column.
        Grid1.AddTextColumn("ID", "Id", 0)
        If ChIncludeRetire.Checked Then
            ' This column is added only when the checkbox is set, so every later column moves one
            ' position to the right while inactive patients are shown.
            Grid1.AddBoolColumn("ISINACTIVE", "INACTIVE", 60, True)
        End If
        If SI.IsPAN2 Then
            Grid1.AddTextColumn("PAN", "PAN", 40)
        Else
            Grid1.AddTextColumn("PAN", "PAN '", 65)
            Grid1.TableStyles(0).GridColumnStyles("PAN").Alignment = HorizontalAlignment.Right
        End If
        Grid1.AddTextColumn("LASTNAME", "Last Name", 65, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 60, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("_CODEPROV", "Provider", 80)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 50)
        Grid1.AddTextColumn("_SECONDARY", "Secondary", 70)
        Grid1.AddTextColumn("_TERTIARY", "Tertiary", 50)
        Grid1.AddTextColumn("_INDEPENDENT", "Independent", 70)
        Grid1.AddTextColumn("_COPAYPRI", "Co-Pay", 45)
        Grid1.AddBoolColumn("ISNOTE", "Notes", 40, True)
        Grid1.DataSource = dvPatient1
        Grid1.SelectRow(0)
        ' This is set last, so RePos resizes columns only once the grid is bound.
        IsGridFilled = True
    End Sub

    '               EVENT: Resize of the Form
    '   In this routine we reposition all components on the Form
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    '               METHOD: RePos (Module: Patient)
    '   INPUT:  -
    '   OUTPUT: -
    '   RETURN: -
    '   PURPOSE: 1. Resize and reposition all components on the Form
    '               based on the dimensions of the Form
    '          TYPE: Default
    Public Overrides Sub RePos()
        Dim X As Integer
        Dim lnButtonTop As Integer
        SuspendLayout()
        ' Buttons sit 3 px above the bottom edge, and the grid box ends just above them. Example:
        ' with a client height of 268 and buttons 25 high, the buttons' top is 240 and the box
        ' spans 7 to 239.
        lnButtonTop = ClientSize.Height - BtClose.Height - 3
        ' Visible buttons are placed left to right, 5 px apart, and hidden ones leave no gap. With
        ' 90 px buttons: Edit at 5, Add at 100, Delete at 195, Copy at 290, Find at 385, and the
        ' checkbox at 480.
        X = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        If IsEditButton Then
            BtEdit.Left = X
            BtEdit.Top = lnButtonTop
            X += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If
        If IsAddButton Then
            BtAdd.Left = X
            BtAdd.Top = lnButtonTop
            X += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If
        If IsDeleteButton Then
            BtDelete.Left = X
            BtDelete.Top = lnButtonTop
            X += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If
        If (Not (BtCopy Is Nothing)) Then
            BtCopy.Left = X
            BtCopy.Top = lnButtonTop
            X += BtCopy.Width + 5
        End If
        If (Not (BtFind Is Nothing)) Then
            BtFind.Left = X
            BtFind.Top = lnButtonTop
        End If
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = lnButtonTop
        BxGrid.Left = 5
        BxGrid.Top = 7
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        '   resize the Grid's columns
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If
        ChIncludeRetire.Left = BtFind.Left + BtFind.Width + 5
        ChIncludeRetire.Top = BtFind.Top + 3

        ResumeLayout(False)
    End Sub

    '               EVENT: Handle Destroyed
    '   This routine will be executed when:
    '   1. Form Code is destroyed
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' FI was given this form's view and grid in BtFind_Click, so it is hidden before the grid
        ' is unbound and the form is closed.
        FI.Hide()
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub

#End Region

End Class
