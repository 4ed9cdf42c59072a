' Typed collections built on CollectionBase, each with a nested row class, a method that appends a
' new row, and a default Item property that casts the stored object back to that row type. Most
' also have an ItemLast accessor that returns Nothing when the list is empty. AddProcedure and
' AddClaim take no values, so the new row is filled in afterwards, for example through ItemLast.
' arClaims and arAPClaims also hold totals that are recomputed from their rows only when
' SumFinSum, SumAll or SumInsuranceTypes is called. They put rows in order with an in-place swap
' sort that starts again from the front after every swap.
Imports System.Collections
#Region " arClaimsProc "
''' <summary>
''' Holds pairs of claim id and transaction id. Its nested drClaimProc is a different type from
''' arClaimProcs.drClaimProc below, so rows cannot be moved between the two collections.
''' </summary>
Public Class arClaimsProcs
    Inherits CollectionBase

    ''' <summary>
    ''' Each call appends a new pair even if the same pair is already present, because no duplicate
    ''' check is made.
    ''' </summary>
    Public Sub Add(ByVal nIdClaim As Integer, ByVal nIdTransact As Integer)
        List.Add( new drClaimProc(nIdClaim, nIdTransact) )
    End Sub
    ''' <summary>
    ''' The setter replaces the row at Index. An Index outside 0 to Count-1 throws
    ''' ArgumentOutOfRangeException from the underlying list.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As drClaimProc
        Get
            Return CType(List.Item(Index),drClaimProc)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    Public Class drClaimProc
        Inherits System.Object
        Public IdClaim As Integer
        Public IdTransact As Integer

        Public Sub New(ByVal nIdClaim As Integer, ByVal nIdTransact As Integer)
            MyBase.New()
            Me.IdClaim = nIdClaim
            Me.IdTransact = nIdTransact
        End Sub
    End Class
End Class
#End Region
#Region " arClaimProcs "
''' <summary>
''' Holds the procedure rows of one claim with charge, paid and balance amounts. AddProcedure
''' appends a row with ids and amounts all 0, which the caller then fills in.
''' </summary>
Public Class arClaimProcs
    Inherits CollectionBase

    Public Sub AddProcedure()
        List.Add( new drClaimProc )
    End Sub
    Default Public Property Item(ByVal Index As Integer) As drClaimProc
        Get
            Return CType(List.Item(Index),drClaimProc)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    ReadOnly Property ItemLast() As drClaimProc
        Get
            ' Returns the row appended last, or Nothing when the collection is empty, so callers
            ' must check the result before using it.
            If List.Count > 0 Then Return CType(List.Item(List.Count - 1), drClaimProc)
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Moves Amount from Balance to Paid on every row whose IdTran matches. Example: Balance 120,
    ''' Paid 0 and Amount 50 give Balance 70 and Paid 50, and a negative Amount reverses this. If no
    ''' row matches, nothing changes; if several match, each one gets the full Amount.
    ''' </summary>
    Public Sub AddDetailPayment(ByVal IdTran As Integer, ByVal Amount As Decimal)
        ' IdTran is 0 on any row where it was never set, so a zero id is ignored rather than
        ' matched against those rows.
        If IdTran = 0 Then Exit Sub

        Dim I As Integer
        For I = 0 To Count - 1
            If Item(I).IdTran = IdTran Then
                Item(I).Balance = Item(I).Balance - Amount
                Item(I).Paid = Item(I).Paid + Amount
            End If
        Next I
    End Sub
    Public Class drClaimProc
        Inherits System.Object
        Public IdTran As Integer
        Public IdProc As Integer
        Public UnitsCharge As Decimal = 0
        Public Paid As Decimal = 0
        Public Balance As Decimal = 0
    End Class
