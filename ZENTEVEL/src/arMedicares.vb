''' <summary>
''' Holds drMedicare records in a CollectionBase, typed through the default Item property, with
''' ItemLast returning the most recently added record. AddMedicare builds a record from an Id and
''' code only, and every other public field keeps its default until a caller sets it.
''' </summary>
Public Class arMedicares
    Inherits System.Collections.CollectionBase

    Public Enum SortFields
        CODE
        RECEIVERID
    End Enum

    Public Sub AddMedicare(ByVal nId As Integer, ByVal sCode As String)
        List.Add(New drMedicare(nId, sCode))
    End Sub
    Public Class drMedicare
        Public Id As Integer
        Public Code As String
        Public Receiver As String
        Public ReceiverId As String
        Public Submitter As String
        Public Type As Integer
        Public Is004010 As Boolean
        Public ISA01 As Boolean
        Public IsWebUrl As Boolean
        Public WebUrl As String
        Public IsSendCode As Boolean
        Public SendCode As String
        Public IsVendCode As Boolean
        Public VendCode As String
        Public IsLoop1000B As Boolean
        Public Loop1000BCode As String
        Public IsLoop1000A As Boolean
        Public Loop1000ACode As String
        Public IsBCBSM As Boolean = False
        Public IsDefMedicare As Boolean = False
        Public IsQualCode As Boolean
        Public QualCode As String
        Public IsZENTEVELClearinghouse As Boolean
        Public Sub New(ByVal nId As Integer, ByVal sCode As String)
            Id = nId
            Code = sCode
            ' Case and surrounding spaces in sCode are ignored when comparing with Main.CS_BCBSM,
            ' and a Nothing code throws here.
            If sCode.Trim.ToUpper = Main.CS_BCBSM Then IsBCBSM = True
        End Sub
    End Class
    Public Default Property Item(ByVal Index As Integer) As drMedicare
        Get
            Return CType(Me.List.Item(Index), drMedicare)
        End Get
        Set(ByVal Value As drMedicare)
            Me.List.Item(Index) = Value
        End Set
    End Property
    Public ReadOnly Property ItemLast() As drMedicare
        Get
            If List.Count > 0 Then
                ' Returns Nothing rather than throwing when the collection is empty.
                Return CType(Me.List.Item(List.Count - 1), drMedicare)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
