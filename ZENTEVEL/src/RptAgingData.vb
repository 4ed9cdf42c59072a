''' <summary>
''' Keeps a reference to the owning RptAging report given to its constructor.
''' </summary>
Public Class RptAgingData
	Dim MyParent As RptAging
	Sub New(ByVal oParent As RptAging)
		MyParent = oParent
	End Sub
End Class
