''' <summary>
''' Keeps an in-memory list of shortcut and text pairs read from the AUTOCOMPL table, and resolves a
''' typed shortcut to its text. The list is filled lazily on the first lookup. Save and delete write
''' through Main.DM and the SQL helper but leave the cached list as it was, so the list must be
''' reloaded to show those changes.
''' </summary>
Public Class AutoCompletes
    Public IsLoaded As Boolean = False

    Private AutoCompl As arAutoCompletes

    Public Sub New()
        IsLoaded = False
    End Sub
    Public Function GetNewAutoComplete() As arAutoCompletes.drAutoComplete
        Return New arAutoCompletes.drAutoComplete()
    End Function
    Public Function GetAutoCompleteText(ByVal sShortcut As String) As String
        Dim i As Integer
        Dim sText As String = ""

        ' Both sides are trimmed and upper-cased, so " ab " finds a stored "AB". With no match the
        ' result is an empty string, and the first match in SHORTCUT order wins.
        sShortcut = sShortcut.Trim.ToUpper
        If AutoCompl Is Nothing Then
            AutoCompl = GetAutoCompletes()
        End If
        For i = 0 To AutoCompl.Count - 1
            If AutoCompl(i).Shortcut.Trim.ToUpper = sShortcut Then
                sText = AutoCompl(i).Text
                Exit For
            End If
        Next

        Return sText
    End Function
    ''' <summary>
    ''' Builds a new cached list from the database on every call.
    ''' </summary>
    Public Function GetAutoCompletes(ByVal IsReLoad As Boolean) As arAutoCompletes

        AutoCompl = New arAutoCompletes
        Dim sSQL As String = "select * from AUTOCOMPL order by SHORTCUT"
        Dim DV As DataView = Main.DM.GetData(sSQL)


        Dim sText As String
        Dim dr As DataRow
        For Each dr In DV.Table.Rows
            ' Each entry's text comes from a separate call keyed on the row ID.
            sText = Main.DM.GetTextLines(CInt(dr.Item("ID")))
            AutoCompl.AddAutoComplete(dr, sText)
        Next

        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing

        Return AutoCompl

    End Function
    Public Function GetAutoCompletes() As arAutoCompletes

        If AutoCompl Is Nothing Then
            Return GetAutoCompletes(True)
        Else
            Return AutoCompl
        End If

    End Function
    Public Function DeleteAutoComplete(ByVal AutoComplete As arAutoCompletes.drAutoComplete) As Boolean

        Main.DM.DeleteParText(AutoComplete.Id)
        ' Text lines are removed for any Id, but the table row only when the entry was saved with
        ' a nonzero Id.
        If AutoComplete.Id <> 0 Then
            Main.DM.Execute("delete from AUTOCOMPL where ID=" + AutoComplete.Id.ToString)
        End If

        Return True
    End Function

    Public Function SaveAutoComplete(ByVal AutoComplete As arAutoCompletes.drAutoComplete) As Boolean
        Dim sSQL As String
        Dim SQL As SQL

        ' A zero Id marks an unsaved entry. The new Id is written back onto the object, so saving
        ' the same object again updates it instead of inserting it.
        If AutoComplete.Id = 0 Then
            AutoComplete.Id = Main.PK.GetNewId
            sSQL = "insert into AUTOCOMPL (ID,SHORTCUT) values (?,?)"
            SQL = New SQL(sSQL)
            ' Parameters are added in the order of the ? placeholders, which is why the update
            ' adds SHORTCUT before ID.
            SQL.AddInteger("@ID", AutoComplete.Id)
            SQL.AddString("@SHORTCUT", AutoComplete.Shortcut)
            SQL.Execute()
        Else
            sSQL = "update AUTOCOMPL set SHORTCUT=? where ID=?"
            SQL = New SQL(sSQL)
            SQL.AddString("@SHORTCUT", AutoComplete.Shortcut)
            SQL.AddInteger("@ID", AutoComplete.Id)
            SQL.Execute()
        End If

        Main.DM.SaveTextLines(AutoComplete.Id, AutoComplete.Text)

        Return True
    End Function

End Class
