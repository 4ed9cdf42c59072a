Imports ZENTEVEL.bsMask

''' <summary>
''' The masked boxes every date, phone and amount field is built on: keys go through bsMask.
''' </summary>
Public Class ControlsTests

    Private Function TypeKeys(ByVal oMask As bsMask.bsMask, ByVal sKeys As String) As String
        Dim data As New bsMaskedTextData
        data.Text = oMask.GetEmptyValidString()
        For Each c As Char In sKeys
            oMask.ProcessKey(data, New bsMaskedKeyData(c, Keys.None), True)
        Next
        Return data.Text
    End Function

    <Fact>
    Public Sub DateMaskPlacesDigitsAroundTheDelimiters()
        Assert.Equal("12/25/2026", TypeKeys(New bsMask.bsMask("##/##/####"), "12252026"))
    End Sub

    <Fact>
    Public Sub MaskRefusesALetterInADigitSlot()
        Assert.Equal(TypeKeys(New bsMask.bsMask("##/##/####"), "12"), TypeKeys(New bsMask.bsMask("##/##/####"), "1x2"))
    End Sub

    <Fact>
    Public Sub TypedDelimiterJumpsToTheNextField()
        Dim oMask As New bsMask.bsMask("##/##/####")
        Dim data As New bsMaskedTextData
        data.Text = oMask.GetEmptyValidString()
        oMask.ProcessKey(data, New bsMaskedKeyData("1"c, Keys.None), True)
        oMask.ProcessKey(data, New bsMaskedKeyData("/"c, Keys.None), True)
        Assert.Equal(3, data.SelectionStart)
    End Sub

    ''' <summary>
    ''' A key typed into a box as mono's message loop hands it over: its key-down, its character
    ''' (if it has one) and its key-up, through the box's own WndProc.
    ''' </summary>
    Private Sub Press(ByVal tx As Control, ByVal nKey As Keys, Optional ByVal sChar As String = "")
        Dim WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        WndProc.Invoke(tx, New Object() {Message.Create(tx.Handle, &H100, New IntPtr(nKey), IntPtr.Zero)})
        If sChar <> "" Then WndProc.Invoke(tx, New Object() {Message.Create(tx.Handle, &H102, New IntPtr(AscW(sChar)), IntPtr.Zero)})
        WndProc.Invoke(tx, New Object() {Message.Create(tx.Handle, &H101, New IntPtr(nKey), IntPtr.Zero)})
    End Sub

    ' Job 15: the fee schedule's rate box (Set Up > Fee Schedules > Add, anaesthesia minutes on
    ' as Main sets them in demo mode), its amount selected: BackSpace, then "90.00" stores 90.00.
    <Fact>
    Public Sub RateTypedAfterABackspaceIsStored()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        LC.EnbAnesMinutes = True
        Dim fr As New FrFeeEdit(0)
        Using oAnswer As New ModalAnswer(Sub(f)
                                             fr.CmInsurance.Value = C_ID_DEFAULT
                                             fr.TxName.Text = "Typed rate"
                                             fr.TxRate1.Focus()
                                             fr.TxRate1.SelectAll()
                                             Press(fr.TxRate1, Keys.Back, ChrW(8))
                                             For Each c As Char In "90.00"
                                                 Press(fr.TxRate1, If(c = "."c, Keys.OemPeriod, Keys.D0 + AscW(c) - AscW("0"c)), c)
                                             Next
                                             fr.BtSave.Focus()
                                             fr.BtSave.PerformClick()
                                         End Sub)
            fr.ShowDialog()
        End Using
        Assert.Equal(90D, CDec(DM.GetDataRow("select RATE1 from FEE where NAME='Typed rate'")("RATE1")))
    End Sub
End Class
