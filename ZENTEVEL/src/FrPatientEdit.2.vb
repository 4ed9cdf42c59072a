Imports System.Data.SqlClient
Partial Public Class FrPatientEdit
    Inherits bsFormRf
#Region " Windows Form Designer generated code "


#End Region

End Class
