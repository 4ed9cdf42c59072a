''' <summary>
''' Builds a two-level tree in which each drPatient, keyed by Id, owns an arClaims1500 list of
''' drClaim entries. Patients are appended by Id and reached through the default Item or ItemLast. A
''' patient's AddClaim forwards to its own claim list. GetIdsClaimsString turns a patient's claim
''' Ids into one comma-separated string.
''' </summary>
Public Class arPat1500
    Inherits System.Collections.CollectionBase

    Public Class drPatient
        Public Id As Integer
        Public ServiceLinesAll As Integer
        Public Claims As arClaims1500
        Public Sub New(ByVal nId As Integer)
            Id = nId
            ' Each patient starts with its own empty claim list.
            Claims = New arClaims1500
        End Sub
        Public Sub AddClaim(ByVal IdClaim As Integer)
            Claims.AddClaim(IdClaim)
        End Sub
    End Class
    Public Class arClaims1500
        Inherits System.Collections.CollectionBase

        Public Sub New()
        End Sub
        Public Sub AddClaim(ByVal nId As Integer)
            List.Add(New drClaim(nId))
        End Sub

        Public Default Property Item(ByVal Index As Integer) As drClaim
            Get
                Return CType(Me.List.Item(Index), drClaim)
            End Get
            Set(ByVal Value As drClaim)
                Me.List.Item(Index) = Value
            End Set
        End Property
        Public ReadOnly Property ItemLast() As drClaim
            Get
                If List.Count > 0 Then
                    Return CType(Me.List.Item(List.Count - 1), drClaim)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Joins the claim Ids in list order, each followed by a comma, then strips the last comma
        ''' through Main.Right and Main.Left. Example: Ids 4 and 9 give "4,9," and then "4,9".
        ''' </summary>
        Public Function GetIdsClaimsString() As String
            Dim i As Integer
            Dim sId As String = ""
            For i = 0 To Me.Count - 1
                sId &= Me.Item(i).Id.ToString & ","
            Next i
            If Main.Right(sId, 1) = "," Then sId = Main.Left(sId, sId.Length - 1)
            Return sId
        End Function


        Public Class drClaim
            Public Id As Integer
            Public ServiceLines As Integer
            Public Sub New(ByVal nId As Integer)
                Id = nId
            End Sub
        End Class
    End Class

    Public Sub New()
    End Sub
    Public Sub AddPatient(ByVal nId As Integer)
        List.Add(New drPatient(nId))
    End Sub
    Public Default Property Item(ByVal Index As Integer) As drPatient
        Get
            Return CType(Me.List.Item(Index), drPatient)
        End Get
        Set(ByVal Value As drPatient)
            Me.List.Item(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Last patient, or Nothing when the collection is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drPatient
        Get
            If List.Count > 0 Then
                Return CType(Me.List.Item(List.Count - 1), drPatient)
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
