' Renumbers the ZIPCODES table when a row with ID 1 exists by adding one offset to every ID. The
' offset is the row count plus the next id from Main.PK, minus one. SaveDefaultData returns False
' on every path.
Imports System.ComponentModel
Imports ZENTEVEL.KMSystem.KmShare

<DesignerCategory("code")> _
Public Class bsZipCodeFiller

    Private Class ZipData
        Public cZipCode As String
        Public cCity As String
        Public cState As String
    End Class

    Public Shared Function SaveDefaultData() As Boolean

        Dim CheckTableCmd As New OleDb.OleDbCommand("select ID from ZIPCODES where ID=1", Main.DM.GetConnection())
        Dim CheckTableReader As OleDb.OleDbDataReader = CheckTableCmd.ExecuteReader()
        Dim FillData As Boolean
        If CheckTableReader.HasRows() Then
            FillData = True
        Else
            FillData = False
        End If

        CheckTableReader.Close()

        Dim NewOffset As Integer = 1
        If FillData Then

            CheckTableCmd = New OleDb.OleDbCommand("select cnt(*) from ZIPCODES", Main.DM.GetConnection())
            CheckTableReader = CheckTableCmd.ExecuteReader()
            If CheckTableReader.HasRows() Then
                CheckTableReader.Read()
                Dim CntRecords As Object = CheckTableReader.GetValue(0)
                ' The count is read as Integer or Decimal; any other type, or no row at all,
                ' returns False before any update.
                If TypeOf (CntRecords) Is Integer Then
                    NewOffset = (CType(CntRecords, Integer))
                ElseIf TypeOf (CntRecords) Is Decimal Then
                    NewOffset = Decimal.ToInt32(CType(CntRecords, Decimal))
                Else
                    Return False
                End If
            Else
                Return False
            End If

            CheckTableReader.Close()

            NewOffset = Main.PK.GetNewId + NewOffset

            ' Example: 500 rows and GetNewId returning 1000 give NewOffset 1500, so each ID grows
            ' by 1499 and ID 1 becomes 1500.
            Dim UpdateCmd As New OleDb.OleDbCommand("update ZIPCODES set ID = ID + " & (NewOffset - 1).ToString, Main.DM.GetConnection())
            UpdateCmd.ExecuteNonQuery()

        End If

        Return False
    End Function

End Class
