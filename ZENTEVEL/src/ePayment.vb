' Holds payment data as a three-level tree: an epClaim list of drClaim records, each owning an
' epServiceLines list of drServiceLines, each of which owns an epAdjustment list of drAdjustment
' entries. Every level is a BindingList, so each Add raises ListChanged for any bound control.
' Builders work in a fixed order: add an item, then fetch it with ItemLast and fill it or add its
' children. ItemLast returns Nothing on an empty list, so each add must come before the matching
' ItemLast.
Option Strict Off
Option Explicit On

''' <summary>
''' Service-line collection; each drClaim creates one of these as its SVC list.
''' </summary>
Public Class epServiceLines
    Inherits System.ComponentModel.BindingList(Of drServiceLines)


    ''' <summary>
    ''' Appends a line with every field at its default, to be filled in afterwards through ItemLast.
    ''' </summary>
    Public Sub AddServiceLine()

        Me.Add(New drServiceLines())

    End Sub
    ''' <summary>
    ''' Appends a line the caller has already built; the same instance is stored, so later edits to
    ''' oSVC show up in the list.
    ''' </summary>
    Public Sub AddServiceLine(oSVC As drServiceLines)

        Me.Add(oSVC)

    End Sub
    ''' <summary>
    ''' Returns the most recently appended line, which is the one just added by AddServiceLine.
    ''' </summary>
    Public ReadOnly Property ItemLast As drServiceLines
        Get
            ' With three lines Count is 3 and the item at index 2 is returned; with none, Nothing
            ' is returned instead of an out-of-range error.
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The items carry no INotifyPropertyChanged, so a property set on a line raises no ListChanged
    ''' event in its list.
    ''' </summary>
    Public Class drServiceLines
        Private _IdTransact As Integer
        Private _ProcCode As String
        Private _TotChrg As Decimal
        Private _AmtPaid As Decimal
        ''' <summary>
        ''' Left unset, this reads as Date's default of 0001-01-01. The claim's DOS starts at
        ''' 12/30/1899, so the two unset values differ.
        ''' </summary>
        Private _DOS As Date
        ''' <summary>
        ''' Each line creates its own empty adjustment list, so AdjLine is never Nothing unless a
        ''' caller assigns Nothing to it.
        ''' </summary>
        Private _AdjLine As New epAdjustment

        ''' <summary>
        ''' Goes through the AdjLine property, so after AdjLine is replaced, new adjustments go into
        ''' the replacing collection.
        ''' </summary>
        Public Sub AddAdjLine()

            AdjLine.AddAdjustment(New epAdjustment.drAdjustment())

        End Sub
        Public Sub AddAdjLine(oAdjLine As epAdjustment.drAdjustment)

            AdjLine.AddAdjustment(oAdjLine)

        End Sub

        Public Property IdTransact() As Integer
            Get
                Return _IdTransact
            End Get
            Set(ByVal value As Integer)
                _IdTransact = value
            End Set
        End Property
        Public Property TotChrg() As Decimal
            Get
                Return _TotChrg
            End Get
            Set(ByVal value As Decimal)
                _TotChrg = value
            End Set
        End Property
        Public Property AmtPaid() As Decimal
            Get
                Return _AmtPaid
            End Get
            Set(ByVal value As Decimal)
                _AmtPaid = value
            End Set
        End Property
        ''' <summary>
        ''' Assigning here swaps in the whole collection; adjustments held by the old one are no
        ''' longer reachable from this line.
        ''' </summary>
        Public Property AdjLine() As epAdjustment
            Get
                Return _AdjLine
            End Get
            Set(ByVal value As epAdjustment)
                _AdjLine = value
            End Set
        End Property

        Public Property ProcCode() As String
            Get
                Return _ProcCode
            End Get
            Set(ByVal value As String)
                _ProcCode = value
            End Set
        End Property
        Public Property DOS() As Date
            Get
                Return _DOS
            End Get
            Set(ByVal value As Date)
                _DOS = value
            End Set
        End Property

    End Class
End Class
''' <summary>
''' Top-level claim collection; a payment is built by adding claims here, then service lines to each
''' claim.
''' </summary>
Public Class epClaim
    Inherits System.ComponentModel.BindingList(Of drClaim)
    Public Class drClaim
        Private _PatPAN As String
        Private _IdPat As Integer
        ''' <summary>
        ''' Explicitly 0, which is also the Integer default, so a new claim starts with IdClaim 0.
        ''' </summary>
        Private _IdClaim As Integer = 0
        Private _ClaimStatus As String
        Private _NextPayerId As Integer
        Private _NextPayerName As String
        ''' <summary>
        ''' The claim amounts are stored on their own; nothing here sums the service lines' TotChrg
        ''' or AmtPaid into them, so callers set both levels.
        ''' </summary>
        Private _TotChrg As Decimal
        Private _AmtPaid As Decimal
        Private _AmtAdjustment As Decimal
        Private _AmtPR As Decimal
        ''' <summary>
        ''' An unset claim date reads as 12/30/1899 (the program's empty date) rather than Date's default.
        ''' </summary>
        Private _DOS As Date = #12/30/1899#
        ''' <summary>
        ''' Each claim gets its own empty service-line list at construction, so AddSVC works right
        ''' away.
        ''' </summary>
        Private _SVC As New epServiceLines

        ''' <summary>
        ''' Appends a blank line to this claim's SVC list; fetch it with SVC.ItemLast to fill it in.
        ''' </summary>
        Public Sub AddSVC()

            SVC.AddServiceLine(New epServiceLines.drServiceLines())

        End Sub
        Public Sub AddSVC(oSVC As epServiceLines.drServiceLines)

            SVC.AddServiceLine(oSVC)

        End Sub

        Public Property PatPAN() As String
            Get
                Return _PatPAN
            End Get
            Set(ByVal value As String)
                _PatPAN = value
            End Set
        End Property
        Public Property IdPat() As Integer
            Get
                Return _IdPat
            End Get
            Set(ByVal value As Integer)
                _IdPat = value
            End Set
        End Property
        Public Property IdClaim() As Integer
            Get
                Return _IdClaim
            End Get
            Set(ByVal value As Integer)
                _IdClaim = value
            End Set
        End Property
        Public Property ClaimStatus() As String
            Get
                Return _ClaimStatus
            End Get
            Set(ByVal value As String)
                _ClaimStatus = value
            End Set
        End Property
        Public Property NextPayerId() As Integer
            Get
                Return _NextPayerId
            End Get
            Set(ByVal value As Integer)
                _NextPayerId = value
            End Set
        End Property
        Public Property NextPayerName() As String
            Get
                Return _NextPayerName
            End Get
            Set(ByVal value As String)
                _NextPayerName = value
            End Set
        End Property
        Public Property TotChrg() As Decimal
            Get
                Return _TotChrg
            End Get
            Set(ByVal value As Decimal)
                _TotChrg = value
            End Set
        End Property
        Public Property AmtPaid() As Decimal
            Get
                Return _AmtPaid
            End Get
            Set(ByVal value As Decimal)
                _AmtPaid = value
            End Set
        End Property
        Public Property AmtAdjustment() As Decimal
            Get
                Return _AmtAdjustment
            End Get
            Set(ByVal value As Decimal)
                _AmtAdjustment = value
            End Set
        End Property
        Public Property AmtPR() As Decimal
            Get
                Return _AmtPR
            End Get
            Set(ByVal value As Decimal)
                _AmtPR = value
            End Set
        End Property
        Public Property DOS() As Date
            Get
                Return _DOS
            End Get
            Set(ByVal value As Date)
                _DOS = value
            End Set
        End Property
        ''' <summary>
        ''' Replacing SVC drops access to the lines held by the previous list; AddSVC then adds to
        ''' the new list.
        ''' </summary>
        Public Property SVC() As epServiceLines
            Get
                Return _SVC
            End Get
            Set(ByVal value As epServiceLines)
                _SVC = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Appends an empty claim, whose DOS starts at the program's empty date and whose SVC list is
    ''' empty.
    ''' </summary>
    Public Sub AddClaim()

        Me.Add(New drClaim())

    End Sub
    ''' <summary>
    ''' Appends the given claim as is to this claim list; it is the claim-level counterpart of
    ''' AddClaim().
    ''' </summary>
    Public Sub AddServiceLine(oClaim As drClaim)

        Me.Add(oClaim)

    End Sub
    ''' <summary>
    ''' Returns the claim appended last, or Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast As drClaim
        Get
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
''' <summary>
''' Adjustment collection owned by each service line through AdjLine.
''' </summary>
Public Class epAdjustment
    Inherits System.ComponentModel.BindingList(Of drAdjustment)
    Public Class drAdjustment
        Private _Group As String
        Private _Reason As String
        ''' <summary>
        ''' Holds the adjustment amount; no sign or range is enforced, so any Decimal value is
        ''' stored as given.
        ''' </summary>
        Private _AMT As Decimal

        Public Property AMT() As Decimal
            Get
                Return _AMT
            End Get
            Set(ByVal value As Decimal)
                _AMT = value
            End Set
        End Property
        Public Property Group() As String
            Get
                Return _Group
            End Get
            Set(ByVal value As String)
                _Group = value
            End Set
        End Property
        Public Property Reason() As String
            Get
                Return _Reason
            End Get
            Set(ByVal value As String)
                _Reason = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Appends an adjustment whose Group and Reason are Nothing and whose AMT is 0.
    ''' </summary>
    Public Sub AddAdjustment()

        Me.Add(New drAdjustment())

    End Sub
    Public Sub AddAdjustment(oAdj As drAdjustment)

        Me.Add(oAdj)

    End Sub
    ''' <summary>
    ''' Returns the last adjustment added, or Nothing when the line has none.
    ''' </summary>
    Public ReadOnly Property ItemLast As drAdjustment
        Get
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
