''' <summary>
''' One diagnosis or procedure group placed in a Super Bill column (FrSuperBill fills the
''' ReportCol lists, RptSuperbill prints them). Type is the table prefix of the group's items:
''' "DIAG" for DIAGGRPITEMS (by IDDIAGGRP) or "PROC" for PROCGRPITEMS (by IDPROCGRP).
''' </summary>
Public Class DiagProcCol

    Public Type As String
    Public Id As Integer
    Public Name As String

    Public Sub New(ByVal Group As arDiagGroups.drDiagGroup)
        Type = "DIAG"
        Id = Group.Id
        Name = Group.Name
        If Name Is Nothing Then Name = ""
    End Sub

    Public Sub New(ByVal Group As arProcGroups.drProcGroup)
        Type = "PROC"
        Id = Group.Id
        Name = Group.Name
        If Name Is Nothing Then Name = ""
    End Sub

End Class
