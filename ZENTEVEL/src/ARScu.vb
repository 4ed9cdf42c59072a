''' <summary>
''' Keeps a list of drScu entries, each tying a user id to its own arProviders list and a text field
''' holding the ids of the selected providers. Callers add an entry with AddScu and reach the newest
''' one through ItemLast. After changing selections, they call RefreshUserIdProvs so that
''' UserIdProvs matches the IsSelected flags again.
''' </summary>
Public Class arScu : Inherits CollectionBase
#Region " Runtime "
    Public Class drScu
        Public Id As Integer
        Public IdUser As Integer
        Public IsAllProviders As Boolean
        Public IsNewScu As Boolean
        Public Providers As arProviders
        Public UserIdProvs As String
        Public Sub New(ByVal nIdUser As Integer)
            IdUser = nIdUser
            Providers = New arProviders
        End Sub

        Public Sub AllProvidersClear()
            For i = 0 To Me.Providers.Count - 1
                Me.Providers.Item(i).IsSelected = False
            Next
        End Sub
        Public Sub AllProvidersSelect()
            For i = 0 To Me.Providers.Count - 1
                Me.Providers.Item(i).IsSelected = True
            Next
        End Sub
        Public Sub RefreshUserIdProvs()
            Dim s As String = ""
            Dim i As Integer

            ' build a comma separated list of the selected provider IDs
            For i = 0 To Me.Providers.Count - 1

                If Me.Providers.Item(i).IsSelected Then
                    s += "," + Me.Providers.Item(i).Id.ToString
                End If
            Next
            ' An empty result means nothing was selected, so "-1" is stored instead. Otherwise the
            ' string always starts with a comma, which is cut off: with Ids 4 and 9 selected it is
            ' ",4,9" and becomes "4,9".
            If s = "" Then
                s = "-1"
            ElseIf s.Substring(0, 1) = "," Then
                s = s.Substring(1)
            End If
            Me.UserIdProvs = s
        End Sub
    End Class
#End Region

    Public Sub AddScu(ByVal IdUser As Integer)
        List.Add(New drScu(IdUser))
    End Sub

    Default Public Property Item(ByVal Index As Integer) As drScu
        Get
            Return CType(List.Item(Index), drScu)
        End Get
        Set(ByVal Value As drScu)
            List.Item(Index) = Value
        End Set
    End Property
    Public ReadOnly Property ItemLast() As drScu
        Get
            ' An empty list yields Nothing instead of an exception, so callers check before using
            ' the result.
            If List.Count > 0 Then
                Return CType(List.Item(List.Count - 1), drScu)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
