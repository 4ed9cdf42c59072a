''' <summary>
''' A modal dialog that lists the patients returned by Main.DM.GetAllPatients1 in a multi-select
''' grid and hands the chosen rows back through SelectedPats. The constructor fills the grid through
''' GridInit, sets IsLoaded and only then calls RePos, which does nothing until IsLoaded is set. OK,
''' Enter in the grid and double-click all go to SelectItems, which fills SelectedPats and closes
''' the dialog with OK. Cancel closes with Cancel and does not touch SelectedPats.
''' </summary>
Public Class FrNotUsedSelPatients
    Inherits ZENTEVEL.bsFormRf

    Private Pats As arPatients
    Public SelectedPats As arPatients
    Private IsGridFilled As Boolean = False

    Public Sub New()
        ' Этот вызов является обязательным для конструктора форм Windows.
        InitializeComponent()

        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
        FormNew()

    End Sub


    Private Sub FormNew()


        Me.SuspendLayout()

        Me.IsUseDataPatients = True

        Me.Cursor = Cursors.WaitCursor

        '-----------------------------------------------------------------------
        '                         ПРОРИСОВКА сист. элементов формы / Common form style
        PcUgol.Image = Main.IC.Ugol

        SetSize(520, 487, 490, 138)

        Left += Main.GetRandPos()
        Top += Main.GetRandPos()
        '--------------------------------------------------------------------


        '-----------------------------------------------------------------------
        'данные
        If LoadData() Then


            '----------------------------------------------------------------------------------------
            'ГРИД
            GridInit()
        End If

        ' RePos exits early until this flag is set, so it has to come before the RePos call below.
        IsLoaded = True

        SetControls()

        RePos()

        Main.WaitDelete()
        Me.ResumeLayout(False)

    End Sub


    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' The wait cursor set in FormNew stays on until the form is first shown.
        Me.Cursor = Cursors.Default

        Grid1.Focus()

    End Sub


    Private Sub SetControls()

    End Sub


    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        SelectItems()
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' ChrW(13) is the Enter key, so pressing Enter works like the OK button.
        If e.KeyChar = ChrW(13) Then SelectItems()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        SelectItems()
    End Sub

    Private Function LoadData() As Boolean
        Return True
    End Function


    Private Sub GridInit()

        Me.IsGridFilled = False

        ' If this returns Nothing, the grid keeps its earlier contents and IsGridFilled stays
        ' False.
        Pats = Main.DM.GetAllPatients1

        If Pats Is Nothing Then Exit Sub

        Grid1.ClearAll()
        Grid1.MultiSelect = True


        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("PAN", "PAN", 70)
        Grid1.AddColumnText("LASTNAME", "Last Name")
        Grid1.AddColumnText("FIRSTNAME", "First Name")

        Grid1.DataSource = Pats

        Grid1.Run(False)

        Me.IsGridFilled = True
    End Sub

    Public Overrides Sub ReLoadData()

        Me.Cursor = Cursors.WaitCursor


        GridInit()

        Me.Cursor = Cursors.Default


    End Sub


    Private Sub SelectItems()
        ' With no rows selected, nothing happens and the dialog stays open.
        If Not Grid1.IsSomeSelected() Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Me.SelectedPats = New arPatients

        Dim i As Integer

        ' Each row's bound item is cast to drPatient, so the grid must be bound to the arPatients
        ' list from GridInit.
        For i = 0 To Grid1.SelectedRows.Count - 1
            Me.SelectedPats.Add(CType(Grid1.SelectedRows(i).DataBoundItem, arPatients.drPatient))
        Next

        Me.Cursor = Cursors.Default
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()

    End Sub


    Public Overrides Sub RePos()

        If Not Me.IsLoaded Then Exit Sub

        Me.SuspendLayout()

        Dim y, dy As Integer

        ' For example, with a client height of 450 and a button height of 23, y is 424, and BxGrid
        ' below is 450-23-11 = 416 high, so it ends at 421, three pixels above the buttons.
        y = Me.ClientSize.Height - BtCancel.Height - 3
        dy = 5

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = y

        BtOk.Left = BtCancel.Left - BtOk.Width - 5
        BtOk.Top = y

        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        BxGrid.Height = Me.ClientSize.Height - BtCancel.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10


        Me.ResumeLayout(False)
    End Sub


    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound from Pats before the form is passed to Main.RF.Close.
        Grid1.DataSource = Nothing

        Main.RF.Close(Me)
    End Sub




End Class
