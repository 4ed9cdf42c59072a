Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Partial Public MustInherit Class bsLookUpControl

    ''' <summary>
    ''' Column names the subclass must set in Initialize. The cached indices come from
    ''' Columns.IndexOf, which gives -1 for a name that is not in the table.
    ''' </summary>
    Protected colText, colValue As String
    Private colValueIndex, colTextIndex As Integer
    Private _data As DataView
    Protected browseinfo As bsDataGrid.bsBrowseInfo
    Protected IsInitialized As Boolean = False
    Protected cLookupCaption As String

    'Returns initialized data user control
    'Also initializes browseinfo and cLookupCaption
    Protected MustOverride Function Initialize() As Boolean

    ''' <summary>
    ''' The first read loads the view through GetDataForLookup and caches both column indices. The
    ''' setter stores the view only and leaves the cached indices as they are.
    ''' </summary>
    Protected Property data As DataView
        Get
            if _data is nothing then
                _data = GetDataForLookup()
                colValueIndex = _data.Table.Columns.IndexOf(colValue)
                colTextIndex = _data.Table.Columns.IndexOf(colText)
            end if
            Return _data
        End Get
        Set(Value As DataView)
            _data = Value
        End Set
    End Property
    ''' <summary>
    ''' Raised only for changes made through the button or by typing. Setting Value or Text in code
    ''' raises nothing. A replaced ByRef argument is not read back.
    ''' </summary>
    Public Event ValueChanged(ByRef data As bsLookUpResultData)

