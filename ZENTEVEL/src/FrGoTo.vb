''' <summary>
''' Lets the user pick one of four options and reports the choice through the public Result field
''' rather than the form's own DialogResult. Each option's Click handler checks only its own option
''' and sets a distinct code: OK, Yes, No or Retry. The cancel button sets Cancel. The caller must
''' read Result after the form closes. The save button closes without changing Result, so it returns
''' the last option chosen, or OK by default.
''' </summary>
Public Class FrGoTo
    Inherits bsFormRf
    Public Result As DialogResult

#Region " ... New ... "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.FormNew()
    End Sub
    ''' <summary>
    ''' Sets the same state as the RbPriReprocess click, so the form opens with that option selected
    ''' and Result already OK.
    ''' </summary>
    Private Sub FormNew()
        RbPriReprocess.Checked = True
        RbIndReprocess.Checked = False
        RbIndependent.Checked = False
        RbSecondary.Checked = False
        Result = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#Region " ... Event Forms ... "
    Private Sub RbPriReprocess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbPriReprocess.Click
        RbPriReprocess.Checked = True
        RbIndReprocess.Checked = False
        RbIndependent.Checked = False
        RbSecondary.Checked = False
        Result = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub RbIndependent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbIndependent.Click
        RbPriReprocess.Checked = False
        RbIndReprocess.Checked = False
        RbIndependent.Checked = True
        RbSecondary.Checked = False
        Result = Windows.Forms.DialogResult.Retry
    End Sub
    Private Sub RbIndReprocess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbIndReprocess.Click
        RbPriReprocess.Checked = False
        RbIndReprocess.Checked = True
        RbIndependent.Checked = False
        RbSecondary.Checked = False
        Result = Windows.Forms.DialogResult.Yes
    End Sub
    Private Sub RbSecondary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbSecondary.Click
        RbPriReprocess.Checked = False
        RbIndReprocess.Checked = False
        RbIndependent.Checked = False
        RbSecondary.Checked = True
        Result = Windows.Forms.DialogResult.No
    End Sub

    ''' <summary>
    ''' Overrides any option chosen before closing.
    ''' </summary>
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Result = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        Me.Close()
    End Sub
#End Region

End Class
