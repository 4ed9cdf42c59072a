''' <summary>
''' Credit cards go through the MerchantWARE web service; its address (My.Settings, from the shipped
''' ZENTEVEL.exe.config) is this machine, where the stand-in of stubs/MerchantWARE answers. The
''' stand-in declines unless the test asks it to approve.
''' </summary>
Public Class CreditCardTests

    Private Const IdTestPatient As Integer = 9301

    Private Function CountRows(ByVal sTable As String) As Integer
        Return DM.GetData("select * from " & sTable).Count
    End Function

    ''' <summary>
    ''' On the patient's Credit screen presses Credit Card and, inside the modal card dialog, keys
    ''' a card and presses Sale, then closes the dialog. Returns the dialog's status text.
    ''' </summary>
    Private Function PayByCard(ByVal fr As FrCoPay, ByVal sAmount As String, ByRef DlgResult As DialogResult) As String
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

        tm.Start()
        fr.BtCreditcard.PerformClick()
        tm.Stop()
        tm.Dispose()
        DlgResult = dlg
        Return sMessage
    End Function

    ' A card payment through the stand-in comes back declined and posts nothing.
    <Fact>
    Public Sub CardPaymentDeclinedPostsNothing()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))

        ' The address is the one the shipped ZENTEVEL.exe.config gives (copied beside the tests), and
        ' it is this machine: no card leaves it. The test host does not read the program's config, so
        ' its value is put into My.Settings here, as the program's own start has it.
        Dim cfg As New Xml.XmlDocument
        cfg.Load(Path.Combine(ExePath, "ZENTEVEL.exe.config"))
        Dim sUrl As String = cfg.SelectSingleNode("//ZENTEVEL.My.MySettings/setting[@name='ZENTEVEL_Office_MerchantWARE_TXRetail']/value").InnerText
        Global.ZENTEVEL.My.MySettings.Default.Item("ZENTEVEL_Office_MerchantWARE_TXRetail") = sUrl
        Dim url As New Uri(New ZENTEVEL.MerchantWARE.TXRetail().Url)
        Assert.Equal(sUrl, url.ToString())
        Assert.Equal("127.0.0.1", url.Host)

        Dim standIn As New MerchantWAREStandIn.TXRetailStandIn(url.Port)
        standIn.Start()
        Try
            SI.LoadData()
            SI.CredentialName = "TESTMERCHANT"
            SI.SiteId = "TESTSITE"
            SI.CredentialKey = "TESTKEY-0001"
            SI.SaveCredentials()

            ' The patient has an earlier cash credit on the Credit screen.
            If DM.GetData("select ID from COPAY where IDPATIENT=" & IdTestPatient.ToString).Count = 0 Then
                Dim rw As DataRow = DM.CoPay.GetRowAddById(0)
                rw("DATE") = Today
                rw("IDPATIENT") = IdTestPatient
                rw("AMOUNT") = 10D
                rw("BALANCE") = 10D
                rw("IDPMTYPE") = 1
                DM.CoPay.SaveRowById(rw, 0)
            End If

            Dim nCoPay As Integer = CountRows("COPAY")
            Dim nResult As Integer = CountRows("COPAYRESULT")

            Dim fr As New FrCoPay(IdTestPatient, "", "Card Test", "")
            fr.Show()
            Dim dlg As DialogResult
            Dim sMessage As String = PayByCard(fr, "25.00", dlg)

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
            sMessage = PayByCard(fr, "25.00", dlg)
            Assert.Equal("APPROVED", sMessage)
            Assert.Equal(DialogResult.OK, dlg)
            Assert.Equal(nCoPay + 1, CountRows("COPAY"))
            Assert.Equal(nResult + 1, CountRows("COPAYRESULT"))
            Dim dv As DataView = DM.GetData("select AMOUNT from COPAY where IDPATIENT=" & IdTestPatient.ToString)
            Assert.Equal(2, dv.Count)
            Assert.Contains(dv.Cast(Of DataRowView), Function(r) CDec(r("AMOUNT")) = 25D)
            fr.Close()
        Finally
            standIn.Stop()
        End Try
    End Sub

End Class
