''' <summary>
''' List of entitlement rows, with no members beyond the list's own.
''' </summary>
Public Class arEntitlements
    Inherits Generic.List(Of drEntitlement)

End Class


Public Class drEntitlement
    Public ExcludeFromPackage As String

End Class
