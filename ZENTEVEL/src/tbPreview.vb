''' <summary>
''' A panel toolbar for page preview, holding a page spinner, first, previous, next and last
''' buttons, a zoom list and an info label. CurrentPage, LastPage and CurrentZoom hold the state.
''' SetControls copies them into the spinner maximum and value, the button enabled states and the
''' zoom text. The host pushes values through SetCurrentPage, SetLastPage and SetZoom. User actions
''' update the fields, call SetControls and raise OnPreviewCurrentPageChanged or
''' OnPreviewZoomChanged. Changing the spinner value, including from SetControls, enters
''' TxCurPageChanged, which also raises the page event.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class tbPreview
    Inherits Panel

    Sub New()
        MyBase.New()
        Me.Name = "TbPreview"
        Me.Width = 550
        Me.Height = 30

        Try
            Me.LbPage = Me.AddNewLabel(1, 8)
            Me.LbPage.Text = "Page:"
            Me.LbPage.AutoSize = True

            Me.TxCurPage = Me.AddNewNumericUpDown(40, 4)
            Me.TxCurPage.Width = 50
            Me.TxCurPage.Height = 22
            ' This maximum of 1000 is temporary; SetControls at the end of the constructor
            ' replaces it with LastPage.
            Me.TxCurPage.Maximum = 1000
            Me.TxCurPage.Minimum = 1
            Me.TxCurPage.TextAlign = HorizontalAlignment.Right

            ' The four page buttons sit in one row along the top edge, 33 pixels apart.
            Me.BtFirst = Me.AddNewBtPageFirst(100, 0)
            Me.BtPrev = Me.AddNewBtPagePrev(133, 0)
            Me.BtNext = Me.AddNewBtPageNext(166, 0)
            Me.BtLast = Me.AddNewBtPageLast(199, 0)

            Me.LbZoom = Me.AddNewLabel(250, 8)
            Me.LbZoom.Text = "Zoom:"
            Me.LbZoom.AutoSize = True
            Me.CmCurZoom = Me.AddNewComboBox(290, 4)

            Me.CmCurZoom.Width = 70
            Me.CmCurZoom.Height = 22

            ' DropDownList lets the user pick only one of the four listed zoom values.
            Me.CmCurZoom.DropDownStyle = ComboBoxStyle.DropDownList
            Me.CmCurZoom.Items.Add("Auto")
            Me.CmCurZoom.Items.Add("100%")
            Me.CmCurZoom.Items.Add("200%")
            Me.CmCurZoom.Items.Add("400%")

            Me.LbInfo = Me.AddNewLabel(360, 8)
            Me.LbInfo.Text = ""
            Me.LbInfo.AutoSize = True
            ' The info label starts visible only in development mode; SetInfo shows it in any
            ' mode.
            If Main.IsDev Then
                Me.LbInfo.Visible = True
            Else
                Me.LbInfo.Visible = False
            End If

            Me.SetControls()
        Catch
        End Try
    End Sub

    Private LbPage As Label
    Private WithEvents TxCurPage As NumericUpDown
    Private WithEvents BtFirst As BtPageFirst
    Private WithEvents BtPrev As BtPagePrev
    Private WithEvents BtNext As BtPageNext
    Private WithEvents BtLast As BtPageLast
    Private LbZoom As Label
    Private WithEvents CmCurZoom As ComboBox
    Private WithEvents LbInfo As Label

    ''' <summary>
    ''' Page numbers start at 1. Controls mirror these fields through SetControls, never the other
    ''' way round, except in the spinner handlers.
    ''' </summary>
    Private CurrentPage As Integer = 1
    Private CurrentZoom As String = "100%"
    Private LastPage As Integer = 1

    Public Event OnPreviewCurrentPageChanged(ByVal lnNewPage As Integer)
    Public Event OnPreviewZoomChanged(ByVal lcCurZoom As String)

    Private Sub SetControls()
        ' Maximum is updated before Value is assigned, so a page up to the new LastPage is
        ' accepted.
        Me.TxCurPage.Maximum = Me.LastPage

        ' When CurrentPage exceeds the new maximum, the spinner value is not assigned.
        If Me.CurrentPage > Me.TxCurPage.Maximum Then
        Else
            Me.TxCurPage.Value = Me.CurrentPage
        End If

        ' Single-page previews disable all four buttons. Otherwise, with LastPage 5, page 1
        ' enables only Next and Last, page 5 enables only First and Prev, and page 3 enables all
        ' four.
        If Me.LastPage = 1 Then
            Me.BtFirst.Enabled = False
            Me.BtPrev.Enabled = False
            Me.BtNext.Enabled = False
            Me.BtLast.Enabled = False
        ElseIf (Me.CurrentPage = 1) Then
            Me.BtFirst.Enabled = False
            Me.BtPrev.Enabled = False
            Me.BtNext.Enabled = True
            Me.BtLast.Enabled = True
        ElseIf (Me.CurrentPage = Me.LastPage) Then
            Me.BtFirst.Enabled = True
            Me.BtPrev.Enabled = True
            Me.BtNext.Enabled = False
            Me.BtLast.Enabled = False
        Else
            Me.BtFirst.Enabled = True
            Me.BtPrev.Enabled = True
            Me.BtNext.Enabled = True
            Me.BtLast.Enabled = True
        End If

        ' CmZoomChanged ignores any change event whose text equals CurrentZoom, so this assignment
        ' does not raise OnPreviewZoomChanged.
        Me.CmCurZoom.Text = Me.CurrentZoom
    End Sub

    ''' <summary>
    ''' Each navigation handler skips moves that would not change the page, then updates
    ''' CurrentPage, syncs the controls and raises the page event.
    ''' </summary>
    Sub BtFirstClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFirst.Click
        If Me.CurrentPage <> 1 Then
            Me.CurrentPage = 1
            Me.SetControls()
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        End If
    End Sub

    Sub BtPrevClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrev.Click
        If Me.CurrentPage > 1 Then
            Me.CurrentPage = Me.CurrentPage - 1
            Me.SetControls()
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        End If
    End Sub

    Sub BtNextClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNext.Click
        If Me.CurrentPage < Me.LastPage Then
            Me.CurrentPage = Me.CurrentPage + 1
            Me.SetControls()
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        End If
    End Sub

    Sub BtLastClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLast.Click
        If Me.CurrentPage <> Me.LastPage Then
            Me.CurrentPage = Me.LastPage
            Me.SetControls()
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        End If
    End Sub

    Sub CmZoomChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmCurZoom.SelectedValueChanged
        ' Only a real change is accepted; the event carries the list text, such as "Auto" or
        ' "200%".
        If (Me.CurrentZoom <> Me.CmCurZoom.Text) Then
            Me.CurrentZoom = Me.CmCurZoom.Text
            Me.SetControls()
            RaiseEvent OnPreviewZoomChanged(Me.CurrentZoom)
        End If
    End Sub

    Sub TxCurPageChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxCurPage.ValueChanged
        ' A value above LastPage is pulled back to LastPage. That assignment re-enters this
        ' handler through ValueChanged, which takes the last branch, before CurrentPage is set
        ' here.
        If Me.TxCurPage.Value > Me.LastPage Then
            Me.TxCurPage.Value = Me.LastPage
            Me.CurrentPage = Convert.ToInt32(Me.TxCurPage.Value)
            Me.SetControls()
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        ElseIf Me.TxCurPage.Value < 1 Then
            Me.CurrentPage = 1
            Me.SetControls()
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        Else
            ' Only a changed page refreshes the buttons: the constructor's Minimum = 1 lands here
            ' before the buttons exist.
            If CurrentPage <> CInt(TxCurPage.Value) Then
                CurrentPage = CInt(TxCurPage.Value)
                Me.SetControls()
            End If
            ' Raised even when CurrentPage did not change.
            RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
        End If
    End Sub

    ''' <summary>
    ''' Returns the last accepted zoom as its list text, for example "Auto".
    ''' </summary>
    Function GetZoom() As String
        Return Me.CurrentZoom
    End Function

    Sub TxCurPageValidated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxCurPage.Validated
        ' Clamps again when focus leaves the spinner, and always re-raises the page event so the
        ' host can re-sync.
        If Me.TxCurPage.Value > Me.LastPage Then
            Me.TxCurPage.Value = Me.LastPage
            Me.CurrentPage = Convert.ToInt32(Me.TxCurPage.Value)
            Me.SetControls()
        End If
        RaiseEvent OnPreviewCurrentPageChanged(Me.CurrentPage)
    End Sub

    Sub SetInfo(ByVal Str1 As String)
        ' Shows the label whatever Main.IsDev says.
        Me.LbInfo.Text = Str1
        Me.LbInfo.Visible = True
    End Sub

    ''' <summary>
    ''' These setters raise no event themselves. When SetControls changes the spinner value, though,
    ''' TxCurPageChanged raises OnPreviewCurrentPageChanged.
    ''' </summary>
    Sub SetCurrentPage(ByVal lnNewCurPage As Integer)
        Me.CurrentPage = lnNewCurPage
        Me.SetControls()
    End Sub

    Sub SetLastPage(ByVal lnNewLastPage As Integer)
        ' A page set earlier that was above the old last page reaches the spinner once this raises
        ' the maximum.
        Me.LastPage = lnNewLastPage
        Me.SetControls()
    End Sub

    Sub SetZoom(ByVal lcNewZoom As String)
        ' The string is stored as given; SetControls copies it into the zoom list text.
        Me.CurrentZoom = lcNewZoom
        Me.SetControls()
    End Sub

    ''' <summary>
    ''' Each AddNew helper adds the control to the panel first, places it at the given panel
    ''' coordinates and returns it for the caller to size and fill.
    ''' </summary>
    Private Function AddNewLabel(ByVal nLeft As Integer, ByVal nTop As Integer) As Label
        Dim Obj As Label = New Label
        Me.Controls.Add(Obj)

        Obj.Left = nLeft
        Obj.Top = nTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function

    Private Function AddNewNumericUpDown(ByVal lnLeft As Integer, ByVal lnTop As Integer) As NumericUpDown
        Dim Obj As NumericUpDown = New NumericUpDown
        Me.Controls.Add(Obj)

        Obj.Left = lnLeft
        Obj.Top = lnTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function

    Private Function AddNewComboBox(ByVal lnLeft As Integer, ByVal lnTop As Integer) As ComboBox
        Dim Obj As ComboBox = New ComboBox
        Me.Controls.Add(Obj)

        Obj.Left = lnLeft
        Obj.Top = lnTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function

    Private Function AddNewBtPageFirst(ByVal lnLeft As Integer, ByVal lnTop As Integer) As BtPageFirst
        Dim Obj As BtPageFirst = New BtPageFirst
        Me.Controls.Add(Obj)

        Obj.Left = lnLeft
        Obj.Top = lnTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function

    Private Function AddNewBtPagePrev(ByVal lnLeft As Integer, ByVal lnTop As Integer) As BtPagePrev
        Dim Obj As BtPagePrev = New BtPagePrev
        Me.Controls.Add(Obj)

        Obj.Left = lnLeft
        Obj.Top = lnTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function

    Private Function AddNewBtPageNext(ByVal lnLeft As Integer, ByVal lnTop As Integer) As BtPageNext
        Dim Obj As BtPageNext = New BtPageNext
        Me.Controls.Add(Obj)

        Obj.Left = lnLeft
        Obj.Top = lnTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function

    Private Function AddNewBtPageLast(ByVal lnLeft As Integer, ByVal lnTop As Integer) As BtPageLast
        Dim Obj As BtPageLast = New BtPageLast
        Me.Controls.Add(Obj)

        Obj.Left = lnLeft
        Obj.Top = lnTop
        Obj.Visible = True
        Obj.Enabled = True

        Return Obj
    End Function
End Class
