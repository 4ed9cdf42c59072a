''' <summary>
''' Shows the payment, bill, adjustment and other transaction rows of one claim in a grid, together
''' with the claim's balance and patient portion, and lets the user add, edit or delete those rows.
''' Construction fills the patient header, then LoadData queries the rows and builds display
''' columns, GridInit binds them, and RePos lays out the controls. Each add, edit or delete first
''' saves the row through the edit dialog or removes it. UpdateBalances then recomputes and stores
''' the claim totals, UpdateCoPayBalance and UpdateClaimPaidFlag are called, and LoadData rebinds
''' the grid. Balance and PatPortion are shared by these methods, and Balance seeds the edit
''' dialog's starting balance.
''' </summary>
Public Class FrTransactionsClaim
    Inherits bsFormRf
    ''' <summary>
    ''' IdClaim, IdPatient and s_DOS are set only by the three-argument constructor. With the
    ''' parameterless one, IdClaim stays 0 and LoadData queries rows with IDCLAIMS=0.
    ''' </summary>
    Public IdClaim As Integer = 0 'передается при создании
    Public IdPatient As Integer = 0 'передается при создании
    Public s_DOS As String 'передается при создании
    ''' <summary>
    ''' Set to True after any saved add, edit or delete and never reset in this class, so the caller
    ''' can read it after the form closes.
    ''' </summary>
    Public IsDataChanged As Boolean = False

    'Сохраняем DataView с данными 
    Dim dvData As DataView

    'Balances
    Dim Balance As Decimal
    ''' <summary>
    ''' Passed to the edit dialog when adding a row; nothing in this class assigns it another value.
    ''' </summary>
    Dim dServiceDate As Date = #12/30/1899#

    'кнопки включать/выключать при создании - в свойства
    Dim IsGridFilled As Boolean
    ''' <summary>
    ''' All three flags stay True here. RePos places a button when its flag is set and hides and
    ''' disables it otherwise.
    ''' </summary>
    Dim IsAddButton As Boolean = True 'при создании
    Dim IsDeleteButton As Boolean = True 'при создании
    Dim IsEditButton As Boolean = True  'при создании

    ''' <summary>
    ''' Refreshed together with Balance by LoadData and UpdateBalances, and displayed by
    ''' ShowBalances.
    ''' </summary>
    Private PatPortion As Decimal

    Public Sub New()
        MyBase.New()
        _New()
    End Sub

    Public Sub New(ByVal nIdPatient As Integer, ByVal nIdClaim As Integer, ByVal ls_DOS As String)
        MyBase.New()
        IdPatient = nIdPatient
        IdClaim = nIdClaim
        s_DOS = ls_DOS
        _New()
    End Sub

    Private Sub _New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    '*******************************************************************************************************
    '
    '   ИНИЦИАЛИЗАЦИИ ПРИ СОЗДАНИИ И СТАРТЕ ФОРМЫ
    '
    '*******************************************************************************************************
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        'Размеры формы
        SetSize(645, 350, 620, 200)

        IsEditButton = True
        BtEdit.Enabled = True
        BtEdit.Visible = True
        ' Edit stays enabled for every user. Without the edit right only its caption changes, so a
        ' double-click or Enter still opens the edit dialog.
        If SC.GetRight("ENPAYNADJ").CanEdit Then
        Else
            BtEdit.Text = "&View"
        End If

        ' Add and Delete follow the ENPAYNADJ rights. RePos leaves these states alone because the
        ' IsAddButton and IsDeleteButton flags are True.
        BtAdd.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
        BtDelete.Enabled = SC.GetRight("ENPAYNADJ").CanDelete

        Dim rPatient As DataRow = DM.Patient.GetRowById1(IdPatient)
        LbPAN.Text = rPatient.Item("PAN")
        LbName.Text = DM.Patient.GetFullName(rPatient)
        LbDOS.Text = s_DOS
        rPatient = Nothing

        ' GridInit runs only when the query returned a view. Otherwise no column styles are set up
        ' and IsGridFilled stays False.
        If LoadData() Then  'заполняет таблицу транзакций
            'Заполняет Таблицу Grid1
            GridInit()
        End If

        SetControls()   'Устанавливает доступные элементы управления формы

        RePos() 'переразмещение элементов формы - выравнивании по форме
        WaitDelete()    'убирает курсор 'ждите' 
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Restores the default cursor that FormNew replaced with the wait cursor, and focuses the grid
    ''' so Enter edits the current row at once.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
    End Sub

    '*******************************************************************************************************
    '
    '   ИЗМЕНЕНИЕ, ВВОД, СОХРАНЕНИЕ... ЗАПИСИ
    '
    '*******************************************************************************************************
    Private Sub EditItem()
        Me.Cursor = Cursors.WaitCursor

        Dim FormEdit As FrTransactionsClaimEdit
        ' Column 0 is the hidden ID column, so this reads the selected row's PAYNADJ id.
        Dim IdPaynAdj As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0) 'берем номер строки грида
        Dim rD As DataRow

        ' Any non-zero id counts as True. An id of 0 skips the whole edit.
        If IdPaynAdj Then
            'только если есть грид, т.е. номер строки IdPaynAdj не 0
            'Берем Запись
            rD = DM.PaynAdj.GetRowById2(IdPaynAdj)

            'Balances
            Dim PaynAdjType As Integer = rD.Item("PNBTYPE")
            Dim Balance2 As Decimal
            ' For a payment, an adjustment or any other type, the row's amount is added to the
            ' current claim balance; for a bill it is subtracted. Example: with Balance 100 and an
            ' amount of 30, a payment gives 130 and a bill gives 70.
            If PaynAdjType = CN_PAYMENT_1 Then
                Balance2 = Balance + rD.Item("AMOUNT")
            ElseIf PaynAdjType = CN_BILLED_2 Then
                Balance2 = Balance - rD.Item("AMOUNT")
            ElseIf PaynAdjType = CN_ADJUSTMENTS_3 Then
                Balance2 = Balance + rD.Item("AMOUNT")
            Else
                Balance2 = Balance + rD.Item("AMOUNT")
            End If

            'наполняем DataSet
            FormEdit = New FrTransactionsClaimEdit(Main.C_EDIT, rD, Balance2)
            Me.Cursor = Cursors.Default
            'в DataSet при закрытии формы сохраняем данные и выходим
            If FormEdit.ShowDialog = Windows.Forms.DialogResult.OK Then

                Me.Cursor = Cursors.WaitCursor
                ' The id returned by SaveRowById is written back into the row, and only then is
                ' IDCOPAY read from it.
                rD.Item("ID") = DM.PaynAdj.SaveRowById(rD, rD.Item("ID"))
                'пересчитываем баланс и заполняем таблицу CLAIM
                Dim IdCoPay As Integer = rD.Item("IDCOPAY")

                ' These run after the save, claim totals first. LoadData comes last so the grid
                ' and the balance boxes reflect the stored changes.
                UpdateBalances()
                DM.UpdateCoPayBalance(IdCoPay)
                DM.UpdateClaimPaidFlag(IdClaim)

                'Перезаполняем грид
                If LoadData() Then
                    Grid1.DataSource = dvData
                End If
                IsDataChanged = True
            End If
            ' Dispose is reached only when a dialog was created. When the id is 0, FormEdit stays
            ' Nothing.
            FormEdit.Dispose()

        End If

        rD = Nothing
        FormEdit = Nothing
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AddItem()
        Me.Cursor = Cursors.WaitCursor

        Dim rA As DataRow = DM.PaynAdj.GetRowAddById(0)
        ' Type codes of 0 fall into the Case Else branches of UpdateFields. The amount is
        ' pre-filled with the current claim balance, and the row is tied to this claim and
        ' patient.
        rA.Item("PNBTYPE") = 0
        rA.Item("PNBTYPE2") = 0
        rA.Item("IDPAYTYPE") = 0
        rA.Item("PNBDATE") = System.DateTime.Now
        rA.Item("AMOUNT") = Balance
        rA.Item("CHECKNO") = ""
        rA.Item("REFUND") = False
        rA.Item("IDCLAIMS") = IdClaim
        rA.Item("IDPATIENT") = IdPatient

        ' Unlike EditItem, the balance is passed unchanged, and dServiceDate goes to the dialog as
        ' an extra argument.
        Dim Balance2 As Decimal = Balance
        Dim FormEdit As New FrTransactionsClaimEdit(Main.C_NEW, rA, Balance2, dServiceDate)

        Me.Cursor = Cursors.Default

        'в DataSet при закрытии формы сохраняем данные и выходим
        If FormEdit.ShowDialog = Windows.Forms.DialogResult.OK Then

            Me.Cursor = Cursors.WaitCursor
            rA.Item("ID") = DM.PaynAdj.SaveRowById(rA, rA.Item("ID"))
            Dim IdCoPay As Integer = rA.Item("IDCOPAY")

            UpdateBalances()
            DM.UpdateCoPayBalance(IdCoPay)
            DM.UpdateClaimPaidFlag(IdClaim)

            If LoadData() Then
                Grid1.DataSource = dvData
            End If
            IsDataChanged = True
        End If
        rA = Nothing
        FormEdit.Dispose()
        FormEdit = Nothing
        Me.Cursor = Cursors.Default


    End Sub

    Private Sub DeleteItem()
        Dim mBox As Integer
        Dim IDPA As Integer
        Dim IdCoPay As Integer
        IDPA = Grid1.Item(Grid1.CurrentRowIndex, 0)

        If IDPA Then
            ' No is the default button, so pressing Enter at the prompt keeps the row.
            mBox = MsgBox("Delete Item?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question), C_MED)
            If mBox = C_MB_YES Then
                ' IdCoPay is looked up by IDPA before DeleteRowById runs, and the co-pay balance
                ' is refreshed after the claim totals.
                IdCoPay = DM.GetIdCoPayPaynAdj(IDPA)
                DM.PaynAdj.DeleteRowById(IDPA)

                UpdateBalances()
                DM.UpdateCoPayBalance(IdCoPay)
                DM.UpdateClaimPaidFlag(IdClaim)

                If LoadData() Then
                    Grid1.DataSource = dvData
                End If
                IsDataChanged = True
            End If
        End If

        Dim rD As DataRow = Nothing

    End Sub

    Private Sub UpdateBalances()
        ' LoadData only reads these totals, while this method also stores them with
        ' SaveClaimBalances before displaying them.
        Balance = DM.GetClaimBalance(IdClaim)
        PatPortion = DM.GetClaimPatPortion(IdClaim, IdPatient)

        DM.SaveClaimBalances(IdClaim, Balance, PatPortion)
        ShowBalances()
    End Sub

    Private Sub ShowBalances()
        ' Example: 1234.5 shows as "$ 1,234.50" and 0 as "$ 0.00". The group and decimal
        ' separators follow the current culture.
        TxBalance.Text = "$ " + Balance.ToString("###,##0.00")
        TxPatPortion.Text = "$ " + PatPortion.ToString("###,##0.00")
    End Sub

    '*******************************************************************************************************
    '
    '   Работа с Grid
    '
    '*******************************************************************************************************
    '*  Загружаем Таблицу 
    '*
    '*****************************************************************************************
    Private Function LoadData() As Boolean
        'Получаем Таблицу и сортируем ее

        dvData = DM.GetData("select PAYNADJ.PNBDATE, PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDCLAIMS, PAYNADJ.REFUND, PAYNADJ.AMOUNT, PAYNADJ.CHECKNO, CLAIMS.DOS, CLAIMS.TOTALCHARG, nvl(PAYTYPE.NAME,'') as TRTYPE, PAYNADJ.IDPAYTYPE from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS left join PAYTYPE on PAYNADJ.IDPAYTYPE=PAYTYPE.ID where PAYNADJ.IDCLAIMS=" + IdClaim.ToString + " order by PAYNADJ.PNBDATE, CLAIMS.DOS")
        ' On Nothing, callers skip binding, so the grid keeps its previous view.
        If dvData Is Nothing Then Return False 'проверка, что данные пришли

        ' These are display-only text columns filled by UpdateFields. The grid binds to them
        ' instead of the raw date, amount and type fields.
        dvData.Table.Columns.Add("_PNBDATE")
        dvData.Table.Columns.Add("_AMOUNT")
        dvData.Table.Columns.Add("_BALANCE")
        dvData.Table.Columns.Add("_DOS")
        dvData.Table.Columns.Add("_PNBTYPE")
        dvData.Table.Columns.Add("_PNBTYPE2")

        UpdateFields()
        ' Refreshes Balance and PatPortion after each reload without saving them.
        Balance = DM.GetClaimBalance(IdClaim)
        PatPortion = DM.GetClaimPatPortion(IdClaim, IdPatient)

        ShowBalances()

        Return True
    End Function
    Private Sub GridInit()
        'Инициализация Грида Grid1
        '
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName
        ' A width of 0 hides the ID column. It must stay the first column because EditItem and
        ' DeleteItem read column 0.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("_PNBDATE", "Date", 65)
        Grid1.AddTextColumn("_DOS", "DoS", 65)
        Grid1.AddTextColumn("_PNBTYPE2", "Payer", 60, 1000)
        Grid1.AddTextColumn("_PNBTYPE", "Transaction", 60, 1000)
        Grid1.AddTextColumn("TRTYPE", "Type", 100)
        Grid1.AddTextColumn("_AMOUNT", "Amount", 60)
        Grid1.AddTextColumn("CHECKNO", "Check #", 150)

        ' Counting the columns added above from 0, index 6 is Amount. Adding or reordering columns
        ' shifts this index.
        Grid1.TableStyles(0).GridColumnStyles(6).Alignment = HorizontalAlignment.Right

        Grid1.TableStyles(0).AllowSorting = False
        'Присоединяем Таблицу к Гриду
        Grid1.DataSource = dvData
        Grid1.SelectRow(0)  'выделяем строку 0
        IsGridFilled = True
    End Sub

    Private Sub UpdateFields()
        For Each Dr As DataRow In dvData.Table.Rows

            ' Each type code becomes a label, and its amount becomes text with two decimals, e.g.
            ' 1234.5 becomes "1,234.50". An unknown code gets an empty label, and _AMOUNT is left
            ' unset.
            Select Case CInt(Dr("PNBTYPE"))
                'вычисляем текст типа и сумму в этой строке с 2 цифрами после десятичного разделителя
                Case CN_PAYMENT_1 '"Payment Received"
                    Dr("_PNBTYPE") = "Payment Received"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00") 'вывод с 2 цифрами после десятичного разделителя

                Case CN_BILLED_2 '"Bill Sent"
                    Dr("_PNBTYPE") = "Bill Sent"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")


                Case CN_ADJUSTMENTS_3 '"Adjustments" - nature
                    Dr("_PNBTYPE") = "Adjustments"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")


                Case CN_REFUND_4 '"Refund" ??
                    Dr("_PNBTYPE") = "Refund"
                    ' Refunds are shown negated: an amount of 25 displays as "-25.00".
                    Dr("_AMOUNT") = (-CDec(Dr("AMOUNT"))).ToString("###,##0.00")

                Case CN_COPAY_5
                    Dr("_PNBTYPE") = "Co-Pay"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")

                Case CN_DEDUCTIBLE_BILLED_6
                    Dr("_PNBTYPE") = "Deduc-Bill"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")

                Case CN_DOCUMENT_7
                    Dr("_PNBTYPE") = "Document"
                    ' Document rows show a zero amount, and the type name is replaced by a name
                    ' from DM.PatDocs.GetDocName looked up with IDPAYTYPE.
                    Dr("_AMOUNT") = (0).ToString("###,##0.00")
                    Dr("TRTYPE") = DM.PatDocs.GetDocName(Dr("IDPAYTYPE"))

                Case CN_REASSIGN_8
                    Dr("_PNBTYPE") = "Reassign"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")

                Case CN_DEDUCTIBLE_PAYMENT_9
                    Dr("_PNBTYPE") = "Deduc-Pay"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")

                Case CN_PAT_RESPONSIBILITY_10
                    Dr("_PNBTYPE") = "Pat Response"
                    Dr("_AMOUNT") = CDec(Dr("AMOUNT")).ToString("###,##0.00")

                Case Else
                    Dr("_PNBTYPE") = ""

            End Select

            ' The payer code is mapped to its label the same way; any unlisted code gets an empty
            ' string.
            Select Case CInt(Dr("PNBTYPE2"))
                Case CN_PRIMARY_1 '"Primary"
                    Dr("_PNBTYPE2") = "Primary"

                Case CN_SECONDARY_2 '"Secondary"
                    Dr("_PNBTYPE2") = "Secondary"

                Case CN_TERTIARY_6 '"Tertiary"
                    Dr("_PNBTYPE2") = "Tertiary"

                Case CN_INDEPENDENT_7 '"Independent"
                    Dr("_PNBTYPE2") = "Independent"

                Case CN_PATIENT_3 '"Patient"
                    Dr("_PNBTYPE2") = "Patient"

                Case CN_LAWYER_4 '"Lawyer"
                    Dr("_PNBTYPE2") = "Lawyer"

                Case Else
                    Dr("_PNBTYPE2") = ""

            End Select

            ' Dates are turned into display text with Main.FieldDateToString for the _PNBDATE and
            ' _DOS columns.
            Dr("_PNBDATE") = Main.FieldDateToString(Dr("PNBDATE"))
            Dr("_DOS") = Main.FieldDateToString(Dr("DOS"))

        Next Dr

    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()

        Dim X As Integer
        Dim Y As Integer

        ' The buttons share one top edge, 3 pixels above the form's bottom edge. X moves past each
        ' placed button plus 5 pixels, so hidden buttons leave no gap. Example: a BtEdit 75 pixels
        ' wide at X 5 puts BtAdd at 85.
        Y = ClientSize.Height - BtClose.Height - 3
        X = 5

        'PcUgol
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        'BtEdit
        If IsEditButton Then
            BtEdit.Left = X
            BtEdit.Top = Y
            X = X + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        'BtAdd
        If IsAddButton Then
            BtAdd.Left = X
            BtAdd.Top = Y
            X = X + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        'BtDelete
        If IsDeleteButton Then
            BtDelete.Left = X
            BtDelete.Top = Y
            X = X + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        'BtClose
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Y

        BxGrid.Left = 5
        ' The grid box starts below the three header rows at 0, 20 and 40, and leaves 105 pixels
        ' for them and the button strip.
        BxGrid.Top = 65
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - 105
        Grid1.Left = 10
        Grid1.Top = BxGrid.Top + 5
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        ' Columns are resized only once GridInit has set up their styles, because RePos also runs
        ' from the Resize handler.
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If     'Изменяем размер и расположение столбцов 



        If LbPAN IsNot Nothing Then
            LbPAN.Left = 50
            LbPAN.Top = 0
        End If

        If LbName IsNot Nothing Then
            LbName.Left = 50
            LbName.Top = 20
        End If

        If LbDOS IsNot Nothing Then
            LbDOS.Left = 50
            LbDOS.Top = 40
        End If

        If Lb1 IsNot Nothing Then
            Lb1.Left = 5
            Lb1.Top = 0
        End If

        If Lb2 IsNot Nothing Then
            Lb2.Left = 5
            Lb2.Top = 20
        End If

        If Lb3 IsNot Nothing Then
            Lb3.Left = 5
            Lb3.Top = 40
        End If

        If LbPatPortion IsNot Nothing Then
            ' The right-hand balance labels and boxes are placed from Me.Width, which includes the
            ' window border, not from ClientSize.
            LbPatPortion.Left = Me.Width - 180
            LbPatPortion.Top = 5
        End If

        If LbBalance IsNot Nothing Then
            LbBalance.Left = Me.Width - 150
            LbBalance.Top = 35
        End If

        If TxPatPortion IsNot Nothing Then
            TxPatPortion.Left = Me.Width - 95
            TxPatPortion.Top = 5
        End If

        If TxBalance IsNot Nothing Then
            TxBalance.Left = Me.Width - 95
            TxBalance.Top = 35
        End If

        Me.ResumeLayout(False)
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub


    '*******************************************************************************************************
    '
    '   Закрытие формы и обработка событий
    '
    '*******************************************************************************************************
    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()

    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' CurrentRowIndex is -1 when the grid has no current row, so there is nothing to edit. The
        ' same guard appears on the Edit, Delete and Enter paths.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter edits the current row like a double-click. No wait cursor is set here because
        ' EditItem sets its own.
        If e.KeyChar = Chr(Keys.Enter) Then 'ENTER
            If Grid1.CurrentRowIndex = -1 Then Exit Sub
            EditItem()
        End If
    End Sub

    ''' <summary>
    ''' Unbinding when the handle is destroyed detaches the grid from dvData as the form closes.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        'чистим грид ПРИ ВЫХОДЕ ИЗ ФОРМЫ
        Grid1.DataSource = Nothing
    End Sub

End Class
