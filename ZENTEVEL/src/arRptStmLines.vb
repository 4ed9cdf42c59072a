''' <summary>
''' Holds the lines of a statement report as drRptStmLine objects. These are plain field bags whose
''' Is... flags mark what kind of entry a line is and whether its amount, note or diagnoses are
''' shown. AddLine appends a blank line, which is then filled through ItemLast; ItemLast is Nothing
''' while the list is empty.
''' </summary>
Public Class arRptStmLines : Inherits CollectionBase
#Region " Runtime "
    Public Class drRptStmLine
        Public IsProc As Boolean
        Public IsPaynAdj As Boolean
        Public IsHideAmount As Boolean
        Public IsCoPay As Boolean
        Public IsBilled As Boolean
        Public IsPayment As Boolean
        Public IsAdjustment As Boolean
        Public IsRefund As Boolean
        Public IsDeductible As Boolean
        Public IsDocument As Boolean
        Public IsReassign As Boolean
        Public IsPatResponsibility As Boolean
        Public IsDue As Boolean
        Public DateLine As Date = #12/30/1899#
        Public Payer As String = ""
        Public Amount As Decimal
        Public UnitsCharg As Decimal
        Public Credit As Decimal
        Public Code As String = ""
        ''' <summary>
        ''' Unlike the other string fields, Description starts as Nothing, so readers must allow for
        ''' that until it is set.
        ''' </summary>
        Public Description As String
        Public Note As String = ""
        Public IsPrnNote As Boolean
        ''' <summary>
        ''' Each new line counts toward the sum due by default, with SumDue starting at zero.
        ''' </summary>
        Public IsSumDue As Boolean = True
        Public SumDue As Decimal = 0
        Public Diagnosis As New arDiagCodes
        Public IsDiag As Boolean
        Public Sub New()
        End Sub
    End Class
#End Region

    Public Sub New()
    End Sub

    Public Sub AddLine()
        List.Add(New drRptStmLine)
    End Sub

    Default Public Property Item(ByVal Index As Integer) As drRptStmLine
        Get
            Return CType(List.Item(Index), drRptStmLine)
        End Get
        Set(ByVal Value As drRptStmLine)
            List.Item(Index) = Value
        End Set
    End Property
    Public ReadOnly Property ItemLast() As drRptStmLine
        Get
            If List.Count > 0 Then
                Return CType(List.Item(List.Count - 1), drRptStmLine)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
