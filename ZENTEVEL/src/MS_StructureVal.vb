''' <summary>
''' Describes a table's structure. FieldInfo holds one field's name, type character, length and
''' decimal count. TableInfo keeps FieldInfo objects in a Hashtable keyed by field name so they can
''' be fetched by name. Both follow the standard Dispose pattern and hold no data once disposed.
''' </summary>
Public Class FieldInfo
    Implements IDisposable

    Public sFieldName As String
    Public cFieldType As Char
    Public nFieldLen As Integer
    Public nFieldDec As Integer

    Public Sub New(ByRef sFieldName As String, ByVal cFieldType As Char, ByVal nFieldLen As Integer, ByVal nFieldDec As Integer)
        Me.sFieldName = sFieldName
        Me.cFieldType = cFieldType
        Me.nFieldLen = nFieldLen
        Me.nFieldDec = nFieldDec
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only an explicit Dispose call clears the values; when disposing is False nothing changes.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposing Then
            Return
        End If
        sFieldName = Nothing
        cFieldType = ChrW(0)
        nFieldLen = 0
        nFieldDec = 0
    End Sub
End Class

Public Class TableInfo
    Implements IDisposable

    ''' <summary>
    ''' The key is sFieldName under the Hashtable's default comparer, so lookups are case-sensitive
    ''' and NAME and Name count as different fields.
    ''' </summary>
    Private fields As New Hashtable
    Private sTableName As String

    Public Sub New(ByRef sTableName As String)
        Me.sTableName = sTableName
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' After disposal fields is Nothing, so any later AddField or GetField throws
    ''' NullReferenceException.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            fields.Clear()
            fields = Nothing
            sTableName = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Hashtable.Add throws ArgumentException for a name that was already added, and
    ''' ArgumentNullException for a name that is Nothing.
    ''' </summary>
    Public Sub AddField(ByRef field As FieldInfo)
        fields.Add(field.sFieldName, field)
        ' Because field is ByRef, this clears the caller's variable while the table keeps its own
        ' reference to the object.
        field = Nothing
    End Sub

    ''' <summary>
    ''' Returns Nothing when no field of that name was added.
    ''' </summary>
    Public Function GetField(ByRef sFieldName As String) As FieldInfo
        Return CType(fields.Item(sFieldName), FieldInfo)
    End Function
End Class
