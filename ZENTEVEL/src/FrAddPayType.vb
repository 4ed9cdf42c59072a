Option Explicit On
Imports System.Windows.Forms

''' <summary>
''' Adds one payment/adjustment type to PAYTYPE from the "add" entry of spCmbPayNBillType3. On OK,
''' nNewID holds the id of the saved row.
''' </summary>
Public Class FrAddPayType

    Public nNewID As Integer = -1

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        ' PAYTYPE.NAME is 25 characters wide.
        TxName.MaxLength = 25
        TxName.Text = ""
        Me.Text = CS_ADDNEW & "Type"
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' A blank name keeps the dialog open, as FrTypesEdit does for the same list.
        If TxName.Text.Trim = "" Then
            TxName.Focus()
            Exit Sub
        End If

        Dim rw As DataRow = DM.PayType.GetRowAddById(0)
        rw("NAME") = TxName.Text.Trim
        nNewID = DM.PayType.SaveRowById(rw, 0)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
