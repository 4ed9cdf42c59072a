Imports System.Drawing

''' <summary>
''' Background and logo images for a screen. Each flag is True only when an image name was given.
''' </summary>
Public Class spScreenOptions
    Public BackImage As Image
    Public SelleRexLogoImage As Image
    Public IsBackImage As Boolean = False
    Public IsSelleRexLogoImage As Boolean = False
    Public SelleRexLogoX As Integer
    Public SelleRexLogoY As Integer

    Public Sub New(ByVal BackImageName As String, ByVal SelleRexImageName As String)
        ' An empty name leaves BackImage as Nothing, so check IsBackImage before using it.
        If BackImageName <> "" Then
            BackImage = RM.GetImage(BackImageName)
            IsBackImage = True
        End If
        If SelleRexImageName <> "" Then
            SelleRexLogoImage = RM.GetImage(SelleRexImageName)
            IsSelleRexLogoImage = True
        End If
        ' The logo starts at position 0,0.
        SelleRexLogoX = 0
        SelleRexLogoY = 0
    End Sub

End Class
