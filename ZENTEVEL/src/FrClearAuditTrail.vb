''' <summary>
''' Dialog that edits the AUDTRLDAYS setting kept in the first row of the system info table. On
''' construction it loads the stored value into the numeric control. OK writes the control's value
''' back as an integer, saves that row by its ID, reloads Main.SI and closes. Cancel closes with a
''' Cancel result and saves nothing.
''' </summary>
Public Class FrClearAuditTrail
    Inherits bsFormRf

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub
#Region "Init Form"
    Private Sub FormNew()
        Main.WaitDelete()
        SetControls()
    End Sub
#End Region
#Region "CheckData "

    Private Sub SetControls()
        ' The table must hold at least one row, or Rows(0) throws.
        Dim dRow As DataRow = Main.DM.SysInfo.GetDataView.Table.Rows(0)
        Me.NumUDdaysNo.Value = dRow("AUDTRLDAYS")
    End Sub
    Private Function CheckData() As Boolean
        Return True
    End Function
#End Region
#Region "Buttons"
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Dim dv As DataView = Main.DM.SysInfo.GetDataView
        Dim dRow As DataRow = dv.Table.Rows(0)
        dRow("AUDTRLDAYS") = Convert.ToInt32(Me.NumUDdaysNo.Value)
        Main.DM.SysInfo.SaveRowById(dRow, dRow("ID"))
        Main.SI.LoadData()
        Me.Close()
    End Sub
#End Region
End Class
