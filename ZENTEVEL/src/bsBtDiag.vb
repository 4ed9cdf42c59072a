''' <summary>
''' Makes a hidden, untabbable 15-pixel red "~" button at the top-left corner; ShowPatientInfo shows
''' FrPatInfo modally for a patient id, then disposes it.
''' </summary>
Public Class bsBtDiag
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtDiag"
        Width = 15
        Height = 15
        Left = 0
        Top = 0
        Text = "~"
        ForeColor = Color.Red
        UseVisualStyleBackColor = True
        Visible = False
        TabIndex = 0
        TabStop = False

    End Sub
    Public Sub ShowPatientInfo(ByVal IdPatient As Integer)
        Dim fc As New FrPatInfo(IdPatient)
        fc.ShowDialog()
        fc.Dispose()
        fc = Nothing

    End Sub

End Class
