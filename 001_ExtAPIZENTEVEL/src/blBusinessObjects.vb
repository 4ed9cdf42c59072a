Public Class blErrorCodes
End Class
Public Class blExtAPIFunctions
End Class
Public Class blInsurances
End Class
Public Class blServicePlaces
Public Class drServicePlace
End Class
End Class
Public Class blServiceTypes
Public Class drServiceType
End Class
End Class
Public Class blFacilities
Public Class drFacility
End Class
End Class
Public Class blClaims
Public Class drClaim
End Class
End Class
Public Class blUB04Claims
Public Class drUB04Claim
End Class
End Class
Public Class blPatInsurances
Public Class drPatInsurance
End Class
End Class
Public Class drComparer(Of T)
Implements IComparer(Of T)
Public Sub New(p As System.ComponentModel.PropertyDescriptor, d As System.ComponentModel.ListSortDirection)
End Sub
Public Function Compare(a As T, b As T) As Integer Implements IComparer(Of T).Compare
Return 0
End Function
End Class
