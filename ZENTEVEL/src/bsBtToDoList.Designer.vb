Imports System.ComponentModel
Partial Class bsBtToDoList
    Inherits BtZentevel

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As IContainer

	''' <summary> 
	''' Required method for Designer support - do not modify 
	''' the contents of this method with the code editor.
	''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        SuspendLayout()
        ResumeLayout(False)
    End Sub
End Class
