Imports System.Reflection

' The program keeps its state in Main's globals (DM, SC, RF, ...) and its windows share one
' WinForms thread under mono, so the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the program's dialogs a test opens (message boxes are answered by MessageBoxes): a
''' WinForms timer ticks inside their modal loop and hands each new one to the test's action once.
''' </summary>
Friend Class ModalAnswer
    Implements IDisposable

    ''' <summary>
    ''' A WinForms timer ticks on the UI thread, so it keeps ticking inside the message loop of a
    ''' dialog opened with ShowDialog, while the test's own call is still blocked there.
    ''' </summary>
    Private WithEvents Tm As New System.Windows.Forms.Timer
    Private ReadOnly Act As Action(Of Form)
    Private ReadOnly Seen As New List(Of Form)

    Public Sub New(ByVal oAct As Action(Of Form))
        Act = oAct
        Tm.Interval = 50
        Tm.Start()
    End Sub

    ''' <summary>
    ''' OpenForms is copied first, because the action may close a form or open another, and either
    ''' changes the collection during the loop.
    ''' </summary>
    Private Sub Tm_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tm.Tick
        Dim aForms As New List(Of Form)
        For Each f As Form In Application.OpenForms
            aForms.Add(f)
        Next
        For Each f As Form In aForms
            ' Hidden or non-modal forms are passed over, and so is any form already handed on. The
            ' framework's MessageBoxForm is left to the MessageBoxes module's own timer.
            If Not f.Modal OrElse Not f.Visible OrElse Seen.Contains(f) OrElse f.GetType.Name = "MessageBoxForm" Then Continue For
            ' Seen only grows, so each dialog reaches the action once, even while it stays open
            ' across later ticks.
            Seen.Add(f)
            ' The action runs inside the tick. If it clicks a button that sets the dialog's
            ' result, the modal loop ends once the tick returns, and the blocked PerformClick in
            ' the test goes on.
            Act(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tm.Stop()
        Tm.Dispose()
    End Sub
End Class

''' <summary>
''' Patients through the program's own windows and classes, on the start
''' fixture's data folder (StartFixture: the globals Main makes and a new data folder).
''' </summary>
<Collection("ZENTEVEL program")>
Public Class PatientsTests
    Implements IDisposable

    ''' <summary>
    ''' These are shared because xUnit builds a new instance for each test. The provider, the
    ''' referring doctor and the insurance are made once, by the first constructor that finds
    ''' IdProvider still zero.
    ''' </summary>
    Private Shared IdProvider, IdReferring, IdInsurance As Integer
    Private Const InsuranceCode As String = "PATINS"
    Private Answer As ModalAnswer
    ''' <summary>
    ''' A test sets this just before a click that opens a dialog and clears it afterwards. While it
    ''' is Nothing, new dialogs are seen but left untouched.
    ''' </summary>
    Private OnModal As Action(Of Form)

    Public Sub New()
        ' The lambda reads OnModal each time it is called, not when it is made, so later
        ' assignments by the helpers take effect.
        Answer = New ModalAnswer(Sub(f) If OnModal IsNot Nothing Then OnModal(f))
        StartFixture.Init()
        ' As the main window sets them when it opens (FrMain.FormNew).
        IsDesign = False
        IsNotDesign = True
        Assert.True(SC.Login("demo", "demo"))
        If IdProvider = 0 Then
            ' The practice's set-up before patients: a provider, a referring doctor, an insurance.
            IdProvider = NewPhys("PATPROV", "House", True, False)
            IdReferring = NewPhys("PATREF", "Wilson", False, True)
            Dim rw As DataRow = DM.Insur.GetNewRow()
            rw("CODE") = InsuranceCode
            rw("NAME") = "Patient Test Insurance"
            IdInsurance = DM.Insur.SaveRowById(rw, 0)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer.Dispose()
    End Sub

    ''' <summary>
    ''' The row is saved with 0 passed as its id, and the value SaveRowById returns is kept as the
    ''' new doctor's id.
    ''' </summary>
    Private Function NewPhys(ByVal sCode As String, ByVal sLastName As String, ByVal IsProvider As Boolean, ByVal IsReferring As Boolean) As Integer
        Dim rw As DataRow = DM.Phys.GetNewRow()
        rw("CODE") = sCode
        rw("LASTNAME") = sLastName
        rw("FIRSTNAME") = "Greg"
        rw("PROVIDER") = IsProvider
        rw("PROVREF") = IsReferring
        Return DM.Phys.SaveRowById(rw, 0)
    End Function

    ''' <summary>
    ''' Opens the patient form as Patients Data does (FrPatient.AddItem / EditItem).
    ''' </summary>
    Private Function OpenPatient(ByVal nIdPatient As Integer) As FrPatientEdit
        Dim fr As FrPatientEdit
        If nIdPatient = 0 Then
            fr = New FrPatientEdit(C_NEW, 0)
        Else
            ' An existing patient is locked before its edit form opens, as Patients Data does.
            ' ZipCodeFillsCityAndState checks that closing the form releases the lock.
            Assert.True(DM.RecordLock(nIdPatient, 1))
            fr = New FrPatientEdit(C_EDIT, nIdPatient)
        End If
        RF.Add(fr)
        fr.Show()
        ' DoEvents lets the form's load and show handlers run before the test fills or reads its
        ' controls.
        Application.DoEvents()
        Return fr
    End Function

    ''' <summary>
    ''' These are the fields Save checks. AnEmptyLastNameIsRefused passes an empty last name through
    ''' here to reach the refusal.
    ''' </summary>
    Private Sub FillPatient(ByVal fr As FrPatientEdit, ByVal sLastName As String, ByVal sFirstName As String)
        fr.TxLastName.Text = sLastName
        fr.TxFirstName.Text = sFirstName
        fr.TxAddress1.Text = "12 Elm Street"
        fr.TxZipCode.Text = "60601"
        fr.TxCity.Text = "Chicago"
        fr.CmState.Text = "IL"
        fr.CmSex.SelectedIndex = 0
        fr.TxDOB.Value = New Date(1980, 3, 7)
        fr.CmProvider.Value = IdProvider
    End Sub

    ''' <summary>
    ''' Insurance, Add, and the insurance window filled and kept with OK.
    ''' </summary>
    Private Sub AddInsurance(ByVal fr As FrPatientEdit, ByVal sIdNo As String)
        ' The handler must be set before the click, because btAddIns.PerformClick blocks in the
        ' insurance dialog until the handler's OK closes it.
        OnModal = Sub(f)
                      Dim fi As FrPatientInsuranceEdit = TryCast(f, FrPatientInsuranceEdit)
                      If fi Is Nothing Then Return
                      fi.CmInsurance.Value = IdInsurance
                      fi.TxIDNo.Text = sIdNo
                      fi.TxCoPayDol.Value = 15D
                      fi.BtOK.PerformClick()
                  End Sub
        ' The insurance page is opened first, as the user does.
        Dim c As Control = fr.btAddIns
        ' Walks up the parents from the Add button to the tab page that holds it, so that page is
        ' selected without naming it.
        While Not TypeOf c Is TabPage
            c = c.Parent
        End While
        fr.TabControl1.SelectedTab = CType(c, TabPage)
        If Not fr.RbInsuranceYes.Checked Then fr.RbInsuranceYes.PerformClick()
        fr.btAddIns.PerformClick()
        OnModal = Nothing
        ' After OK, the patient's insurance grid holds exactly the one row just added.
        Assert.Equal(1, fr.GrInsurance.RowCount)
    End Sub

    Private Function AddPatient(ByVal sLastName As String, ByVal sFirstName As String) As Integer
        Dim fr As FrPatientEdit = OpenPatient(0)
        FillPatient(fr, sLastName, sFirstName)
        AddInsurance(fr, "ID-" & sLastName)
        fr.BtSave.PerformClick()
        ' A successful Save closes and disposes the form. On failure, the assertion message lists
        ' every box MessageBoxes recorded.
        Assert.True(fr.IsDisposed, String.Join(" | ", MessageBoxes.Shown))
        ' The last name goes straight into the SQL, and the count must be 1. Each test therefore
        ' uses its own last name, because the data folder is shared by all tests.
        Dim dv As DataView = DM.GetData("select ID from PATIENT1 where LASTNAME='" & sLastName & "'")
        Assert.Equal(1, dv.Count)
        Return CInt(dv(0)("ID"))
    End Function

    ''' <summary>
    ''' The rows Patients Data lists (FrPatient), read through a new connection as after a restart.
    ''' </summary>
    Private Function PatientsList() As DataView
        ' The connection is closed and a new DataManager is made, so the list is read from what
        ' was stored, as after a restart.
        DM.CloseConnection()
        DM = New DataManager
        Dim fr As New FrPatient
        RF.Add(fr)
        fr.Show()
        Dim dv As DataView = CType(fr.Grid1.DataSource, DataView)
        ' The rows are copied into a new table, so the returned view still holds them after the
        ' form closes.
        Dim dvCopy As New DataView(dv.ToTable())
        fr.Close()
        Return dvCopy
    End Function

    <Fact>
    Public Sub TwoPatientsWithAnInsuranceEachAreListedAfterARestart()
        Dim Id1 As Integer = AddPatient("Ashford", "Ann")
        Dim Id2 As Integer = AddPatient("Brennan", "Bob")
        Assert.NotEqual(Id1, Id2)
        For Each nId As Integer In New Integer() {Id1, Id2}
            Dim rwIns As DataRow = DM.GetInsRowByType(nId, "Primary")
            Assert.True(rwIns IsNot Nothing, String.Join(" | ", MessageBoxes.Shown))
            Assert.Equal(IdInsurance, CInt(rwIns("IDINSUR")))
            Assert.True(CBool(rwIns("ISACTIVE")))
            Assert.Equal(15D, CDec(rwIns("COPAYDOL")))
        Next

        Dim dv As DataView = PatientsList()
        ' The filter keeps just the two new patients. Both rows are checked alike, so their order
        ' does not matter.
        dv.RowFilter = "ID=" & Id1.ToString & " or ID=" & Id2.ToString
        Assert.Equal(2, dv.Count)
        For i As Integer = 0 To 1
            Assert.Equal(InsuranceCode, CStr(dv(i)("_INSURANCE")).Trim)
            ' The 15 copay from AddInsurance is listed as "$ 15.00", and the birth date of 7 March
            ' 1980 as "03/07/1980".
            Assert.Equal("$ 15.00", CStr(dv(i)("_COPAYPRI")).Trim)
            Assert.Equal("03/07/1980", CStr(dv(i)("_DOB")).Trim)
        Next
        ' The account numbers the program gave are kept and differ.
        Assert.NotEqual(CStr(dv(0)("PAN")).Trim, CStr(dv(1)("PAN")).Trim)
    End Sub

    <Fact>
    Public Sub APatientIsFoundByName()
        Dim nId As Integer = AddPatient("Quimby", "Carol")
        Dim ctl As New spLookUpPatientControl
        ' The lowercase prefix "quim" resolves to the patient. Of all the last names these tests
        ' add, only Quimby starts with it.
        ctl.FullName = "quim"
        Assert.Equal(nId, ctl.ID)
        Assert.Equal("Quimby, Carol", DM.Patient.GetFullName(ctl.ID))
    End Sub

    <Fact>
    Public Sub ZipCodeFillsCityAndState()
        Dim nId As Integer = AddPatient("Zimmer", "Dora")
        Dim rwZip As DataRow = DM.ZipCodes.GetNewRow()
        rwZip("ZIPCODE") = "62701"
        rwZip("CITY") = "Springfield"
        rwZip("STATE") = "IL"
        DM.ZipCodes.SaveRowById(rwZip, 0)

        Dim fr As FrPatientEdit = OpenPatient(nId)
        ' City and state are cleared first, so any value they hold afterwards can only come from
        ' the zip code lookup.
        fr.TxCity.Text = ""
        fr.CmState.Value = 0
        ' Typed into the zip box and left: the box's own validation looks the code up.
        fr.TxZipCode.TxText.Text = "62701"
        ' OnValidating is called through reflection on the inner text box, as leaving the box
        ' would raise Validating.
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fr.TxZipCode.TxText, New Object() {New System.ComponentModel.CancelEventArgs})
        Assert.Equal("Springfield", fr.TxCity.Text)
        Assert.Equal("IL", fr.CmState.Text.Trim)
        fr.BtSave.PerformClick()
        Assert.True(fr.IsDisposed, String.Join(" | ", MessageBoxes.Shown))

        Dim rw2 As DataRow = DM.Patient.GetRowById2(nId)
        Assert.Equal("62701", CStr(rw2("ZIPCODE")).Trim)
        Assert.Equal("Springfield", CStr(rw2("CITY")).Trim)
        Assert.Equal("IL", DM.States.GetCodeById(CInt(rw2("IDSTATE"))).Trim)
        ' The form's record lock is released when it closes.
        Assert.Equal(0, CInt(DM.Patient.GetRowById1(nId)("NLOCK")))
    End Sub

    <Fact>
    Public Sub AReferralAndACoPayAreKept()
        Dim nId As Integer = AddPatient("Keller", "Eve")
        Dim fr As FrPatientEdit = OpenPatient(nId)
        fr.CmProvRef.Value = IdReferring
        fr.BtSave.PerformClick()
        Assert.True(fr.IsDisposed, String.Join(" | ", MessageBoxes.Shown))
        Assert.Equal(IdReferring, CInt(DM.Patient.GetRowById2(nId)("IDPHYSREF")))

        Dim rw1 As DataRow = DM.Patient.GetRowById1(nId)
        ' The copay window is given the patient's id, account number, full name and listed birth
        ' date, all taken from the patient's first row.
        Dim frCoPay As New FrCoPay(nId, CStr(rw1("PAN")), DM.Patient.GetFullName(rw1), CStr(rw1("_DOB")))
        RF.Add(frCoPay)
        frCoPay.Show()
        ' FrCopayEdit opens modally from BtAdd, so the handler fills 20 and saves it from the
        ' timer tick.
        OnModal = Sub(f)
                      Dim fe As FrCopayEdit = TryCast(f, FrCopayEdit)
                      If fe Is Nothing Then Return
                      fe.TxAmount.Value = 20D
                      fe.BtSave.PerformClick()
                  End Sub
        frCoPay.BtAdd.PerformClick()
        OnModal = Nothing
        frCoPay.Close()
        Dim dv As DataView = DM.GetData("select AMOUNT, BALANCE from COPAY where IDPATIENT=" & nId.ToString)
        Assert.Equal(1, dv.Count)
        Assert.Equal(20D, CDec(dv(0)("AMOUNT")))
        ' With one copay of 20 stored, the patient's copay comes to 20.
        Assert.Equal(20D, DM.GetPatientCopay(nId))
    End Sub

    <Fact>
    Public Sub TheOtherPatientIsDeleted()
        Dim IdKeep As Integer = AddPatient("Lambert", "Fay")
        Dim IdDelete As Integer = AddPatient("Morrow", "Gus")
        Dim fr As New FrPatient
        RF.Add(fr)
        fr.Show()
        Dim dv As DataView = CType(fr.Grid1.DataSource, DataView)
        For i As Integer = 0 To dv.Count - 1
            ' Selects the grid row whose ID is the patient to delete. The loop goes on over every
            ' row, but only one matches.
            If CInt(dv(i)("ID")) = IdDelete Then fr.Grid1.SelectRow(i)
        Next
        Assert.Equal(IdDelete, CInt(fr.Grid1.Item(fr.Grid1.CurrentRowIndex, 0)))
        ' Yes is queued before DeleteItem, so the confirmation box gets Yes instead of the default
        ' OK.
        MessageBoxes.Queue(DialogResult.Yes)
        fr.DeleteItem()
        fr.Close()
        ' The last box shown is the delete confirmation, and it names the patient.
        Assert.StartsWith("Delete Patient", MessageBoxes.LastShown())
        Assert.Contains("Morrow", MessageBoxes.LastShown())
        Assert.Null(DM.Patient.GetRowById1(IdDelete))
        Assert.Null(DM.Patient.GetRowById2(IdDelete))
        ' The deleted patient's primary insurance goes with it, while the kept patient keeps both
        ' its row and its insurance.
        Assert.Null(DM.GetInsRowByType(IdDelete, "Primary"))
        Assert.NotNull(DM.Patient.GetRowById1(IdKeep))
        Assert.NotNull(DM.GetInsRowByType(IdKeep, "Primary"))
    End Sub

    ' Enter in Patients Data with no patient listed opens nothing and throws nothing.
    <Fact>
    Public Sub EnterInAnEmptyListOpensNothing()
        Dim fr As New FrPatient
        RF.Add(fr)
        fr.Show()
        Try
            ' The filter ID < 0 leaves the view empty, so the grid has no current row.
            CType(fr.Grid1.DataSource, DataView).RowFilter = "ID < 0"
            Assert.Equal(-1, fr.Grid1.CurrentRowIndex)
            ' A carriage return sent through OnKeyPress stands for Enter. The test passes if
            ' nothing throws.
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fr.Grid1, New Object() {New KeyPressEventArgs(ControlChars.Cr)})
        Finally
            fr.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyLastNameIsRefused()
        Dim fr As FrPatientEdit = OpenPatient(0)
        FillPatient(fr, "", "Hal")
        fr.BtSave.PerformClick()
        Assert.False(fr.IsDisposed)
        ' The message names the empty field and holds a vbCr before the second sentence.
        Assert.Equal("You left following fields empty: Last Name." & vbCr & " Please fill them in before saving patient data.", MessageBoxes.LastShown())
        Assert.Equal(0, DM.GetData("select ID from PATIENT1 where FIRSTNAME='Hal'").Count)
        ' Turned off before Close, because the form's fields were changed and never saved.
        fr.WarnOnDataChanged = False
        fr.Close()
    End Sub

End Class
