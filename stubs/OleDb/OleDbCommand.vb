' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): command, parameter and parameter collection.
' "?" markers take the parameters by position, as OLE DB does; the names are not looked at.
Imports System.Data.Common

Namespace OleDb

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private _connection As OleDbConnection
        Private ReadOnly _parameters As New OleDbParameterCollection
        Private _transaction As DbTransaction

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            _connection = connection
        End Sub

        Public Overrides Property CommandText() As String = ""
        Public Overrides Property CommandTimeout() As Integer = 30
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean
        Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.None

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As OleDbConnection)
                _connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As DbConnection)
                _connection = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return _transaction
            End Get
            Set(ByVal value As DbTransaction)
                _transaction = value
            End Set
        End Property

        ''' <summary>
        ''' Prepare does nothing in this stub, where the real OleDbCommand prepares the statement on
        ''' the provider.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Sub Cancel()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter
        End Function

        Private Function Run() As VfpResult
            If _connection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            Return _connection.Run(CommandText, _parameters.List)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Run().RecordsAffected
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim r As VfpResult = Run()
            If r.Rows.Count = 0 OrElse r.Names.Count = 0 Then Return Nothing
            Return r.Rows(0)(0)
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Run())
        End Function

        ''' <summary>
        ''' The behavior is ignored here, so not even CloseConnection is honored through this
        ''' overload; the real OleDbCommand applies it, and in this stub only ExecuteDbDataReader
        ''' passes CloseConnection on.
        ''' </summary>
        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(Run())
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim r As OleDbDataReader = ExecuteReader(behavior)
            If (behavior And CommandBehavior.CloseConnection) <> 0 Then r.ConnectionToClose = _connection
            Return r
        End Function
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private _type As OleDbType = OleDbType.VarChar

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            ParameterName = name
            _type = dataType
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer)
            Me.New(name, dataType)
            Me.Size = size
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String)
            Me.New(name, dataType, size)
            Me.SourceColumn = sourceColumn
        End Sub

        Public Property OleDbType() As OleDbType
            Get
                Return _type
            End Get
            Set(ByVal value As OleDbType)
                _type = value
            End Set
        End Property

        Public Overrides Property DbType() As DbType
            Get
                Select Case _type
                    Case OleDbType.Integer : Return DbType.Int32
                    Case OleDbType.Boolean : Return DbType.Boolean
                    Case OleDbType.Numeric, OleDbType.Currency : Return DbType.Decimal
                    Case OleDbType.Double : Return DbType.Double
                    Case OleDbType.Date, OleDbType.DBDate, OleDbType.DBTimeStamp : Return DbType.DateTime
                    ' VarChar, the default type, reports DbType.String here, where the real
                    ' OleDbParameter maps VarChar to DbType.AnsiString.
                    Case Else : Return DbType.String
                End Select
            End Get
            Set(ByVal value As DbType)
                Select Case value
                    ' The setter folds several types into one, where the real class keeps them
                    ' apart, for instance Int64 to BigInt, Int16 to SmallInt and Single to Single.
                    Case DbType.Int16, DbType.Int32, DbType.Int64, DbType.Byte : _type = OleDbType.Integer
                    Case DbType.Boolean : _type = OleDbType.Boolean
                    Case DbType.Decimal, DbType.Currency : _type = OleDbType.Numeric
                    Case DbType.Double, DbType.Single : _type = OleDbType.Double
                    Case DbType.Date, DbType.DateTime : _type = OleDbType.Date
                    Case Else : _type = OleDbType.VarChar
                End Select
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            _type = OleDbType.VarChar
        End Sub

        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current

        Private _value As Object
        Public Overrides Property Value() As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                _value = value
                ' Inference runs only while the type is still VarChar and the value is not a
                ' string, so a VarChar type set explicitly is overwritten, and a type once
                ' inferred stays when a value of another kind follows; the real OleDbParameter
                ' infers from each value unless the type was set explicitly.
                If value IsNot Nothing AndAlso value IsNot DBNull.Value AndAlso _type = OleDbType.VarChar AndAlso Not TypeOf value Is String Then
                    ' AddWithValue: the type follows the value.
                    If TypeOf value Is Integer OrElse TypeOf value Is Short OrElse TypeOf value Is Long Then _type = OleDbType.Integer
                    If TypeOf value Is Boolean Then _type = OleDbType.Boolean
                    If TypeOf value Is Decimal Then _type = OleDbType.Numeric
                    If TypeOf value Is Double OrElse TypeOf value Is Single Then _type = OleDbType.Double
                    If TypeOf value Is Date Then _type = OleDbType.Date
                End If
            End Set
        End Property
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Friend ReadOnly List As New List(Of OleDbParameter)

        ''' <summary>
        ''' Nothing and a parameter already held by another collection are both accepted here, where
        ''' the real collection throws ArgumentNullException or ArgumentException.
        ''' </summary>
        Public Overloads Function Add(ByVal parameter As OleDbParameter) As OleDbParameter
            List.Add(parameter)
            Return parameter
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal dataType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType))
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType, size))
        End Function

        Public Overloads Function Add(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType, size, sourceColumn))
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Default Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return List(index)
            End Get
            Set(ByVal value As OleDbParameter)
                List(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal name As String) As OleDbParameter
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then Throw New IndexOutOfRangeException("No parameter named " & name & ".")
                Return List(i)
            End Get
            Set(ByVal value As OleDbParameter)
                ' A missing name gives -1 and so ArgumentOutOfRangeException from the list, where
                ' the real collection throws IndexOutOfRangeException; RemoveAt and SetParameter
                ' by name act alike here.
                List(IndexOf(name)) = value
            End Set
        End Property

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            List.Add(CType(value, OleDbParameter))
            Return List.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            List.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return List.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(List, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return List.GetEnumerator
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return List(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return Item(parameterName)
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return List.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return List.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            List.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides ReadOnly Property IsFixedSize() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsSynchronized() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Sub Remove(ByVal value As Object)
            List.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            List.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            List(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            List(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return List
            End Get
        End Property
    End Class

End Namespace