End Class
#End Region
#Region " arClaims "
''' <summary>
''' Claim rows ordered by patient name, with a financial summary that is rebuilt on demand.
''' </summary>
Public Class arClaims
    Inherits CollectionBase

    ''' <summary>
    ''' Not created here. It must be assigned before SumFinSum is called, otherwise ClearValues is
    ''' called on Nothing and throws NullReferenceException.
    ''' </summary>
    Public SumFin As drFin

    Public Sub AddClaim()
        List.Add( new drClaim )
    End Sub
    ''' <summary>
    ''' Sorts claims by PatientFullName, ascending. After each swap the pass starts again at index
    ''' 0, and the loop ends only after a full pass with no swap. Example: C, A, B becomes A, C, B
    ''' and the pass restarts; that gives A, B, C and another restart; the next pass has no swap and
    ''' ends the loop.
    ''' </summary>
    Public Sub Sort()
        If Count < 2 Then Exit Sub

        Dim Claim As drClaim

        Dim I As Integer
        Dim Swapped As Boolean = True
        While Swapped
            Swapped = False
            For I = 0 To Count - 2
                ' This is a VB string comparison, so case handling follows the project's Option
                ' Compare setting. A name that is Nothing compares as an empty string and sorts
                ' before any other name.
                If Item(I).PatientFullName > Item(I + 1).PatientFullName Then
                    Claim = Item(I)
                    Item(I) = Item(I + 1)
                    Item(I + 1) = Claim
                    Claim = Nothing
                    Swapped = True
                    ' Leaving the For here is what makes each swap restart the scan from the first
                    ' claim.
                    Exit For
                End If
            Next I
        End While
    End Sub
    ''' <summary>
    ''' Resets SumFin through ClearValues, then passes each claim's Fin to SumValues in list order,
    ''' so every claim's Fin is handed on exactly as stored.
    ''' </summary>
    Public Sub SumFinSum()
        SumFin.ClearValues()
        Dim I As Integer
        For I = 0 To Count - 1
            SumFin.SumValues(Item(I).Fin)
        Next I
    End Sub
    Default Public Property Item(ByVal Index As Integer) As drClaim
        Get
            Return CType(List.Item(Index),drClaim)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    ReadOnly Property ItemLast() As drClaim
        Get
            If List.Count > 0 Then Return CType(List.Item(List.Count - 1), drClaim)
            Return Nothing
        End Get
    End Property
    Public Class drClaim
        Inherits System.Object
        Public Id As Integer
        Public DOS As DateTime
        Public PAN As String
        Public Insurance As String
        Public InsuranceId As String
        Public PatientFullName As String
        Public Fin As drFin
        Public LastBilledDate As DateTime
    End Class
End Class
#End Region
#Region " arAPClaims "
Public Class arAPClaims
    Inherits CollectionBase

    ''' <summary>
    ''' These are grand totals over all claims and are valid only after SumAll; adding or editing
    ''' claims does not update them.
    ''' </summary>
    Public SumTotal As Decimal
    Public SumAdj As Decimal
    Public SumBalance As Decimal
    ''' <summary>
    ''' Paid totals kept in four buckets named 01_29 through 90_XX, summed from the matching fields
    ''' of every payer.
    ''' </summary>
    Public SumPaid_01_29 As Decimal
    Public SumPaid_30_59 As Decimal
    Public SumPaid_60_89 As Decimal
    Public SumPaid_90_XX As Decimal
    ''' <summary>
    ''' Per-type payer totals built by SumInsuranceTypes. The field is Nothing until that method
    ''' first runs.
    ''' </summary>
    Public InsTypes As arPayers

    Public Sub AddClaim()
        List.Add( new drAPClaim )
    End Sub
    ''' <summary>
    ''' Resets and recomputes every Sum field in two passes. The first pass adds up Total, Adj and
    ''' Balance of each claim; the second adds the four Paid buckets of every payer of every claim.
    ''' </summary>
    Public Sub SumAll()
        Dim I As Integer

        SumTotal = 0
        SumAdj = 0
        SumBalance = 0
        For I = 0 To Count -1
            SumTotal = SumTotal + Item(I).Total
            SumAdj = SumAdj + Item(I).Adj
            SumBalance = SumBalance + Item(I).Balance
        Next I

        SumPaid_01_29 = 0
        SumPaid_30_59 = 0
        SumPaid_60_89 = 0
        SumPaid_90_XX = 0
        Dim j As Integer
        ' Patient payers are counted here, unlike in AddInsur, so these bucket totals can be
        ' larger than the sum over InsTypes.
        For I = 0 To Count -1
            For j = 0 To Item(I).Payers.Count - 1
                SumPaid_01_29 = SumPaid_01_29 + Item(I).Payers(j).Paid_01_29
                SumPaid_30_59 = SumPaid_30_59 + Item(I).Payers(j).Paid_30_59
                SumPaid_60_89 = SumPaid_60_89 + Item(I).Payers(j).Paid_60_89
                SumPaid_90_XX = SumPaid_90_XX + Item(I).Payers(j).Paid_90_XX
            Next j
        Next I

    End Sub
    ''' <summary>
    ''' Groups the non-patient payers of all claims by IdType into InsTypes, summing their Paid
    ''' buckets. It then sets each group's TypeName from the insurance type table and sorts the
    ''' groups by that name. Example: payers of types 3, 5 and 3 give two groups, and the type 3
    ''' group holds the sum of both type 3 payers.
    ''' </summary>
    Public Sub SumInsuranceTypes()
        Dim I As Integer
        Dim j As Integer
        Dim s As String
        ' A new list is created on every call, so groups from an earlier call never carry over.
        InsTypes = New arPayers
        For I = 0 To Count - 1
            For j = 0 To Item(i).Payers.Count - 1
                AddInsur(Item(I).Payers.Item(j))
            Next j
        Next I
        For I = 0 To InsTypes.Count - 1
            ' A type whose NAME is blank after trimming gets the placeholder ???. Otherwise a
            ' second lookup stores the name as read, without trimming.
            s = Main.DM.InsType.GetFieldStringById(InsTypes.Item(i).IdType, "NAME").Trim
            If s = "" Then
                InsTypes.Item(i).TypeName = "???"
            Else
                InsTypes.Item(i).TypeName = Main.DM.InsType.GetFieldStringById(InsTypes.Item(i).IdType, "NAME")
            End If
        Next I

        ' Sorting has to come last because it orders the groups by the TypeName set just above.
        SortInsTypes()
    End Sub

    ''' <summary>
    ''' Uses the same restart-after-swap ordering as arClaims.Sort, applied to InsTypes by TypeName.
    ''' InsTypes must already exist, which SumInsuranceTypes ensures before calling this.
    ''' </summary>
    Public Sub SortInsTypes()
        If InsTypes.Count < 2 Then Exit Sub

        Dim Ins As arPayers.drPayer

        Dim I As Integer
        Dim Swapped As Boolean = True
        While Swapped
            Swapped = False
            For I = 0 To InsTypes.Count - 2
                If InsTypes(I).TypeName > InsTypes(I + 1).TypeName Then
                    Ins = InsTypes(I)
                    InsTypes(I) = InsTypes(I + 1)
                    InsTypes(I + 1) = Ins
                    Ins = Nothing
                    Swapped = True
                    Exit For
                End If
            Next I
        End While
    End Sub
    ''' <summary>
    ''' Merges one payer into InsTypes. It looks for the first group with the same IdType; if there
    ''' is none, it appends a new group copied from this payer's Id, IdType, Code, Name and
    ''' FullName. It then adds the payer's four Paid buckets to that group.
    ''' </summary>
    Private Sub AddInsur(ByVal Ins As arPayers.drPayer)
        ' Patient payers are left out of the per-type totals.
        If Ins.IsPatient Then Exit Sub

        Dim I As Integer
        Dim nIndex As Integer
        Dim bFind As Boolean = False
        For I = 0 To InsTypes.Count -1
            If Ins.IdType = InsTypes(I).IdType Then
                bFind = True
                nIndex = i
                Exit For
            End If
        Next I
        If bFind = False Then
            InsTypes.AddPayer(Ins.Id, Ins.IdType, Ins.Code, Ins.Name, Ins.FullName)
            ' The new group is taken to be the last item, which relies on AddPayer appending at
            ' the end.
            nIndex = InsTypes.Count - 1
        End If
        InsTypes(nIndex).Paid_01_29 = InsTypes(nIndex).Paid_01_29 + Ins.Paid_01_29
        InsTypes(nIndex).Paid_30_59 = InsTypes(nIndex).Paid_30_59 + Ins.Paid_30_59
        InsTypes(nIndex).Paid_60_89 = InsTypes(nIndex).Paid_60_89 + Ins.Paid_60_89
        InsTypes(nIndex).Paid_90_XX = InsTypes(nIndex).Paid_90_XX + Ins.Paid_90_XX

    End Sub

    Default Public Property Item(ByVal Index As Integer) As drAPClaim
        Get
            Return CType(List.Item(Index),drAPClaim)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    ReadOnly Property ItemLast() As drAPClaim
        Get
            If List.Count > 0 Then Return CType(List.Item(List.Count - 1), drAPClaim)
            Return Nothing
        End Get
    End Property
    Public Class drAPClaim
        Inherits System.Object
        Public PAN As String
        Public PatientFullName As String
        Public Total As Decimal = 0
        Public Adj As Decimal = 0
        Public Balance As Decimal = 0
        ''' <summary>
        ''' Each claim gets its own payer list, so payers added to one claim never appear on
        ''' another.
        ''' </summary>
        Public Payers As arPayers = New arPayers
    End Class
