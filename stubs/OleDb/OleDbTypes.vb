' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): OleDbType, OleDbSchemaGuid and OleDbException,
' as the program names them.
Imports System.Data.Common

Namespace OleDb

    ''' <summary>The OLE DB type codes (same numbers as OLE DB's DBTYPE values).</summary>
    Public Enum OleDbType
        Empty = 0
        [Integer] = 3
        [Double] = 5
        Currency = 6
        [Date] = 7
        [Boolean] = 11
        [Char] = 129
        Numeric = 131
        DBDate = 133
        DBTimeStamp = 135
        VarChar = 200
        LongVarChar = 201
    End Enum

    Public NotInheritable Class OleDbSchemaGuid
        ''' <summary>DBSCHEMA_COLUMNS.</summary>
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")

        Private Sub New()
        End Sub
    End Class

    <Serializable>
    Public Class OleDbException
        Inherits DbException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

End Namespace
