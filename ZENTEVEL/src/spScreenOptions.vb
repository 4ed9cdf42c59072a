' Loads an optional background image and an optional logo image through RM.GetImage, setting each
' Is flag only when its name is non-empty. The logo position starts at 0, 0.
Imports System.Drawing

Public Class spScreenOptions
    Public BackImage As Image
    Public MedEffectLogoImage As Image
    Public IsBackImage As Boolean = False
    Public IsMedEffectLogoImage As Boolean = False
    Public MedEffectLogoX As Integer
    Public MedEffectLogoY As Integer

    Public Sub New(ByVal BackImageName As String, ByVal SelleRexImageName As String)
        If BackImageName <> "" Then
            BackImage = RM.GetImage(BackImageName)
            IsBackImage = True
        End If
        If SelleRexImageName <> "" Then
            MedEffectLogoImage = RM.GetImage(SelleRexImageName)
            IsMedEffectLogoImage = True
        End If
        MedEffectLogoX = 0
        MedEffectLogoY = 0
    End Sub

End Class
