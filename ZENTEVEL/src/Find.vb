' Drives a find dialog over a grid. Show and Hide create and dispose an FrFind each time, carrying
' its position, both search texts and the from-top choice across in private fields. Find1 and
' Find2 scan a DataView, starting from the grid's current row or from the top, for the first row
' whose configured columns contain the text, and select that row in the grid. SetDataset, SetGrid
' and the matching SetFieldsBtFind call must come before a search. The dialog must also be shown,
' because both searches read its check box.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports OleDb

Public Class Find
    Implements System.IDisposable
    Private FrFind As FrFind           ' DA INIZIALIZZARE
    ''' <summary>
    ''' -1 marks a dialog that was never positioned; Show then centres it on the main form.
    ''' </summary>
    Private FrFindLeft As Integer = -1
    Private FrFindTop As Integer = -1
    Private FindText1 As String = ""
    Private FindText2 As String = ""
    Private dvData As DataView           ' DA INIZIALIZZARE
    Private Grid As bsDataGrid                 ' DA INIZIALIZZARE
    Private FindColumns1 As ArrayList     ' DA INIZIALIZZARE
    Private FindColumns2 As ArrayList     ' DA INIZIALIZZARE
    Private FindFromTop As Boolean

    Public Sub Show()
        If FrFindLeft = -1 Then
            ' Example: a main form 1045 wide gives Left (1045 - 345) / 2 = 350.
            FrFindLeft = (Main.oFrMain.Width - 345) / 2
        End If
        If FrFindTop = -1 Then
            FrFindTop = (Main.oFrMain.Height - 100) / 2
        End If

        ' A fresh dialog is built on every Show, and RestoreFrFindControls puts back what the
        ' previous Hide saved.
        Me.FrFind = New FrFind
        RestoreFrFindControls()
        Me.FrFind.Show()
    End Sub
    Public Sub Hide()
        If Me.FrFind Is Nothing Then Exit Sub
        ' The values are saved before the form is disposed, because they are read from its
        ' controls.
        SaveFrFindControls()

        Me.FrFind.Visible = False
        Me.FrFind.Dispose()
        Me.FrFind = Nothing
    End Sub

    Public Sub SaveFrFindControls()
        Me.FrFindLeft = Me.FrFind.Left
        Me.FrFindTop = Me.FrFind.Top
        Me.FindText1 = ""
        Me.FindText2 = ""
        Me.FindText1 = Me.FrFind.TxText1.Text.Trim
        Me.FindText2 = Me.FrFind.TxText2.Text.Trim
        Me.FindFromTop = Me.FrFind.ChFindFromTop.Checked
    End Sub
    Public Sub RestoreFrFindControls()
        Me.FrFind.Left = FrFindLeft
        Me.FrFind.Top = FrFindTop
        Me.FrFind.TxText1.Text = FindText1
        Me.FrFind.TxText2.Text = FindText2
        Me.FrFind.ChFindFromTop.Checked = FindFromTop
    End Sub

    Public Sub SetDataset(ByVal ldvData As DataView)
        dvData = ldvData
    End Sub

    Public Sub SetGrid(ByVal lGrid As bsDataGrid)
        Grid = lGrid
    End Sub

    Public Sub SetFieldsBtFind1(ByVal lFld1 As String)
        FindColumns1 = New ArrayList()
        FindColumns1.Add(lFld1)
    End Sub

    ''' <summary>
    ''' Find2 checks all six names, so each must be a column of the DataView.
    ''' </summary>
    Public Sub SetFieldsBtFind2(ByVal lFld1 As String, ByVal lFld2 As String, ByVal lFld3 As String, ByVal lFld4 As String, ByVal lFld5 As String, ByVal lFld6 As String)
        FindColumns2 = New ArrayList()
        FindColumns2.Add(lFld1)
        FindColumns2.Add(lFld2)
        FindColumns2.Add(lFld3)
        FindColumns2.Add(lFld4)
        FindColumns2.Add(lFld5)
        FindColumns2.Add(lFld6)
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            FindColumns1 = Nothing
            FindColumns2 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A row matches when a column value, trimmed and uppercased, contains the search text or the
    ''' text with hyphens removed; "12-34" therefore also finds "1234". The scan starts at the
    ''' grid's current row itself, not the next one. The first hit is selected and returns True. No
    ''' hit returns False and leaves the selection unchanged.
    ''' </summary>
    Public Function Find1(ByVal s As String) As Boolean
        Dim z As Integer
        Dim CurRow As Integer
        Dim FldName, cValue As String
        Dim zRow As Integer
        Dim Row As DataRowView
        Dim ss As String

        s = s.Trim.ToUpper
        ss = s.Replace("-", "")
        If Me.FrFind.ChFindFromTop.Checked Then
            CurRow = 0
        Else
            CurRow = Grid.CurrentRowIndex
            If CurRow < 0 Then CurRow = 0
        End If

        For zRow = CurRow To Me.dvData.Count - 1
            Row = Me.dvData(zRow)
            For z = 0 To FindColumns1.Count - 1
                FldName = CStr(FindColumns1.Item(z)).Trim.ToUpper
                cValue = Convert.ToString(Row(FldName)).Trim.ToUpper
                ' se la riga del dataview contiene la stringa di testo allora selezionala
                ' e vattene.
                If cValue.IndexOf(s) > -1 Or cValue.IndexOf(ss) > -1 Then
                    Grid.SelectRow(zRow)
                    Return True
                End If
            Next z
        Next zRow
        Return False
    End Function

    ''' <summary>
    ''' Same search as Find1, over the six columns set by SetFieldsBtFind2.
    ''' </summary>
    Public Function Find2(ByVal s As String) As Boolean
        Dim z As Integer
        Dim CurRow As Integer
        Dim FldName, cValue As String
        Dim zRow As Integer
        Dim Row As DataRowView
        Dim ss As String

        s = s.Trim.ToUpper
        ss = s.Replace("-", "")
        If Me.FrFind.ChFindFromTop.Checked Then
            CurRow = 0
        Else
            CurRow = Me.Grid.CurrentRowIndex
            If CurRow < 0 Then CurRow = 0
        End If

        For zRow = CurRow To Me.dvData.Count - 1
            Row = Me.dvData(zRow)
            For z = 0 To FindColumns2.Count - 1
                FldName = CStr(FindColumns2.Item(z)).Trim.ToUpper
                cValue = Convert.ToString(Row(FldName)).Trim.ToUpper
                ' se la riga del dataview contiene la stringa di testo allora selezionala
                ' e vattene.
                If cValue.IndexOf(s) > -1 Or cValue.IndexOf(ss) > -1 Then
                    Grid.SelectRow(zRow)
                    Return True
                End If
            Next z
        Next zRow
        Return False
    End Function

End Class
