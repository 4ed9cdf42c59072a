Option Explicit On 
Imports System.Windows.Forms

Public Class FrSaveAs

    Private FileName As String
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub
    Public Sub New(ByVal sFilePath As String, ByVal sFileName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FileName = sFileName.Trim
        ' FileName must be set before FormNew, which copies it into the textbox and title.
        FormNew()
    End Sub


    Public Sub FormNew()
        TxFileName.Text = FileName
        TxFileName.MaxLength = 200
        Me.Text = "Copy template file " & TxFileName.Text

    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Same name ignoring case and outer spaces, e.g. " Report.DOC" against "report.doc", keeps
        ' the dialog open.
        If TxFileName.Text.Trim.ToUpper = FileName.Trim.ToUpper Then
            TxFileName.Focus()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
