' Keeps an ordered list of providers, each with an id, a name and a code. Add builds a SchProvider
' from these three values and appends it. Item gives typed access by position.
Imports System.Drawing.Printing

Public Class SchProviders
    Inherits CollectionBase

    ''' <summary>
    ''' Appends in call order with no check on the id, so the same provider can be added more than
    ''' once.
    ''' </summary>
    Public Sub Add(ByVal nId As Integer, ByVal sName As String, ByVal sCode As String)
        List.Add(New SchProvider(nId, sName, sCode))
    End Sub

    Public Class SchProvider

        ''' <summary>
        ''' Assigns through the public properties rather than the backing fields.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal sName As String, ByVal sCode As String)
            Id = nId
            Name = sName
            Code = sCode
        End Sub

        Private _ID As Integer
        Public Property Id() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        Private _Name As String
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property

        Private _Code As String
        Public Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal Value As String)
                _Code = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Reads cast the stored object to SchProvider. The setter replaces the entry at Index in
    ''' place.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As SchProvider
        Get
            Return CType(List(Index), SchProvider)
        End Get
        Set(ByVal Value As SchProvider)
            List(Index) = Value
        End Set
    End Property

End Class
