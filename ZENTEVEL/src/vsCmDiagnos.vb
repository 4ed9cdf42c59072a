' A diagnosis combo box. Outside design time it loads DM.AlDiagnos only when absent or when
' DM.ReloadDiagnosis is set, binds it, and then calls Init.
Imports System.ComponentModel

<DesignerCategory("code")> Public Class vsCmDiagnos
    Inherits vsCombo

    Public DataType As AlRwUniData

#Region "Init"

    Sub New()
        AllowEmptyValue = True
        ShowMagnifier = True
        DataColorField = 1
        TxCodeMaxLength = 14
        IsFindTextOnlyChars = True
        IsIncSeekOnTextBox = True
        If IsNotDesign Then
            If DM.AlDiagnos Is Nothing Or DM.ReloadDiagnosis Then
                DM.LoadalDiagnos()
            End If
            SetData(DM.AlDiagnos)
        End If
        Init()
    End Sub

#End Region

End Class
