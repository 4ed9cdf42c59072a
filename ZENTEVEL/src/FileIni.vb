' Holds the lines of an INI-style file as an ordered list of OneParam name/value pairs. LoadINI
' appends parsed pairs, and SetValue edits or appends them. SaveINI rewrites the whole file from
' the list through four steps that share the FileWriter field and must run in this order: delete,
' create, write, close.
Option Strict Off
Option Explicit On

Imports System.Collections
Imports System.IO

Public Class FileIni
    Inherits System.Collections.CollectionBase

    Private FileReader As System.IO.StreamReader
    Private FileWriter As System.IO.StreamWriter

    ''' <summary>
    ''' Private overload used while loading; outside callers use the string overload.
    ''' </summary>
    Private Sub Add(ByVal oOneParam As OneParam)
        List.Add(oOneParam)
    End Sub

    ''' <summary>
    ''' An entry with an empty Param is written back as a blank line.
    ''' </summary>
    Public Sub AddLineEmpty()
        List.Add(New OneParam())
    End Sub

    Public Sub Add(ByVal sParam As String, ByVal sValue As String)
        List.Add(New OneParam(sParam, sValue))
    End Sub

    Default Public Property Item(ByVal Index As Integer) As OneParam
        Get
            Return CType(List(Index), OneParam)
        End Get
        Set(ByVal Value As OneParam)
            List(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Parsed pairs are appended to whatever the list already holds, since nothing is cleared
    ''' first; a second load appends them again.
    ''' </summary>
    Public Function LoadINI(ByVal sFileFullName As String) As Boolean
        If Not Main.IsFileExist(sFileFullName) Then Return False
        If Not Me.LoadFileToArrayList(sFileFullName) Then Return False
        Return True
    End Function

    Public Function SaveINI(ByVal sFileFullName As String) As Boolean
        If Not Me.DeleteIniFile(sFileFullName) Then Return False
        If Not Me.CreateIniFile(sFileFullName) Then Return False
        If Not Me.WriteIniFile() Then Return False
        If Not Me.CloseIniFile() Then Return False
        Return True
    End Function

    Private Function LoadFileToArrayList(ByVal sFileFullName As String) As Boolean
        Dim temp, sParam, sValue As String
        Dim e As Exception

        FileReader = Nothing

        Try
            ' APRI IL FILE
            FileReader = New System.IO.StreamReader(sFileFullName)
            ' LEGGI TUTTO IL FILE
            Do While FileReader.Peek >= 0
                ' LEGGI UNA RIGA INTERA
                temp = FileReader.ReadLine().Trim
                ' CERCA IL '=' PER SEPARARE PARAM E VALUE 
                If temp.Length > 0 Then
                    ' A line counts only when '=' appears after its first character, so lines
                    ' without one or starting with one are dropped. Only the first '=' splits the
                    ' line: "Mode = a=b" gives param MODE and value a=b.
                    If temp.IndexOf("=") > 0 Then
                        ' LEGGE PARAM
                        sParam = temp.Substring(0, temp.IndexOf("=")).ToUpper.Trim
                        ' LEGGE VALUE
                        sValue = temp.Substring(temp.IndexOf("=") + 1).Trim
                        ' SCRIVE LA RIGA PER INTERO
                        Add(New OneParam(sParam, sValue))
                    End If
                End If
            Loop
            FileReader.Close()
            FileReader = Nothing
        Catch e
            ' On a read error the reader is closed and LoadINI reports False. Pairs read before
            ' the error stay in the list.
            If Not FileReader Is Nothing Then FileReader.Close()
            FileReader = Nothing
            Return False
        End Try

        Return True
    End Function

    Private Function DeleteIniFile(ByVal sFileFullName As String) As Boolean
        If File.Exists(sFileFullName) Then
            Try
                File.Delete(sFileFullName)
            Catch
                Return False
            End Try
        End If
        Return True
    End Function

    Private Function CreateIniFile(ByVal FileFullName As String) As Boolean
        Dim e As Exception

        FileWriter = Nothing
        Try
            FileWriter = New StreamWriter(FileFullName, False)
        Catch e
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Each pair is written as "PARAM = VALUE", and a final blank line is added. Write errors are
    ''' shown through MSE, and the function still returns True.
    ''' </summary>
    Private Function WriteIniFile() As Boolean
        Dim z As Integer
        Dim e As Exception

        Try
            If Me.Count > 0 Then
                For z = 0 To Me.Count - 1
                    If Me.Item(z).Param <> "" Then
                        FileWriter.WriteLine(Me.Item(z).Param + " = " + Me.Item(z).Value)
                    Else
                        FileWriter.WriteLine()
                    End If
                Next z
            End If
            FileWriter.WriteLine("")
        Catch e
            Call MSE(e.ToString)
        End Try
        Return True
    End Function

    Private Function CloseIniFile() As Boolean
        If Not FileWriter Is Nothing Then
            Try
                FileWriter.Close()
            Catch
                FileWriter = Nothing
                Return False
            End Try
        End If
        FileWriter = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Param is compared exactly and case-sensitively. Loaded names are uppercase, so an uppercase
    ''' name is needed to reach them. Every duplicate entry receives the value, and with no match a
    ''' new pair is appended at the end.
    ''' </summary>
    Public Sub SetValue(ByVal sParam As String, ByVal sValue As String)
        Dim z As Integer
        Dim Found As Boolean

        Found = False
        For z = 0 To Me.Count - 1
            If Me.Item(z).Param = sParam Then
                Me.Item(z).Value = sValue
                Found = True
            End If
        Next z
        If Not Found Then
            Me.Add(sParam, sValue)
        End If
    End Sub

End Class

Public Class OneParam
    Public Param, Value As String

    Public Sub New()
        Param = ""
        Value = ""
    End Sub

    Public Sub New(ByVal sParam As String, ByVal sValue As String)
        Param = sParam
        Value = sValue
    End Sub
End Class
