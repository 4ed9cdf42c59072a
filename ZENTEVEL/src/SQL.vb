''' <summary>
''' One SQL command with positional (?) parameters, run on the program's connection. The Add*
''' calls must follow the order of the ? markers; the names are for reading only.
''' </summary>
Public Class SQL
    Private oleCmd As OleDb.OleDbCommand

    Public Sub New(ByVal sSQL As String)
        oleCmd = New OleDb.OleDbCommand(sSQL, Main.DM.GetConnection())
    End Sub

    Public Sub AddInteger(ByVal sName As String, ByVal nValue As Integer)
        oleCmd.Parameters.Add(sName, OleDb.OleDbType.Integer).Value = nValue
    End Sub

    Public Sub AddString(ByVal sName As String, ByVal sValue As String)
        oleCmd.Parameters.Add(sName, OleDb.OleDbType.VarChar).Value = If(sValue, "")
    End Sub

    Public Sub AddBoolean(ByVal sName As String, ByVal lValue As Boolean)
        oleCmd.Parameters.Add(sName, OleDb.OleDbType.Boolean).Value = lValue
    End Sub

    Public Sub AddDecimal(ByVal sName As String, ByVal nValue As Decimal)
        oleCmd.Parameters.Add(sName, OleDb.OleDbType.Numeric).Value = nValue
    End Sub

    Public Sub AddDate(ByVal sName As String, ByVal dValue As Date)
        oleCmd.Parameters.Add(sName, OleDb.OleDbType.Date).Value = dValue
    End Sub

    ''' <summary>
    ''' Errors are reported through mse and give False, as DataManager.Execute does.
    ''' </summary>
    Public Function Execute() As Boolean
        Try
            oleCmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            mse("Er342" & en & ex.Message & en & "Command: " & oleCmd.CommandText & en & ex.StackTrace)
            Return False
        End Try
    End Function
End Class