End Class
#End Region
#Region " arClaimsMedicares "
Public Class arClaimsMedicares
    Inherits CollectionBase

    ''' <summary>
    ''' -1 means nothing is selected.
    ''' </summary>
    Public SelectedIndex As Integer = -1
    Public Enum SortFields
        CODE
        FULLNAME
    End Enum

    Public Sub AddClaimsMedicare(ByVal nId As Integer, ByVal sCode As String)
        List.Add( new drClaimsMedicare(nId, sCode) )
    End Sub
    Default Public Property Item(ByVal Index As Integer) As drClaimsMedicare
        Get
            Return CType(List.Item(Index),drClaimsMedicare)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    ReadOnly Property ItemLast() As drClaimsMedicare
        Get
            If List.Count > 0 Then Return CType(List.Item(List.Count - 1), drClaimsMedicare)
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the row at SelectedIndex only when that index lies in 0 to Count-1. Removing rows
    ''' can leave SelectedIndex out of range; in that case the property returns Nothing instead of
    ''' throwing.
    ''' </summary>
    ReadOnly Property ItemSelected() As drClaimsMedicare
        Get
            If SelectedIndex > -1 And SelectedIndex < Count Then
                Return CType(List.Item(SelectedIndex), drClaimsMedicare)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The constructor sets only Id and Code; dvClaims and GridStyle stay Nothing until assigned.
    ''' </summary>
    Public Class drClaimsMedicare
        Inherits System.Object
        Public Id As Integer
        Public Code As String
        Public dvClaims As DataView
        Public GridStyle As bsDataGrid.bsBrowseInfo

        Public Sub New(ByVal nId As Integer, ByVal sCode As String)
            MyBase.New()
            Me.Id = nId
            Me.Code = sCode
        End Sub
    End Class
End Class
#End Region
#region " arComboRows "
Public Class arComboRows
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Three column flags and three widths, one of each per column, stored alongside the rows; they
    ''' default to False and 50.
    ''' </summary>
    Public IsColumn1 As Boolean = False
    Public IsColumn2 As Boolean = False
    Public IsColumn3 As Boolean = False

    Public Column1Width As Integer = 50
    Public Column2Width As Integer = 50
    Public Column3Width As Integer = 50

    Public Sub AddRow(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String, _
            ByVal sDesc As String)
        List.Add(New drComboRow(nId, sCode, sName, sDesc))
    End Sub
    Default Public Property Item(ByVal Index As Integer) As drComboRow
        Get
            Return CType(List.Item(Index),drComboRow)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    ReadOnly Property ItemLast() As drComboRow
        Get
            If List.Count > 0 Then Return CType(List.Item(List.Count - 1), drComboRow)
            Return Nothing
        End Get
    End Property

    Public Class drComboRow
        Inherits System.Object
        Public Id As Integer
        Public Code As String
        Public Name As String
        Public Desc As String
        ''' <summary>
        ''' IsItemAdd and IsItemEdit are not set by the constructor and start as False.
        ''' </summary>
        Public IsItemAdd As Boolean
        Public IsItemEdit As Boolean

        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String, _
                ByVal sDesc As String)
            MyBase.New()
            Me.Id = nId
            Me.Code = sCode
            Me.Name = sName
            Me.Desc = sDesc
        End Sub
    End Class
