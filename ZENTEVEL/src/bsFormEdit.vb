' A base edit form that keeps the Save and Cancel buttons in the bottom-right corner and can ask
' for confirmation before closing when data has changed. RePos runs on load and on every resize.
' Cancel closes the form, and OnClosing may veto that close.
Imports System.Windows.Forms
'3 вида форм
'1) browse - с редактированием через кнопку edit
'2) ok_cancel - форма редактировани€ - ОК(cancel)
'3) stateform - форма редактировани€ с проверкой на dirty

Public Class bsFormEdit : Inherits bsFormRf

    Public Sub New()
        MyBase.New()
        '--
        Me.InitializeComponent()
    End Sub

#Region " Управление "
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsNotDesign Then
            Me.Left = Me.Left + GetRandPos()
            Me.Top = Me.Top + GetRandPos()
        End If
        RePos()
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()
        '-------------------------------------------------------------------------------------------
        Dim Y As Integer = Me.ClientSize.Height - BtCancel.Height - 3
        ' With a client width of 400 and both buttons 75 wide, Cancel sits at 320 and Save at 240,
        ' which leaves a 5-pixel gap between them.
        BtSave.Left = Me.ClientSize.Width - BtCancel.Width - BtSave.Width - 10
        BtSave.Top = Y
        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = Y
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region " Exit & Save "
    ''' <summary>
    ''' The prompt in OnClosing appears only when both of these flags are True; this class never
    ''' sets them itself.
    ''' </summary>
    Public WarnOnDataChanged As Boolean
    Public IsDataChanged As Boolean

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If WarnOnDataChanged And IsDataChanged Then
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", _
                               C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                ' Answering No keeps the form open and Yes lets the close go on; MyBase.OnClosing
                ' runs in both cases.
                e.Cancel = True
            End If
        End If
        MyBase.OnClosing(e)
    End Sub
#End Region

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
