Partial Class bsFormRf
  Inherits System.Windows.Forms.Form

  Private components As System.ComponentModel.IContainer

  Protected Overrides Sub Dispose (ByVal disposing As Boolean)
    If disposing AndAlso (components IsNot Nothing) Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    SuspendLayout()
    AutoScaleDimensions = new SizeF(6.0!, 13.0!)
    AutoScaleMode = AutoScaleMode.Font
    ClientSize = new System.Drawing.Size(862, 543)
    DoubleBuffered = true
    Name = "bsFormRf"
    ShowInTaskbar = false
    StartPosition = FormStartPosition.CenterScreen
    ResumeLayout(False)

  End Sub

End Class
