' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): the connection. "provider=VFPOLEDB.1;data
' source=FOLDER" opens the folder of free tables (TABLE.DBF files); see VfpStore.vb.
Imports System.Data.Common
Imports System.IO

Namespace OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private _connectionString As String = ""
        Private _state As ConnectionState = ConnectionState.Closed
        Private _folder As String = ""
        Friend Store As VfpStore

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                ' The string is parsed only in Open, through Setting, so a malformed string fails
                ' there, unlike the real OleDbConnection, which throws ArgumentException as soon
                ' as ConnectionString is set.
                _connectionString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return _folder
            End Get
        End Property

        ''' <summary>The version of the provider the program asks for (09.00.0000.3504).</summary>
        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return "09.00.0000.3504"
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return _state
            End Get
        End Property

        Private Function Setting(ByVal key As String) As String
            Dim b As New DbConnectionStringBuilder
            b.ConnectionString = _connectionString
            Dim v As Object = Nothing
            If b.TryGetValue(key, v) Then Return CStr(v).Trim
            Return ""
        End Function

        Public Overrides Sub Open()
            If _state = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim provider As String = Setting("provider")
            If Not provider.ToUpperInvariant.StartsWith("VFPOLEDB") Then
                ' A missing provider key also lands here, with empty quotes, where the real
                ' OleDbConnection throws ArgumentException saying no provider was specified.
                Throw New OleDbException("The '" & provider & "' provider is not registered on the local machine.")
            End If
            Dim folder As String = Setting("data source")
            If Path.DirectorySeparatorChar <> "\"c Then folder = folder.Replace("\"c, Path.DirectorySeparatorChar)
            If folder = "" OrElse Not Directory.Exists(folder) Then Throw New OleDbException("Invalid path or file name.")
            _folder = folder
            Store = VfpStore.ForFolder(folder)
            _state = ConnectionState.Open
        End Sub

        Public Overrides Sub Close()
            _state = ConnectionState.Closed
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("ChangeDatabase")
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException("Transactions")
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        ''' <summary>Releases the tables held in memory, so that files changed meanwhile are read again.</summary>
        Public Shared Sub ReleaseObjectPool()
            VfpStore.ReleaseAll()
        End Sub

        ''' <summary>Only OleDbSchemaGuid.Columns; restrictions(2) may name one table.</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions() As Object) As DataTable
            If _state <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
            If schema <> OleDbSchemaGuid.Columns Then Throw New NotSupportedException("Schema " & schema.ToString)
            Dim table As String = Nothing
            If restrictions IsNot Nothing AndAlso restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing Then table = CStr(restrictions(2))
            Return Store.ColumnsSchema(table)
        End Function

        Friend Function Run(ByVal sql As String, ByVal parms As IList(Of OleDbParameter)) As VfpResult
            If _state <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
            Return Store.Execute(sql, parms)
        End Function
    End Class

End Namespace
