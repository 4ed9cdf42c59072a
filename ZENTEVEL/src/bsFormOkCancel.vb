Imports System.Windows.Forms

'3 вида форм
'1) browse - с редактированием через кнопку edit
'2) ok_cancel - форма редактировани€ - ОК(cancel)
'3) stateform - форма редактировани€ с проверкой на dirty

Public Class bsFormOkCancel : Inherits bsFormRf
    ''' <summary>
    ''' The prompt shows only when this and IsDataChanged are both True.
    ''' </summary>
    Public WarnOnDataChanged As Boolean                                     'Спрашивать, если изменени€ не å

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

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Public Overrides Sub RePos()
        Dim X As Integer
        Dim Y As Integer = Me.ClientSize.Height - BtCancel.Height - 3
        X = 5
        ' Example: client width 517 puts Cancel at 422 and OK at 327, with a 5 px gap.
        BtOK.Left = Me.ClientSize.Width - BtOK.Width - BtCancel.Width - 10
        BtOK.Top = Y
        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = Y

    End Sub

    Private Sub BtOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOK.Click
        ' When IsValid is False the dialog stays open and DialogResult is not set.
        If IsValid() Then
            ' The result is set before Close so the caller of ShowDialog sees OK. OnClosing checks
            ' the result, so closing with OK does not prompt.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Override this to check the input. A False result just leaves the dialog open, so the
    ''' override must tell the user why.
    ''' </summary>
    Protected Overridable Function IsValid() As Boolean
        Return True
    End Function
#End Region

#Region " Exit & Save "
    Private _IsDataChanged As Boolean
    Public Property IsDataChanged() As Boolean
        Get
            Return _IsDataChanged
        End Get
        Set(ByVal Value As Boolean)
            _IsDataChanged = Value
        End Set
    End Property

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If WarnOnDataChanged And IsDataChanged And Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", _
                               C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                ' No cancels the close, whether it came from Cancel or Esc.
                e.Cancel = True
            End If
        End If
    End Sub
#End Region

End Class
