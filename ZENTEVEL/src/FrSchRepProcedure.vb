''' <summary>
''' Repeats the procedures of a patient's last claim (FrClaimEdit, Repeat procedures): shows the
''' patient, the date of service (editable when IsEditableDoS) and the claim's service lines, each
''' ticked. OK writes the date to the claim row's DOS and drops the unticked lines from the view.
''' </summary>
Public Class FrSchRepProcedure

    ''' <summary>
    ''' Lets the date of service be changed.
    ''' </summary>
    Public IsEditableDoS As Boolean = False
    Private rwClaim As DataRowView
    Private dvProcs As DataView

    Public Sub New(ByVal oCell As SchProvDay.Cell, ByVal rw As DataRowView, ByVal dvPrc As DataView)
        MyBase.New()
        InitializeComponent()
        rwClaim = rw
        dvProcs = dvPrc
        LbPatientName.Text = (oCell.PatLastName.Trim & " " & oCell.PatFirstName.Trim).Trim
        If IsDBNull(rw("DOS")) Then TxDOS.Value = oCell.DayDate Else TxDOS.Value = CDate(rw("DOS"))
        LsProcs.Items.Clear()
        For i As Integer = 0 To dvPrc.Count - 1
            LsProcs.Items.Add(GetLineText(dvPrc(i)), True)
        Next
        Main.WaitDelete()
    End Sub

    Private Function GetLineText(ByVal rwTran As DataRowView) As String
        Dim s As String = ""
        Dim rwProc As DataRow = DM.GetDataRow("select CODE,NAME from PROCCODE where ID=" & CInt(rwTran("IDPROCCODE")).ToString)
        If Not rwProc Is Nothing Then s = CStr(rwProc("CODE")).Trim & "  " & CStr(rwProc("NAME")).Trim
        If s = "" Then s = "Procedure " & rwTran("IDPROCCODE").ToString
        If Not IsDBNull(rwTran("UNITSCHARG")) Then s &= "   units: " & CDec(rwTran("UNITSCHARG")).ToString("0.##")
        Return s
    End Function

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TxDOS.ReadOnly = Not IsEditableDoS
        TxDOS.TabStop = IsEditableDoS
        If IsEditableDoS Then TxDOS.Focus() Else LsProcs.Focus()
    End Sub

    Protected Overrides Function IsValid() As Boolean
        If LsProcs.Items.Count > 0 AndAlso LsProcs.CheckedItems.Count = 0 Then
            Main.Msg("Please select the procedures to repeat")
            Return False
        End If
        rwClaim("DOS") = TxDOS.Value.Date
        ' Walked backwards: a deleted row leaves the view.
        For i As Integer = LsProcs.Items.Count - 1 To 0 Step -1
            If Not LsProcs.GetItemChecked(i) Then dvProcs(i).Delete()
        Next
        Return True
    End Function

End Class
