Imports VB = Microsoft.VisualBasic

Public Class FrMixData

    ''' <summary>
    ''' Runs once the form is first displayed. It restores the normal cursor and puts keyboard focus
    ''' on the facility option.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        ChFacility.Focus()
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' FormNew must run after InitializeComponent, because it sets properties on controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#End Region

    ''' <summary>
    ''' A single instance created in FormNew and shared by every MixData* routine and by ChangeDigit
    ''' and ChangeEndDigit.
    ''' </summary>
    Private RL As RandLib
    ''' <summary>
    ''' Progress state shared across all mixing routines. CalcMaxProgressBar sets ProgressBarMax and
    ''' zeroes ProgressBarCur, and then every processed row or step adds one to ProgressBarCur.
    ''' </summary>
    Private ProgressBarCur, ProgressBarMax As Integer

#Region " Form "

    ''' <summary>
    ''' Default state: the progress bar is hidden and every option is checked, so a plain click on
    ''' BtMixData mixes all five areas.
    ''' </summary>
    Private Sub FormNew()
        WaitDelete()

        PrBar.Visible = False
        RL = New RandLib()

        ChPatient.Checked = True
        ChFacility.Checked = True
        ChInsurance.Checked = True
        ChProvider.Checked = True
        ChUsers.Checked = True
        ChReindex.Checked = True

        ' The reindex box is shown checked but cannot be changed. MixData never reads it and
        ' always runs FrReindex after a successful mix.
        ChReindex.Enabled = False
    End Sub

#End Region


    ''' <summary>
    ''' Mixing proceeds only when at least one of the five data options is checked and the user
    ''' confirms twice. ChReindex is not part of the emptiness check.
    ''' </summary>
    Private Sub BtMixData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtMixData.Click
        If (Not ChPatient.Checked) And (Not ChFacility.Checked) _
        And (Not ChInsurance.Checked) And (Not ChProvider.Checked) _
        And (Not ChUsers.Checked) Then
            VB.MsgBox("Please select any option.", MsgBoxStyle.Information, "Make " & C_MED & " Demo data")
            Exit Sub
        End If

        ' Button2 (No) is the default, so pressing Enter at either prompt cancels without touching
        ' data.
        If MessageBox.Show("Data will be mixed!" & vbCr & _
                            "Are you sure you want to make irreversible changes?", _
                            "Make " & C_MED & " Demo data", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        If MessageBox.Show("Data will be irreversible mixed!" & vbCr & _
                            "Patients will lost their Last Name and other info." & vbCr & vbCr & _
                            "Are you sure you want to make irreversible changes?", _
                            "Make " & C_MED & " Demo data", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, _
                            MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        ' The form closes only when every selected step reports success; otherwise it stays open.
        If MixData() Then Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtHelp.Click
        Dim msg As String
        msg = "This will make following mix changes in " & C_MED & ":" & vbCr & vbCr & _
            "Patient:" & vbCr & _
            "         Last Name, First Name, Middle Name" & vbCr & _
            "         DOB" & vbCr & _
            "         Address1, Address2" & vbCr & _
            "         City, ZipCode" & vbCr & _
            "         Phones" & vbCr & _
            "         SSN" & vbCr & _
            "         Contact" & vbCr & vbCr & _
            "Facility:" & vbCr & _
            "         Address" & vbCr & _
            "         City, ZipCode" & vbCr & _
            "         Phone, Fax" & vbCr & vbCr & _
            "Insurance:" & vbCr & _
            "         Address" & vbCr & _
            "         City, ZipCode" & vbCr & _
            "         Phone, Fax" & vbCr & _
            "         Contact" & vbCr & vbCr & _
            "Providers:" & vbCr & _
            "         Last Name, First Name" & vbCr & _
            "         Address1, Address2" & vbCr & _
            "         City, ZipCode" & vbCr & _
            "         Phones" & vbCr & _
            "         License" & vbCr & _
            "         TaxId" & vbCr & vbCr & _
            "Users:" & vbCr & _
            "         Delete all users."
        VB.MsgBox(msg, MsgBoxStyle.Information, "Mix " & C_MED & " Personal Data, Help")
    End Sub

#Region " Functions "

    ''' <summary>
    ''' Sums the work units that the selected steps will report. For example, 50 PATIENT1 rows and 5
    ''' FACILITY rows, with only Patient, Facility and Users checked, give 50 + 5 + 2 = 57. Provider
    ''' adds both PHYS and PATIENT1 counts because MixDataProvider has a second loop over patient
    ''' rows.
    ''' </summary>
    Private Sub CalcMaxProgressBar()
        Dim nMax As Integer = 0

        If ChPatient.Checked Then
            nMax = nMax + DM.GetRecCount("PATIENT1")
        End If
        If ChFacility.Checked Then
            nMax = nMax + DM.GetRecCount("FACILITY")
        End If
        If ChInsurance.Checked Then
            nMax = nMax + DM.GetRecCount("INSUR")
        End If
        If ChProvider.Checked Then
            nMax = nMax + DM.GetRecCount("PHYS")
            nMax = nMax + DM.GetRecCount("PATIENT1")
        End If
        If ChUsers.Checked Then
            ' Matches the two progress increments made inside MixDataUsers.
            nMax = nMax + 2
        End If

        ProgressBarMax = nMax
        ProgressBarCur = 0
        SetProgress(0)
    End Sub

    ''' <summary>
    ''' Runs the selected steps in a fixed order: patient, facility, insurance, provider, users. A
    ''' False result stops the sequence at once, skipping the later steps and the reindex. The
    ''' progress bar is shown only when some step actually runs.
    ''' </summary>
    Private Function MixData() As Boolean
        CalcMaxProgressBar()

        If ChPatient.Checked Then
            PrBar.Visible = True
            If Not MixDataPatient() Then Return False
        End If
        If ChFacility.Checked Then
            PrBar.Visible = True
            If Not MixDataFacility() Then Return False
        End If
        If ChInsurance.Checked Then
            PrBar.Visible = True
            If Not MixDataInsurance() Then Return False
        End If
        If ChProvider.Checked Then
            PrBar.Visible = True
            If Not MixDataProvider() Then Return False
        End If
        If ChUsers.Checked Then
            PrBar.Visible = True
            If Not MixDataUsers() Then Return False
        End If

        'ReIndex
        IsReindex = True
        Dim newForm As New FrReindex()
        newForm.ShowDialog()
        IsReindex = False

        WaitDelete()
        Return True
    End Function

    ''' <summary>
    ''' Shuffles patient identity by reading PATIENT1 three times and PATIENT2 twice, each ordered
    ''' by a random SORT column. Row i of dv is rewritten with the last name from one shuffle and
    ''' the first name from another, so names are recombined among existing patients rather than
    ''' invented. Index i is used in every view, so PATIENT2 must have at least as many rows as
    ''' PATIENT1.
    ''' </summary>
    Private Function MixDataPatient() As Boolean
        Dim dv, dvTmp1, dvTmp2 As DataView
        Dim dvNS, dvNSTmp As DataView

        dv = DM.GetData("select ID, LASTNAME, FIRSTNAME, _DOB, str(rand()*100000) as SORT from PATIENT1 order by SORT")
        dvTmp1 = DM.GetData("select ID, LASTNAME, FIRSTNAME, _DOB, str(rand()*100000) as SORT from PATIENT1 order by SORT")
        dvTmp2 = DM.GetData("select ID, LASTNAME, FIRSTNAME, _DOB, str(rand()*100000) as SORT from PATIENT1 order by SORT")

        dvNS = DM.GetData("select *, str(rand()*100000) as SORT from PATIENT2 order by SORT")
        dvNSTmp = DM.GetData("select *, str(rand()*100000) as SORT from PATIENT2 order by SORT")

        Dim i, id As Integer
        Dim s1, s2, s1Tmp, s2Tmp As String
        Dim str1, str2, str3 As String
        Dim str4, str5, str6, str7, str8, str9, str10 As String
        Dim dtNew As Date

        For i = 0 To dv.Count - 1
            ' The same ID keys the updates to both PATIENT1 and PATIENT2.
            id = dv(i)("ID")

            s1Tmp = CStr(dvTmp1(i)("LASTNAME")).Trim()
            s2Tmp = CStr(dvTmp2(i)("FIRSTNAME")).Trim()
            s1 = RL.GetRndABCChar()

            ' The address lines and city come from different shuffled PATIENT2 views, so the
            ' address parts of one patient are taken from several others.
            str1 = ChangeDigit(CStr(dvNS(i)("ADDRESS1")).Trim())
            str2 = ChangeDigit(CStr(dvNSTmp(i)("ADDRESS2")).Trim())
            str3 = CStr(dvNSTmp(i)("CITY")).Trim()
            str10 = CStr(dvNSTmp(i)("ZIPCODE")).Trim()

            str4 = "911 000-" & RL.GetRndNumericString(4)
            str5 = "(123) 000-" & RL.GetRndNumericString(4)
            str6 = "(321) 000-" & RL.GetRndNumericString(4)
            str7 = "0" & RL.GetRndNumericString(8) & "00"
            str8 = RL.GetRndABCName(3)

            ' The birth date is taken from a random PATIENT2 row and moved forward by
            ' RL.GetRndInteger(10, 5000) days. The single dtNew is written to PATIENT1._DOB as
            ' text and to PATIENT2.DOB through DtoC, keeping both tables in step.
            dtNew = CDate(dvNSTmp(i)("DOB"))
            dtNew = dtNew.AddDays(RL.GetRndInteger(10, 5000))
            str9 = FieldDateToString(dtNew)

            DM.Execute("update PATIENT1 set LASTNAME='" & SqlText(s1Tmp) & "', FIRSTNAME='" & SqlText(s2Tmp) & "', MIDDLENAME='" & s1 _
                                    & "',_DOB='" & str9 _
                                    & "' where ID=" & id.ToString)

            DM.Execute("update PATIENT2 set ADDRESS1='" & SqlText(str1) _
                        & "', ADDRESS2='" & SqlText(str2) _
                        & "', CITY='" & SqlText(str3) _
                        & "', ZIPCODE='" & str10 _
                        & "', CONPHONE='" & str4 _
                        & "', CONTACT='" & str8 _
                        & "' where ID=" & id.ToString)

            ' A second update on the same row. CONPHONE receives the same str4 value as in the
            ' first update.
            DM.Execute("update PATIENT2 set HOMEPHONE='" & str5 _
                        & "', SSN='" & str7 _
                        & "', WORKPHONE='" & str6 _
                        & "', CONPHONE='" & str4 _
                        & "', DOB=" & DtoC(dtNew) _
                        & " where ID=" & id.ToString)

            ' Percent done. With ProgressBarMax = 57, the 10th row gives 1000 / 57 = 17.54, which
            ' CInt rounds to 18.
            ProgressBarCur = ProgressBarCur + 1
            SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))
        Next

        Return True
    End Function

    ''' <summary>
    ''' The street number of each facility's own address is replaced and the city comes from another
    ''' shuffled row. ZIP is read from the same row it is written to, so it keeps its value. Fax and
    ''' phone are regenerated.
    ''' </summary>
    Private Function MixDataFacility() As Boolean
        Dim dv, dvTmp As DataView
        dv = DM.GetData("select *, str(rand()*100000) as SORT from FACILITY order by SORT")
        dvTmp = DM.GetData("select *, str(rand()*100000) as SORT from FACILITY order by SORT")

        Dim i, id As Integer
        Dim s1, s2, s3, s4, s5 As String

        For i = 0 To dv.Count - 1
            id = dv(i)("ID")
            s1 = ChangeDigit(CStr(dv(i)("ADDRESS")).Trim())
            s2 = CStr(dvTmp(i)("CITY")).Trim()
            s5 = CStr(dv(i)("ZIP")).Trim()
            s3 = "911 000-" & RL.GetRndNumericString(4)
            s4 = "911 000-" & RL.GetRndNumericString(4)

            DM.Execute("update FACILITY set ADDRESS='" & SqlText(s1) _
                & "', CITY='" & SqlText(s2) _
                & "', ZIP='" & s5 _
                & "', FAX='" & s3 _
                & "', PHONE='" & s4 _
                & "' where ID=" & id.ToString)

            ProgressBarCur = ProgressBarCur + 1
            SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))
        Next

        Return True
    End Function

    ''' <summary>
    ''' Works like MixDataFacility, except that ChangeEndDigit puts the new digits at the end of the
    ''' address. CONTACT is overwritten with a generated number-style string.
    ''' </summary>
    Private Function MixDataInsurance() As Boolean
        Dim dv, dvTmp As DataView
        Dim i, id As Integer
        Dim s1, s2, s3, s4, s5, s6 As String

        dv = DM.GetData("select *, str(rand()*100000) as SORT from INSUR order by SORT")
        dvTmp = DM.GetData("select *, str(rand()*100000) as SORT from INSUR order by SORT")

        For i = 0 To dv.Count - 1
            id = dv(i)("ID")
            s1 = ChangeEndDigit(CStr(dv(i)("ADDRESS")).Trim())
            s2 = CStr(dvTmp(i)("CITY")).Trim()
            s6 = CStr(dv(i)("ZIP")).Trim()
            s4 = "911 000-" & RL.GetRndNumericString(4)
            s5 = "911 000-" & RL.GetRndNumericString(4)
            s3 = "111 000-" & RL.GetRndNumericString(4)

            ' Unlike the other routines, these values are concatenated without passing through
            ' SqlText.
            DM.Execute("update INSUR set ADDRESS='" & s1 _
               & "', CITY='" & s2 _
               & "', ZIP='" & s6 _
               & "', FAX='" & s4 _
               & "', PHONE='" & s5 _
               & "', CONTACT='" & s3 _
               & "' where ID=" & id.ToString)

            ProgressBarCur = ProgressBarCur + 1
            SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Works in two phases. First each PHYS row gets names, addresses, city and ZIP drawn from two
    ''' other shuffles, plus a new fax, phone, tax id and license. Then every patient's denormalized
    ''' _PROVIDER text is rebuilt from the provider rows.
    ''' </summary>
    Private Function MixDataProvider() As Boolean
        Dim dv, dvTmp1, dvTmp2 As DataView
        Dim strName As String
        dv = DM.GetData("select *, str(rand()*100000) as SORT from PHYS order by SORT")
        dvTmp1 = DM.GetData("select *, str(rand()*100000) as SORT from PHYS order by SORT")
        dvTmp2 = DM.GetData("select *, str(rand()*100000) as SORT from PHYS order by SORT")

        Dim i, id, idp As Integer
        Dim dr As DataRow
        Dim s1, s2, s3, sAdd1, sAdd2, s5, s6, s7, s9, sc, sz As String

        For i = 0 To dv.Count - 1
            id = dv(i)("ID")

            s2 = CStr(dvTmp1(i)("LASTNAME")).Trim()
            s1 = CStr(dvTmp2(i)("FIRSTNAME")).Trim()

            sAdd1 = ChangeEndDigit(CStr(dv(i)("ADDRESS1")).Trim())
            sAdd2 = ChangeEndDigit(CStr(dvTmp1(i)("ADDRESS2")).Trim())
            sc = CStr(dvTmp2(i)("CITY")).Trim()
            sz = CStr(dvTmp2(i)("ZIP")).Trim()

            s9 = "911 000-" & RL.GetRndNumericString(4)
            s5 = "W0" & RL.GetRndNumericString(10)
            s7 = "900 000-" & RL.GetRndNumericString(4)
            s6 = RL.GetRndABCName(12)

            DM.Execute("update PHYS set LASTNAME='" & SqlText(s2) _
                & "', FIRSTNAME='" & SqlText(s1) _
                & "', ADDRESS1='" & SqlText(sAdd1) _
                & "',ADDRESS2='" & SqlText(sAdd2) _
                & "', CITY='" & SqlText(sc) _
                & "', ZIP='" & sz _
                & "', FAX='" & s9 _
                & "', PHONE='" & s7 _
                & "', TAXID='" & s6 _
                & "', LICENSE='" & s5 _
                & "' where ID=" & id.ToString)

            ProgressBarCur = ProgressBarCur + 1
            SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))
        Next

        Dim dvP As DataView
        Dim sID As String

        ' This second pass reads PATIENT2 for IDPHYSPROV, then writes the name text into PATIENT1
        ' under the same ID.
        dvP = DM.GetData("select ID,IDPHYSPROV from PATIENT2")

        For i = 0 To dvP.Count - 1
            sID = dvP(i)("ID")
            idp = dvP(i)("IDPHYSPROV")
            dr = DM.Phys.GetRowById2(idp)
            ' When no provider row comes back for the id, the patient's provider text is cleared
            ' rather than left with a stale name.
            If dr Is Nothing Then
                DM.Execute("update PATIENT1 set _PROVIDER='' where ID=" & sID)
            Else
                ' Stored as "LASTNAME, FIRSTNAME", for example "Doe, Jane".
                strName = CStr(dr("LASTNAME")).Trim() & ", " & CStr(dr("FIRSTNAME")).Trim()
                DM.Execute("update PATIENT1 set _PROVIDER='" & SqlText(strName) & "' where ID=" & sID)
            End If

            ProgressBarCur = ProgressBarCur + 1
            SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))
        Next

        Return True
    End Function

    ''' <summary>
    ''' Deletes every USERS row, since the .T. predicate is true for each one. The two progress
    ''' steps around it match the 2 units that CalcMaxProgressBar adds for this option.
    ''' </summary>
    Private Function MixDataUsers() As Boolean
        ProgressBarCur = ProgressBarCur + 1
        SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))

        DM.Execute("delete from USERS where .T.")

        ProgressBarCur = ProgressBarCur + 1
        SetProgress(CInt((ProgressBarCur * 100) / ProgressBarMax))

        Return True
    End Function

    ''' <summary>
    ''' Caps the value at 100 before assigning it. The two Refresh calls repaint immediately,
    ''' because the mixing loops run on the UI thread and would otherwise leave the form unpainted
    ''' until they finish.
    ''' </summary>
    Private Sub SetProgress(ByVal nProgress As Integer)
        If nProgress > 100 Then nProgress = 100
        PrBar.Value = nProgress
        PrBar.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns an empty string unchanged. Otherwise it strips digits with RemoveDigits and puts a
    ''' random numeric string, whose length comes from RL.GetRndInteger(1, 4), in front. For
    ''' example, if RemoveDigits returns "Main St" and the random part is "57", the result is "57
    ''' Main St".
    ''' </summary>
    Private Function ChangeDigit(ByVal sStr As String) As String
        If sStr.Length = 0 Then
            Return ""
        End If
        sStr = RemoveDigits(sStr)
        sStr = RL.GetRndNumericString(RL.GetRndInteger(1, 4)).Trim & " " & sStr

        Return sStr
    End Function

    ''' <summary>
    ''' The same as ChangeDigit, but the random digits go after the text, with a length from
    ''' RL.GetRndInteger(1, 6).
    ''' </summary>
    Private Function ChangeEndDigit(ByVal sStr As String) As String
        If sStr.Length = 0 Then
            Return ""
        End If
        sStr = RemoveDigits(sStr)
        sStr = sStr & " " & RL.GetRndNumericString(RL.GetRndInteger(1, 6)).Trim
        Return sStr
    End Function

    ''' <summary>
    ''' Makes text usable inside a single-quoted SQL literal by splitting the literal at each
    ''' apostrophe and concatenating CHR(39). For example, O'Neil becomes O'+CHR(39)+'Neil, which
    ''' inside the surrounding quotes joins back into the original text.
    ''' </summary>
    Private Function SqlText(ByVal sStr As String) As String
        Return sStr.Replace("'", "'+CHR(39)+'")
    End Function

#End Region

End Class
