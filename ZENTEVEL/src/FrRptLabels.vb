''' <summary>
''' Edits a label report parameter object in place. SetParameters stores the object and copies its
''' label type and print flags into the radio buttons and checkboxes. Clicking OK writes the
''' controls back into the same object, so SetParameters must run before OK. The Grn checkbox is
''' enabled only while the Patients option is selected.
''' </summary>
Public Class FrRptLabels

    Private params As Reports.RptLabelsParams

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        ' Checking Insurance fires its CheckedChanged handler, so the form starts with ChPrintGrn
        ' disabled.
        RbInsurance.Checked = True
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        WaitDelete()
        Me.Cursor = Cursors.Default
        BtOK.Focus()
    End Sub

    ''' <summary>
    ''' Any type other than Insurance selects Patients.
    ''' </summary>
    Public Sub SetParameters(ByRef params As Reports.RptLabelsParams)
        Me.params = params
        If params.Type = Reports.LabelType.Insurance Then
            RbInsurance.Checked = True
            RbPatients.Checked = False
        Else
            RbInsurance.Checked = False
            RbPatients.Checked = True
        End If
        ChPrintBorder.Checked = params.PrintBorder
        ChPrintCenterLine.Checked = params.PrintCenterLine
        ChPrintGrn.Checked = params.IsPrintGrn
        ' Border and center-line checkboxes are made visible here only when IsDev is set, yet
        ' their values are copied both ways either way.
        If IsDev Then
            ChPrintBorder.Visible = True
            ChPrintCenterLine.Visible = True
        End If
    End Sub
    Private Sub BtOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If RbInsurance.Checked Then
            params.Type = Reports.LabelType.Insurance
        Else
            params.Type = Reports.LabelType.Patients
        End If
        params.PrintBorder = ChPrintBorder.Checked
        params.PrintCenterLine = ChPrintCenterLine.Checked
        params.IsPrintGrn = ChPrintGrn.Checked
    End Sub
    Private Sub RbPatients_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPatients.CheckedChanged
        ' Patients labels are the only type that lets the Grn option be changed.
        ChPrintGrn.Enabled = True
    End Sub
    Private Sub RbInsurance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbInsurance.CheckedChanged
        ChPrintGrn.Enabled = False
    End Sub

End Class
