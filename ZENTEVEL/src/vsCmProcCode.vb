' A procedure code combo box. Outside design time it reloads DM.AlProcCode on every construction,
' binds it, and then calls Init.
Imports System.ComponentModel

<DesignerCategory("code")> Public Class vsCmProcCode
    Inherits vsCombo
    Public Sub New()
        AllowEmptyValue = True
        AllowAddItem = True
        ShowMagnifier = True
        DataColorField = 2
        DropDownWidth = 500
        Col1Width = 95
        AllowMultiLine = True
        MultiLineCount = 5
        RowHeight = 60
        DropDownRows = 6
        TxCodeMaxLength = 10
        IsIncSeekOnTextBox = True
        If IsNotDesign Then
            DM.LoadalProcCode()
            SetData(DM.AlProcCode)
        End If
        Init()
    End Sub
    Public DataType As AlRwUniData

    ''' <summary>
    ''' Scans DM.AlProcCode for the entry whose Id equals Value and returns its IdModif. It returns
    ''' 0 when nothing is selected or no entry matches.
    ''' </summary>
    Public Function GetIdModif() As Integer
        Dim i As Integer
        Dim nModif As Integer = 0
        If SelectedIndex >= 0 Then
            For i = 0 To DM.AlProcCode.Count - 1
                If CType(DM.AlProcCode(i), AlRwUniData).Id = Value Then
                    nModif = CType(DM.AlProcCode(i), AlRwUniData).IdModif
                    Exit For
                End If
            Next
        End If
        Return nModif
    End Function
    ''' <summary>
    ''' Same scan as GetIdModif, but returns IdModif2, again 0 when nothing is selected or no entry
    ''' matches.
    ''' </summary>
    Public Function GetIdModif2() As Integer
        Dim i As Integer
        Dim nModif As Integer = 0
        If SelectedIndex >= 0 Then
            For i = 0 To DM.AlProcCode.Count - 1
                If CType(DM.AlProcCode(i), AlRwUniData).Id = Value Then
                    nModif = CType(DM.AlProcCode(i), AlRwUniData).IdModif2
                    Exit For
                End If
            Next
        End If
        Return nModif
    End Function
End Class
