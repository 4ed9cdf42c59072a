' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): the data reader, over rows already read.
Imports System.Data.Common

Namespace OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _result As VfpResult
        Private _row As Integer = -1
        Private _closed As Boolean
        Friend ConnectionToClose As OleDbConnection

        Friend Sub New(ByVal result As VfpResult)
            _result = result
        End Sub

        Private ReadOnly Property Current() As Object()
            Get
                If _row < 0 OrElse _row >= _result.Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
                Return _result.Rows(_row)
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            If _closed Then Throw New InvalidOperationException("The reader is closed.")
            If _row < _result.Rows.Count Then _row += 1
            Return _row < _result.Rows.Count
        End Function

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return _result.Rows.Count > 0
            End Get
        End Property

        Public Overrides Function NextResult() As Boolean
            _row = _result.Rows.Count
            Return False
        End Function

        Public Overrides Sub Close()
            _closed = True
            If ConnectionToClose IsNot Nothing Then ConnectionToClose.Close()
        End Sub

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return _closed
            End Get
        End Property

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return _result.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return _result.Names.Count
            End Get
        End Property

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return _result.Names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Dim i As Integer = _result.Names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return _result.Types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            ' The type name comes from the .NET type, such as String or Decimal, whereas the real
            ' OleDbDataReader reports the provider's OLE DB type name for the column.
            Return _result.Types(ordinal).Name
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return Current(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            Array.Copy(Current, values, n)
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return Current(ordinal) Is DBNull.Value
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            ' This stub always throws here, whereas the real OleDbDataReader copies bytes from a
            ' binary column into the buffer.
            Throw New NotSupportedException("GetBytes")
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return CStr(GetValue(ordinal))(0)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim s As String = CStr(GetValue(ordinal))
            If buffer Is Nothing Then Return s.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, s.Length - dataOffset)))
            s.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return New Guid(CStr(GetValue(ordinal)).Trim)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>Column name, ordinal, type and size, for DataAdapter.FillSchema and the like.</summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim t As New DataTable("SchemaTable")
            t.Columns.Add("ColumnName", GetType(String))
            t.Columns.Add("ColumnOrdinal", GetType(Integer))
            t.Columns.Add("ColumnSize", GetType(Integer))
            t.Columns.Add("NumericPrecision", GetType(Short))
            t.Columns.Add("NumericScale", GetType(Short))
            t.Columns.Add("DataType", GetType(Type))
            t.Columns.Add("AllowDBNull", GetType(Boolean))
            t.Columns.Add("IsKey", GetType(Boolean))
            t.Columns.Add("IsUnique", GetType(Boolean))
            t.Columns.Add("IsLong", GetType(Boolean))
            t.Columns.Add("IsReadOnly", GetType(Boolean))
            For i As Integer = 0 To FieldCount - 1
                ' Every column is reported with size -1, no precision or scale, nullable, and not
                ' key, unique, long or read-only, whatever the table holds; the real provider
                ' fills these from its column metadata and adds further schema columns.
                t.Rows.Add(GetName(i), i, -1, DBNull.Value, DBNull.Value, GetFieldType(i), True, False, False, False, False)
            Next
            Return t
        End Function
    End Class

End Namespace
