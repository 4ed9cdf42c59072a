' A drop-down-list combo box that stores an integer id and an optional text id for each item, in
' ArrayLists kept parallel to Items. Rows are numbered from 1, and 0 means no selection. SelectRow
' fills Value, TextId and SelectedRow, and the lookups by text and by id both end in it. Clear
' must run before the first Add, because the lists start as Nothing.
Imports System.Collections

<System.ComponentModel.DesignerCategory("code")>
Public Class ComboBox1Column
    Inherits System.Windows.Forms.ComboBox

    Public TextId As String
    Public Count As Int32
    Public SelectedRow As Int32
    Public Value As Int32

    Private arDataText As ArrayList
    Private arDataId As ArrayList
    Private arDataTextId As ArrayList


    ''' <summary>
    ''' Tracks whether the list was opened from the keyboard; it is separate from DroppedDown, and
    ''' only the key handler updates it.
    ''' </summary>
    Public IsDroppedDown As Boolean = False

    Public Sub New()
        AllowDrop = True
        DropDownWidth = 150
        IntegralHeight = False
        SelectedIndex = -1
        DropDownStyle = ComboBoxStyle.DropDownList

    End Sub

    Public Sub Clear()

        Items.Clear()
        Text = ""
        TextId = ""
        Count = 0
        SelectedRow = 0
        Value = 0
        arDataText = New ArrayList(0)
        arDataId = New ArrayList(0)
        arDataTextId = New ArrayList(0)

    End Sub
    Public Sub Disable()
        Enabled = False
    End Sub
    Public Sub Enable()
        Enabled = True
    End Sub

    ''' <summary>
    ''' An item without a text id gets an empty string, so that all the lists keep the same length.
    ''' </summary>
    Public Sub Add(ByVal nId As Int32, ByVal sText As String)

        Items.Add(sText)
        arDataId.Add(nId)
        arDataText.Add(sText)
        arDataTextId.Add("")
        Count = Count + 1

    End Sub
    Public Sub Add(ByVal nID As Int32, ByVal sText As String, ByVal sTextID As String)

        Items.Add(sText)
        arDataText.Add(sText)
        arDataId.Add(nID)
        arDataTextId.Add(sTextID)
        Count = Count + 1
    End Sub

    ''' <summary>
    ''' lnRow is 1-based. A value below 1, or an empty list, clears the selection, and a value above
    ''' Count is clamped to the last row; for example, 7 with Count 5 selects index 4.
    ''' </summary>
    Public Sub SelectRow(ByVal lnRow As Int32)
        If lnRow < 1 Or Count = 0 Then
            SelectedIndex = -1
            TextId = ""
            SelectedRow = 0
            Value = 0
        Else
            If lnRow > Count Then
                lnRow = Count
            End If
            SelectedIndex = lnRow - 1
            TextId = CStr(arDataTextId.Item(lnRow - 1))
            SelectedRow = lnRow
            Value = CInt(arDataId.Item(lnRow - 1))
        End If

    End Sub
    ''' <summary>
    ''' Compares trimmed, upper-cased text and takes the first match. With no match, Index stays 0,
    ''' which clears the selection.
    ''' </summary>
    Public Sub SelectRow(ByVal sText As String)
        Dim Row As Int32
        Dim Index As Int32
        sText = sText.Trim.ToUpper
        If Count = 0 Then
            Index = 0
        Else
            For Row = 0 To Count - 1
                If CStr(arDataText.Item(Row)).Trim.ToUpper = sText Then
                    Index = Row + 1
                    Exit For
                End If
            Next
        End If
        SelectRow(Index)
    End Sub
    Public Sub SelectRowById(ByVal nId As Int32)
        Dim Row As Int32
        Dim Index As Int32
        If Count = 0 Then
            Index = 0
        Else
            For Row = 0 To Count - 1
                If CInt(arDataId.Item(Row)) = nId Then
                    Index = Row + 1
                    Exit For
                End If
            Next
        End If
        Call SelectRow(Index)
    End Sub

    ''' <summary>
    ''' Converts the 0-based index to a row number, so -1 becomes row 0 and clears the values.
    ''' </summary>
    Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged

        SelectRow(SelectedIndex + 1)

    End Sub
    ''' <summary>
    ''' Escape resets the flag. Enter closes the flag if it was set; otherwise it moves focus to the
    ''' next control. Space toggles the list open or closed.
    ''' </summary>
    Private Sub OnKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(27) Then
            Me.IsDroppedDown = False
        End If
        If e.KeyChar = ChrW(13) Then

            If Me.IsDroppedDown Then
                Me.IsDroppedDown = False
                Exit Sub
            Else
                Me.Parent.SelectNextControl(Me, True, True, True, True)
                Me.IsDroppedDown = False
            End If

        End If

        If e.KeyChar = CChar(" ") Then
            If Me.DroppedDown Then
                Me.DroppedDown = False
                Me.IsDroppedDown = False
                Exit Sub
            Else
                Me.DroppedDown = True
                Me.IsDroppedDown = True
            End If


        End If
    End Sub

End Class
