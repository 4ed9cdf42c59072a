''' <summary>
''' Lets the user pick insurers and a label count for each, and hands the picks back through the
''' public array aInsuranceData. The constructor loads the INSUR rows into a DataView, adds an
''' in-memory select flag and count column, and binds them to Grid1. Typing in the Count column sets
''' or clears that row's Print flag. Print copies every flagged row with a count above zero into
''' aInsuranceData and closes with OK, while Close returns Cancel without writing the array.
''' </summary>
Public Class FrLabels4Insurance
    Inherits bsFormRf
    ''' <summary>
    ''' Within this class only BtPrint_Click fills it, sized exactly to the number of qualifying
    ''' rows.
    ''' </summary>
    Public aInsuranceData() As Reports.LabelInsuranceData
    ''' <summary>
    ''' RePos runs on every Resize, so column resizing waits until GridInit has bound the grid;
    ''' stays False when LoadData fails.
    ''' </summary>
    Private IsGridFilled As Boolean
    Private dvData As DataView
    Private oColumnStyle As DataGridTextBoxColumn

#Region " Window Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

#End Region

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        Me.Text = "Select Insurances"

        SetSize(460, 530, 395, 138)
        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()
        PcUgol.Image = Main.IC.Ugol

        ' When the query returns Nothing the grid is never bound and IsGridFilled stays False.
        If LoadData() Then GridInit()
        SetControls()

        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Puts the current cell on the Code column rather than the checkbox column 0.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
    End Sub
    ''' <summary>
    ''' Runs on every keystroke in the Count editor, before the edit is committed. Text that fails
    ''' to parse, such as "" or "3a", counts as 0 and clears the flag, while "2" sets it. Only the
    ''' flag is written here; the count itself reaches _COUNT through the grid binding.
    ''' </summary>
    Private Sub Col4TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim oTextBox As TextBox
        oTextBox = DirectCast(sender, TextBox)
        Dim sText As String = oTextBox.Text
        Dim count As Integer
        Try
            count = Int32.Parse(sText)
        Catch
            count = 0
        End Try

        If (count > 0) Then
            Grid1(Grid1.CurrentRowIndex, 0) = True
        Else
            Grid1(Grid1.CurrentRowIndex, 0) = False
        End If

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        Dim row As DataRow
        Dim rowsCount As Integer = 0
        Dim i As Integer = 0
        ' The first pass only counts, so the array can be sized exactly. Both passes use the same
        ' test, which keeps i within 0 to rowsCount - 1. For example, rows (True,2), (True,0) and
        ' (False,5) give rowsCount 1. Rows are read from the table, not the sorted view, so the
        ' output follows table order.
        For Each row In dvData.Table.Rows
            If CBool(row("_SELECT")) And CInt(row("_COUNT")) > 0 Then
                rowsCount += 1
            End If
        Next
        If rowsCount = 0 Then
            MessageBox.Show("Please, set Count > 0 to print labels.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ReDim aInsuranceData(rowsCount - 1)
        For Each row In dvData.Table.Rows
            If CBool(row("_SELECT")) And CInt(row("_COUNT")) > 0 Then
                aInsuranceData(i) = New Reports.LabelInsuranceData
                aInsuranceData(i).nID = CInt(row("ID"))
                aInsuranceData(i).nCount = CInt(row("_COUNT"))
                i += 1
            End If
        Next


        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Dim y1 As Integer
        Dim LeftBtn As Integer
        '-----------------------
        Me.SuspendLayout()
        y1 = ClientSize.Height - BtClose.Height - 3
        '--- ok btn
        LeftBtn = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtPrint.Left = 5
        BtPrint.Top = y1

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y1

        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The 11 pixels cover the 5-pixel top offset, the 3-pixel bottom margin and a 3-pixel gap
        ' above the buttons.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        '-------------------
        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub

    Private Function LoadData() As Boolean
        dvData = Main.DM.GetData("select ID, CODE, NAME from INSUR")
        If dvData Is Nothing Then Return False
        ' These columns exist only in memory and are filled with False and 0, so the CBool and
        ' CInt calls in BtPrint_Click never see DBNull.
        dvData.Table.Columns.Add("_SELECT", GetType(Boolean))
        dvData.Table.Columns.Add("_COUNT", GetType(Integer))

        Dim row As DataRow

        For Each row In dvData.Table.Rows
            row("_SELECT") = False
            row("_COUNT") = 0
        Next

        dvData.Sort = "[NAME]"
        Return True
    End Function

    Private Sub GridInit()
        Dim oBrw As New bsDataGrid.bsBrowseInfo

        oBrw.AddBoolColumn("_SELECT", "Print", 50)
        oBrw.AddTextColumn("CODE", "Code", 70)
        oBrw.AddTextColumn("NAME", "Name", 140, 1000)
        ' The TextChanged hook below takes column style 3, which must be this Count column.
        oBrw.AddTextColumn("_COUNT", "Count", 70, 70, False)
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName
        Grid1.InitializeColumns(oBrw)
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True

        Grid1.ReadOnly = False
        ' Rows cannot be added or removed, so the rows always match what LoadData fetched.
        dvData.AllowNew = False : dvData.AllowDelete = False
        Grid1.DataSource = dvData
        oColumnStyle = (DirectCast(Grid1.TableStyles(0).GridColumnStyles(3), DataGridTextBoxColumn))
        AddHandler oColumnStyle.TextBox.TextChanged, AddressOf Col4TextChanged
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    ''' <summary>
    ''' Detaches the Count editor handler attached in GridInit and drops the view.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleDestroyed
        If oColumnStyle IsNot Nothing Then
            RemoveHandler oColumnStyle.TextBox.TextChanged, AddressOf Col4TextChanged
        End If
        dvData = Nothing
    End Sub

End Class
