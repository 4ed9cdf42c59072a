''' <summary>
''' Two thin subclasses binding the dataset base to the ADMHR and ADMTYPES tables.
''' </summary>
Public Class bsDbfDatasetAdmHR
  Inherits bsDbfDataset
  Public Sub New()
    MyBase.new("ADMHR")
  End Sub
End Class
Public Class bsDbfDatasetAdmTypes
  Inherits bsDbfDataset
  Public Sub New()
    MyBase.new("ADMTYPES")
  End Sub
End Class
