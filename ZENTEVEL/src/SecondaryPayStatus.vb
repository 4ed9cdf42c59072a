''' <summary>
''' Holds one PayStatus value behind SecPayStatus; a new instance starts at PayPrimary, the enum's
''' first member (0).
''' </summary>
Public Class SecondaryPayStatus
    Private Status As PayStatus
    Public Property SecPayStatus() As PayStatus
        Get
            Return Status
        End Get
        Set(ByVal Value As PayStatus)
            Status = Value
        End Set
    End Property
	Public Enum PayStatus
		PayPrimary
		NonPayPrimary
		BillSecondary
		Closed
	End Enum
End Class
