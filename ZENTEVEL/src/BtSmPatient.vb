' Builds a 20 by 20 pixel button with no text, derived from BtZentevel, that shows a left-aligned
' image.
Imports OleDb
Imports System.Drawing

Public Class BtSmPatient
    Inherits ZENTEVEL.BtZentevel


    Public Sub New()
        MyBase.New()
        Name = "BtSmPatient"
        Width = 20
        Height = 20
        Text = ""
        ' If fetching the image throws, the exception is swallowed and the button is left without
        ' an image.
        Try
            'patient search
            Me.Image = Main.IC.BtSmPatient_A
            Me.ImageAlign = ContentAlignment.MiddleLeft


        Catch

        End Try


    End Sub



End Class