#Region " --------- PUBLIC ------------ "

    ''' <summary>
    ''' Initialize runs before InitializeComponent, so an override must not touch TxText or
    ''' BtLookUp. It also runs before the derived class's own field initializers and constructor
    ''' body.
    ''' </summary>
    Sub New()
        Initialize()
        ' Indices are computed here only when Initialize assigned a view. Otherwise the first read
        ' of data computes them.
        If _data is nothing then
        Else
            colValueIndex = _data.Table.Columns.IndexOf(colValue)
            colTextIndex = _data.Table.Columns.IndexOf(colText)
        End If

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Snapshot passed to ValueChanged. Value -1 with Text "" means the field was cleared.
    ''' </summary>
    Public Class bsLookUpResultData
        Public Readonly Value As Integer
        Public Readonly Text As String
        Public Sub New(v As Integer, t As string)
            Text = t
            Value = v
        End Sub
    End Class

    Private _readonly As Boolean = false
    ''' <summary>
    ''' Keeps the text box read-only and the button disabled together.
    ''' </summary>
    Public PROPERTY IsReadOnly AS Boolean
        GET
          Return _readonly
        END GET
        SET (value as boolean)
          _readonly = value
          TxText.ReadOnly = value
          BtLookUp.Enabled = not value
        END SET
    END PROPERTY

    'If setted value is found in data, then sets value of Value field
    'If not, then sets Value property to -1, Text property to "" and Value property to -1 
    Private _text As String
    ''' <summary>
    ''' No ValueChanged is raised. The base lookup trims the text, but the stored and shown text
    ''' keep it as passed.
    ''' </summary>
    Public Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            ' Value here is the setter parameter, not the property, because names are
            ' case-insensitive.
            Dim v As Integer = GetValueByText(Value)
            if v >= 0 then
                _text = value
                _value = v
                TxText.Text = value
            Else
                _text = ""
                _value = v
                TxText.Text = ""
            end if
        End Set
    End Property

    'Gets or sets the value
    Private _value As Integer
    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(ByVal Value As Integer)
            ' Any negative value clears the field to -1 and "", and no ValueChanged is raised.
            ChangeValue2(Value, False)
        End Set
    End Property
    Private Sub bsLookUpControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        RePos()
    End Sub

    'Show lookup window and sets value if lookup table has_rows
    Private Sub BtLookUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtLookUp.Click
        Dim v As Integer = OpenLookUpWindow(Me._value)
        If v >=0 then ChangeValue2(v, True)
    End Sub

#End Region

#Region " --------- PUBLIC OR PROTECTED (for overloading or other lookupcontrol class) ------------ "

    'Returns row for index or Nothing if index wrong
    Function getRowByIndex(ByVal index As Integer) As DataRow
        ' The index is a position in the view.
        if index >= 0 and index < data.Count then
            return data(index).Row
        End If
        return nothing
    End Function

    'Returns text for index or Nothing if index wrong
    Function getTextByIndex(ByVal index As Integer) As String
        Dim row As DataRow = getRowByIndex(index)
        if row is nothing then return nothing
        return getTextByRow(row)
    End Function

    'Returns value for index or -1 if index wrong
    Function getValueByIndex(ByVal index As Integer) As Integer
        Dim row As DataRow = getRowByIndex(index)
        if row is nothing then return -1
        return getValueByRow(row)
    End Function
#End Region

#Region " --------- PRIVATE ------------ "

    Private Sub RePos()
        ' SizeChanged can fire before InitializeComponent has created the children.
        If TxText is nothing then exit sub
        If BtLookUp is nothing then exit sub

        TxText.Left = 0
        ' Example: a control 376 wide and 24 high with a 20-high text box gives Top 2. The button
        ' sits at Left 356 and the text box gets width 354.
        TxText.Top = (ME.Height - TxText.Height)\2
        BtLookUp.Left = (ME.Width - BtLookUp.Width)
        BtLookUp.Top = (ME.Height - BtLookUp.Height)\2
        TxText.Width = BtLookUp.Left - TxText.Left - 2
    End Sub

    'Show and procesing lookup window. Returns value selected in lookup window or -1 if lookup window cancelled
    Private Function OpenLookUpWindow(ByVal value As Integer) As Integer
        Dim row As Integer = getRowIndexByValue(value)
        Dim l As New ZENTEVEL.FrLookUp(cLookupCaption, Me.data, Me.browseinfo, row, 655, 300, 655, 100)
        l.ShowDialog(ME)
        if l.DialogResult = DialogResult.OK then
            ' SelectedRowIndex is a position in the same view passed to the dialog.
            OpenLookUpWindow = getValueByRow(Me.data(l.SelectedRowIndex).Row)
        else
            OpenLookUpWindow = -1
        end if
        ' A form shown with ShowDialog is not disposed when it closes.
        l.Dispose()
    End Function

    'Sets value/text from selected row. The fuction is used inside lookup table
    Private Sub ChangeValue2(ByVal value As Integer, ByVal interactive As Boolean)
        Dim data As bsLookUpResultData
        If value >= 0 Then
            _value = value
            ' A value missing from the table is still stored. The text is then whatever
            ' GetTextByValue returns, which is Nothing in the base version.
            _text = GetTextByValue(value)
            TxText.Text = _text
            data = new bsLookUpResultData(_value, _text)
        Else
            _value = -1
            _text = ""
            TxText.Text = _text
            data = new bsLookUpResultData(_value, _text)
        End If
        if interactive then RaiseEvent ValueChanged(data)
    End Sub

    'Returns text by row
    Public Function getTextByRow(ByVal row As DataRow) As String
        Return CStr(row(colTextIndex))
    End Function

    'Returns value by row
    Public Function getValueByRow(ByVal row As DataRow) As Integer
        Return CInt(row(colValueIndex))
    End Function

    'Returns row for value
    Public Function getRowIndexByValue(ByVal value As Integer) As Integer
        ' Returns -1 until a subclass sets IsInitialized. With duplicate values the first row
        ' wins.
        If IsInitialized Then
            Dim iRowIndex As Integer = -1, i As Integer, row As DataRow
            For i = 0 To data.Count - 1
                row = data(i).Row
                If CInt(row(colValueIndex)) = value Then
                    iRowIndex = i
                    Exit For
                End If
            Next
            Return iRowIndex
        Else
            Return -1
        End If
    End Function

    'Returns row index near for text
    Public Function getRowIndexByText(ByVal text As String, ByVal near As Boolean) As Integer
        Dim iCompare As Integer, iEval As Integer, i As Integer
        Dim row As DataRow
        Dim iRowIndex As Integer, cCodeInTable As String, cCodeInInput As String
        If IsInitialized Then
            iRowIndex = -1
            cCodeInInput = text.Trim
            ' Finds the row whose trimmed text shares the longest case-insensitive prefix with the
            ' input. Ties go to the earlier row, and empty input gives -1. The scan stops at the
            ' first later row that lacks the best prefix so far, so the result is the longest
            ' match only when rows are ordered by text. Example: rows ABA, ABC, ABD with input
            ' "abcx" give the ABC row (prefix 3), and the ABD row ends the scan.
            If near Then
                Dim iMostLen As Integer = 0
                For i = 0 To data.Count - 1
                    row = data(i).Row
                    cCodeInTable = CStr(row(colTextIndex)).Trim
                    For iEval = iMostLen To cCodeInInput.Length
                        iCompare = string.Compare(cCodeInTable, 0, cCodeInInput, 0, iEval, true)
                        If iCompare = 0 Then
                            If iMostLen < iEval Then
                                iMostLen = iEval
                                iRowIndex = i
                            End If
                        Else
                            If (iMostLen = iEval) Then
                                GoTo LSkipLoop
                            Else
                                Exit For
                            End If
                        End If
                    Next
                Next
LSkipLoop:
            Else
                For i = 0 To data.Count - 1
                    row = data(i).Row
                    If CStr(row(colTextIndex)).Trim = cCodeInInput Then
                        iRowIndex = i
                        Exit For
                    End If
                Next
            End If
            Return iRowIndex
        Else
            Return -1
        End If
    End Function

    'If text isn't equal to value of textfield, then tries to set value by text.
    Private Sub TxText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxText.Validating
        ' Unchanged text keeps the current value without raising ValueChanged.
        If TxText.Text.Trim = _text then 
            Return
        elseIf TxText.Text.Trim = "" then
            ChangeValue2(-1, true)  'If passed text is empty, then sets value to -1
        Else
            Dim valueI As integer = GetValueByText(TxText.Text.Trim)
            if valueI >=0 then 
                ChangeValue2(valueI, True)
            else
                ' With no exact match, the dialog opens at the nearest prefix row, or with no row
                ' chosen if there is none. Cancelling it sets e.Cancel, which keeps focus in the
                ' text box.
                Dim r As Integer = getRowIndexByText(TxText.Text.Trim, True)
                Dim value2 As Integer = OpenLookUpWindow(getValueByIndex(r))
                if (value2 >=0) then
                    ChangeValue2(value2, True)
                else
                    e.Cancel = True
                end if
            end if
        end if
    End Sub

    'Returns dataview for lookup window
    Protected Overridable Function GetDataForLookup() As DataView
        ' Subclasses must override this, because the data getter reads Table from the result at
        ' once.
        Return Nothing
    End Function

    'Returns value for non-empty text. May be overloaded, if value may be differ from index in lookup grid
    'Returns -1 if value not found
    Protected Overridable Function GetValueByText(byval text As String) As Integer
        Dim index As integer = getRowIndexByText(text, False)
        Return getValueByIndex(index)
    End Function

    'Returns text for value. May be overloaded, if value may be differ from index in lookup grid
    'Returns Nothing if value not found
    Protected Overridable Function GetTextByValue(byval value As Integer) As String
        Dim index As Integer = getRowIndexByValue(value)
        Return getTextByIndex(index)
    End Function

    Protected overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Dim bEscUsed As Boolean = False
        'Restores the previous text on Escape
        If keyData = keys.Escape andAlso _text <> TxText.Text Then
            TxText.Text = _text
            bEscUsed = True
        End If
        If bEscUsed Then Return True
        Return Mybase.ProcessDialogKey(keyData)
    End Function

#End Region

End Class
