' Adjusts the claim edit form's layout and handles its closing. When the anesthesia-minutes
' feature is off, the anesthesia controls are hidden, everything below them moves up 50 pixels and
' the form shrinks by the same amount. On every resize, RePos lays out the bottom button row again
' from the client size. Closing asks the user to confirm if data changed, and once the window
' handle is gone the grid is detached and the form is passed to Main.RF.Close.
Imports System.ComponentModel
Imports System.Data.SqlTypes

Partial Public Class FrClaimEdit
    Inherits bsFormRf

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Does nothing when Main.LC.EnbAnesMinutes is set. Each call otherwise moves the controls up
    ''' another 50 pixels.
    ''' </summary>
    Private Sub HideAnesthesia()
        Dim H As Integer = 50
        If Main.LC.EnbAnesMinutes Then Exit Sub

        Bx1.Visible = False
        LbAnesthesia.Visible = False
        BsLabel5.Visible = False
        BsLabel6.Visible = False
        Label1.Visible = False
        TxAnesFrom.Visible = False
        TxAnesTo.Visible = False
        TxAnesFrom.Visible = False
        TxTotalMinutes.Visible = False
        TxMinutesIntoUnits.Visible = False
        TxMinutesDlr.Visible = False
        BsLabel14.Visible = False

        ' The freed 50-pixel band is taken up by moving every control below the anesthesia block
        ' up by H.
        BxGrid1.Top = BxGrid1.Top - H
        BtSave.Top = BtSave.Top - H : BtSaveAdd.Top = BtSaveAdd.Top - H : BtPaynAdj.Top = BtPaynAdj.Top - H
        BtRepProc.Top = BtRepProc.Top - H : BtCancel.Top = BtCancel.Top - H : BtAdd.Top = BtAdd.Top - H
        BtEdit.Top = BtEdit.Top - H : BtDelete.Top = BtDelete.Top - H : Grid1.Top = Grid1.Top - H
        LbIsNotBill.Top = LbIsNotBill.Top - H
        LbCredit.Top = LbCredit.Top - H : TxTotalCharge.Top = TxTotalCharge.Top - H : LbService.Top = LbService.Top - H
        LbTotalCharge.Top = LbTotalCharge.Top - H : LbTotalBalanceDue.Top = LbTotalBalanceDue.Top - H
        TxTotalBalanceDue.Top = TxTotalBalanceDue.Top - H : ChNotBill.Top = ChNotBill.Top - H
        ' Changing Height raises Resize, which runs RePos, so the bottom buttons are placed again
        ' from the new client size rather than kept at the shifted Top values.
        Height = Height - H
    End Sub

    ''' <summary>
    ''' Buttons sit 3 pixels above the bottom edge. With ClientSize.Height 400 and BtCancel.Height
    ''' 23, T is 374. SaveAdd, PaynAdj, RepProc and Print run left to right with 5-pixel gaps. With
    ''' ClientSize.Width 600 and both Save and Cancel 75 wide, Cancel.Left is 520 and Save.Left is
    ''' 440, which leaves a 5-pixel gap between them.
    ''' </summary>
    Public Overrides Sub RePos()
        SuspendLayout()

        Dim T As Integer, L As Integer
        T = ClientSize.Height - BtCancel.Height - 3
        L = 5
        BtSaveAdd.Left = L : BtSaveAdd.Top = T : L = L + BtSaveAdd.Width + 5
        BtPaynAdj.Left = L : BtPaynAdj.Top = T : L = L + BtPaynAdj.Width + 5
        BtRepProc.Left = L : BtRepProc.Top = T : L = L + BtRepProc.Width + 5
        BtPrint.Left = L : BtPrint.Top = T : L = L + BtPrint.Width + 5
        BtSave.Left = ClientSize.Width - BtCancel.Width - BtSave.Width - 10 : BtSave.Top = T
        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5 : BtCancel.Top = T

        ' Grid adjustments are skipped until the form has finished loading.
        If IsLoaded Then
            Grid1.HideVertScrollBar()
            Grid1.ResizeColumns()
        End If

        ResumeLayout(False)
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' The prompt appears only when both flags are set. Answering No cancels the close; Yes
        ' lets it continue.
        If WarnOnDataChanged And IsDataChanged Then
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", _
                    Main.C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing DataSource releases the grid's binding before the form is handed to Main.RF.Close.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleDestroyed
        Grid1.DataSource = Nothing
        Main.RF.Close(Me)
    End Sub

End Class