End Class
#End Region
#Region " arClaimsInsuranceCombo "
''' <summary>
''' Follows the same pattern as arComboRows but with a fourth column, and its rows carry Status and
''' Type instead of Desc.
''' </summary>
Public Class arClaimInsuranceCombo
    Inherits System.Collections.CollectionBase

    Public IsColumn1 As Boolean = False
    Public IsColumn2 As Boolean = False
    Public IsColumn3 As Boolean = False
    Public IsColumn4 As Boolean = False

    Public Column1Width As Integer = 50
    Public Column2Width As Integer = 50
    Public Column3Width As Integer = 50
    Public Column4Width As Integer = 50

    Public Sub AddRow(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String,ByVal Status As String, ByVal Type As String)
        List.Add(New drClaimInsuranceCombo(nId, sCode, sName, Status, Type))
    End Sub
    Default Public Property Item(ByVal Index As Integer) As drClaimInsuranceCombo
        Get
            Return CType(List.Item(Index),drClaimInsuranceCombo)
        End Get
        Set
            List.Item(Index) = Value
        End Set
    End Property
    ReadOnly Property ItemLast() As drClaimInsuranceCombo
        Get
            If List.Count > 0 Then Return CType(List.Item(List.Count - 1), drClaimInsuranceCombo)
            Return Nothing
        End Get
    End Property

    Public Class drClaimInsuranceCombo
        Inherits System.Object
        Public Id As Integer
        Public Status As String
        Public Type As String
        Public Code As String
        Public Name As String
        Public IsItemAdd As Boolean
        Public IsItemEdit As Boolean

        ''' <summary>
        ''' The parameter order Id, Code, Name, Status, Type matches AddRow. Because Status and Type
        ''' are both String, swapping them at a call site still compiles.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String,ByVal Status As String, ByVal Type As String)
            MyBase.New()
            Me.Id = nId
            Me.Code = sCode
            Me.Name = sName
            Me.Status = Status
            Me.Type = Type
        End Sub
    End Class
End Class
#End Region
