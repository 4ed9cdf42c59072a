' Imports an electronic payment file in two steps. Choosing a file reads its header through EP
' into GeneralFileParams and fills the display fields: payment date, insurer, provider, check
' number and total. The first OK click parses the claims with EP.GetClaimsData and runs a report,
' then relabels the button "&Ok". The second click saves payments and adjustments, and outside
' IsDev moves the source file into ERA\Imported under ExePath. The button caption holds the
' current step, and TxFileName_TextChanged resets it to the report step.
Imports System.IO
Public Class FrEPImport
    Inherits ZENTEVEL.bsFormRf
    ''' <summary>
    ''' Full destination path built by CopyFile; stays empty until CopyFile runs.
    ''' </summary>
    Private EPCopyFile As String = ""
    ''' <summary>
    ''' Set by CopyFile when the destination copy already exists.
    ''' </summary>
    Private IsFileAlreadyExist As Boolean = False
    Private GeneralFileParams As Hashtable
    Private Claims As epClaim
    Public Lines As Integer
    Public Sections As Integer
    Public dtFileSegments As DataTable
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        ' 12/31/1899 stands for "no date" here and whenever the header cannot be read.
        TxDate.Value = #12/31/1899#
        BtOK.Image = IC.BtView_A
    End Sub

    Private Function CopyFile() As Boolean
        Dim DestFile As String = ""
        ' Keeps only the text after the last backslash, so "C:\In\pay.txt" gives "pay.txt" and the
        ' destination ExePath & "ERA\Imported\pay.txt".
        Dim SrcArray As Array = Split(TxFileName.Text, "\")
        DestFile = CStr(SrcArray.GetValue(SrcArray.Length - 1))
        EPCopyFile = ExePath & "ERA\Imported\" & DestFile

        If File.Exists(TxFileName.Text) Then
            ' An existing copy is never overwritten; the method returns False and leaves the
            ' source file in place.
            If Not File.Exists(EPCopyFile) And EPCopyFile.Length > 0 Then
                Try
                    File.Copy(TxFileName.Text, EPCopyFile)
                    MsgBox("File copied successfully to " & EPCopyFile)
                Catch IOEx As IOException
                    MsgBox("Error copying file to ZENTEVEL folder" & vbCrLf & IOEx.Message)
                    Return False
                Catch ex As Exception
                    MsgBox("Error copying file to ZENTEVEL folder" & vbCrLf & ex.Message)
                    Return False
                End Try
                ' The delete runs only after a successful copy, which turns the copy into a move;
                ' a failed delete is reported but the method still returns True.
                Try
                    File.Delete(TxFileName.Text)
                Catch ex As Exception
                    MsgBox("Error deleting file ." & vbCrLf & ex.Message)
                End Try
            Else
                MsgBox("the file " & TxFileName.Text & " already exist", MsgBoxStyle.Information, "Electronic Payment")
                IsFileAlreadyExist = True
                Return False
            End If

        Else
            MsgBox("the file " & TxFileName.Text & " does not exist", MsgBoxStyle.Information, "Electronic Payment")
            Return False
        End If
        Return True
    End Function

#Region "Events Zone"

    Private Sub BtSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSelectFolder.Click
        Dim dlg As New OpenFileDialog
        dlg.DefaultExt = "*.TXT"
        dlg.Title = "Select Electronic Payment file for import"
        dlg.Filter = "TXT Files (*.txt)|*.txt|All files (*.*)|*.*"
        ' Clears the default extension set above, so a typed name gets no ".TXT" added.
        dlg.DefaultExt = ""
        dlg.AddExtension = False
        dlg.Multiselect = False
        dlg.FilterIndex = 1
        dlg.RestoreDirectory = True

        If dlg.ShowDialog() = DialogResult.OK Then
            TxFileName.Text = dlg.FileName

            GeneralFileParams = EP.GetGeneralData(TxFileName.Text)
            ' Nothing means the header could not be read; the fields are cleared and OK is
            ' disabled until another file is picked.
            If GeneralFileParams Is Nothing Then
                BtOK.Enabled = False
                TxInsur.Text = ""
                TxProv.Text = ""
                TxCheck.Text = ""
                TxTotalPayment.Text = ""
                TxDate.Value = #12/31/1899#
                dlg.Dispose()
                Exit Sub
            End If
            BtOK.Enabled = True
            TxDate.Value = CDate(GeneralFileParams(EP.DATE_OF_PAYMENT))
            TxInsur.Text = CType(GeneralFileParams(EP.ROW_INSUR), DataRow).Item("NAME").ToString.Trim
            TxProv.Text = DM.Phys.GetFullName(CType(GeneralFileParams(EP.ROW_PROV), DataRow))
            TxCheck.Text = GeneralFileParams(EP.CHECK_NUM).ToString
            TxTotalPayment.Text = GeneralFileParams(EP.FILE_TOTAL_PAYMENT).ToString
            BtOK.Text = "&View Report"
            BtOK.Width = 95
            BtOK.Image = IC.BtView_A
        End If
        dlg.Dispose()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If TxFileName.Text.Length = 0 Then
            MsgBox("Please select a file", MsgBoxStyle.Information, "Electronic Payment")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        WaitShow()
        ' The caption strings must match exactly those set in BtSelectFolder_Click and
        ' TxFileName_TextChanged, since they pick the branch.
        Select Case BtOK.Text
            Case "&View Report"
                Claims = EP.GetClaimsData(TxFileName.Text, Me)
                ' With no claims, the caption stays on "&View Report", so the next click parses
                ' the file again.
                If Claims IsNot Nothing Then
                    Dim P As New RptEPayments.RptParams
                    P.Claims = Claims
                    P.FileInfo = GeneralFileParams
                    Dim rpt As New RptEPayments(P)
                    rpt.RunReport()
                    BtOK.Text = "&Ok"
                    BtOK.Width = 90
                    BtOK.Image = IC.BtSave_A
                    Me.Cursor = Cursors.Default
                Else
                    Me.Cursor = Cursors.Default
                End If
                WaitDelete()
            Case Else
                'save data to database
                If Not Claims Is Nothing AndAlso EP.SavePayAndAdj(Claims, GeneralFileParams) Then
                    If Not IsDev AndAlso Not CopyFile() Then
                        WaitDelete()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
                WaitDelete()
                Me.Cursor = Cursors.Default
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Any change to the path sends the next OK click back to parsing and reporting, so a save
    ''' follows a report on the current file.
    ''' </summary>
    Private Sub TxFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxFileName.TextChanged
        BtOK.Text = "&View Report"
        BtOK.Width = 95
        BtOK.Image = IC.BtView_A
    End Sub

#End Region 'Events Zone

End Class
