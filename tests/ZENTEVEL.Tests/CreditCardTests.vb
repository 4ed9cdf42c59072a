''' <summary>
''' Credit cards go through the MerchantWARE web service; here its address (ZENTEVEL.exe.config, the
''' app.config this test assembly shares) is this machine, where the stand-in of stubs/MerchantWARE
''' answers. The stand-in declines unless the test asks it to approve.
''' </summary>
Public Class CreditCardTests

    Private Const IdTestPatient As Integer = 9301

    Private Function CountRows(ByVal sTable As String) As Integer
        Return DM.GetData("select * from " & sTable).Count
    End Function

    ''' <summary>
    ''' Opens the patient's Credit screen, presses Credit Card and, inside the modal card dialog,
    ''' keys a card and presses Sale, then closes the dialog. Returns the dialog's status text.
    ''' </summary>
    Private Function PayByCard(ByVal sAmount As String, ByRef DlgResult As DialogResult) As String
        Dim sMessage As String = Nothing
        Dim dlg As DialogResult = DialogResult.None
        Dim nTicks As Integer = 0
        Dim tm As New Timer
        tm.Interval = 100
        AddHandler tm.Tick, Sub()
                                nTicks += 1
                                For Each f As Form In Application.OpenForms
                                    Dim fk As FrMWKeyed = TryCast(f, FrMWKeyed)
                                    If fk IsNot Nothing Then
                                        tm.Stop()
                                        fk.txtPAN.Text = "4111111111111111"
                                        fk.txtExpDate.Text = "1230"
                                        fk.txtOrderNum.Text = "T" & nTicks.ToString()
                                        fk.txtStreet.Text = "1 Main St"
                                        fk.txtZip.Text = "10001"
                                        fk.txtCVV.Text = "123"
                                        fk.txtAmount.Text = sAmount
                                        fk.btnSale.PerformClick()
                                        sMessage = fk.lblMessage.Text
                                        dlg = fk.DlgResult
                                        fk.BtClose.PerformClick()
                                        Exit For
                                    End If
                                Next
                                ' Never wait forever on a dialog that did not come.
                                If nTicks > 300 Then tm.Stop()
                            End Sub

        Dim fr As New FrCoPay(IdTestPatient, "", "Card Test", "")
        fr.Show()
        tm.Start()
        fr.BtCreditcard.PerformClick()
        tm.Stop()
        tm.Dispose()
        fr.Close()
        fr.Dispose()
        DlgResult = dlg
        Return sMessage
    End Function

    ' Job 12 (credit cards): a card payment through the stand-in comes back declined and posts nothing.
    <Fact>
    Public Sub CardPaymentDeclinedPostsNothing()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))

        ' The address comes from the shipped config, and it is this machine: no card leaves it.
        Dim url As New Uri(New ZENTEVEL.MerchantWARE.TXRetail().Url)
        Assert.Equal("127.0.0.1", url.Host)

        Dim standIn As New MerchantWAREStandIn.TXRetailStandIn(url.Port)
        standIn.Start()
        Try
            SI.LoadData()
            SI.CredentialName = "TESTMERCHANT"
            SI.SiteId = "TESTSITE"
            SI.CredentialKey = "TESTKEY-0001"
            SI.SaveCredentials()

            Dim nCoPay As Integer = CountRows("COPAY")
            Dim nResult As Integer = CountRows("COPAYRESULT")

            Dim dlg As DialogResult
            Dim sMessage As String = PayByCard("25.00", dlg)

            ' The program's own request reached the stand-in and its answer was read back.
            Assert.Contains("IssueKeyedSale", standIn.Calls)
            Assert.NotNull(sMessage)
            Assert.StartsWith("DECLINED", sMessage)
            Assert.NotEqual(DialogResult.OK, dlg)
            ' Nothing posted.
            Assert.Equal(nCoPay, CountRows("COPAY"))
            Assert.Equal(nResult, CountRows("COPAYRESULT"))

            ' The same screen does post once the stand-in is told to approve: the decline above
            ' is the service's answer, not a screen that never posts.
            standIn.ApproveNext()
            sMessage = PayByCard("25.00", dlg)
            Assert.Equal("APPROVED", sMessage)
            Assert.Equal(DialogResult.OK, dlg)
            Assert.Equal(nCoPay + 1, CountRows("COPAY"))
            Assert.Equal(nResult + 1, CountRows("COPAYRESULT"))
            Dim dv As DataView = DM.GetData("select AMOUNT from COPAY where IDPATIENT=" & IdTestPatient.ToString)
            Assert.Equal(1, dv.Count)
            Assert.Equal(25D, CDec(dv(0)("AMOUNT")))
        Finally
            standIn.Stop()
        End Try
    End Sub

End Class
