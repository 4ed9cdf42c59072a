' A combo box that paints its background with Main.ColorMandatoriField while its text is blank and
' either IsMandatory or IsGreenEmptyAlways is set; otherwise it shows a saved color. That color is
' captured from BackColor when one of the flags is first switched on while both are off, so
' BackColor should be set before then. The saved color is shown while the list is open, and the
' highlight is rechecked when the list closes or the selection changes.
Option Strict On

Imports OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Public Class bsComboBox
    Inherits System.Windows.Forms.ComboBox



#Region "Polja , property"

    Dim _IsMandatory As Boolean = False
    Dim _IsGreenEmptyAlways As Boolean = False

    ''' <summary>
    ''' The color used when no highlight applies; until a flag is first switched on, it holds the
    ''' default Color value.
    ''' </summary>
    Private BackColorNoMandatory As Color

    Public Property IsMandatory() As Boolean
        Get
            Return _IsMandatory
        End Get
        Set(ByVal Value As Boolean)
            ' Capturing only when both flags are off keeps the highlight color from being saved as
            ' the normal color.
            If Value = True AndAlso _IsMandatory = False AndAlso _IsGreenEmptyAlways = False Then
                BackColorNoMandatory = BackColor
            End If
            _IsMandatory = Value
            RefreshBackColor()
        End Set
    End Property

    Public Property IsGreenEmptyAlways() As Boolean
        Get
            Return _IsGreenEmptyAlways
        End Get
        Set(ByVal Value As Boolean)
            If Value = True AndAlso _IsMandatory = False And _IsGreenEmptyAlways = False Then
                BackColorNoMandatory = BackColor
            End If
            _IsGreenEmptyAlways = Value
            RefreshBackColor()
        End Set
    End Property

#End Region

#Region "Events"


    Public Sub RefreshBackColor()
        If IsMandatory = True Then
            If Me.Text.Trim = "" Then
                BackColor = Main.ColorMandatoriField
            Else
                BackColor = BackColorNoMandatory
            End If
        ElseIf Me.IsGreenEmptyAlways Then
            If Me.Text.Trim = "" Then
                BackColor = Main.ColorMandatoriField
            Else
                BackColor = BackColorNoMandatory
            End If
        Else
            BackColor = BackColorNoMandatory
        End If
    End Sub

    Private Sub bsComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown
        ' Shows the normal color while the list is open.
        If IsMandatory = True Or IsGreenEmptyAlways Then
            BackColor = BackColorNoMandatory
        End If
    End Sub

    Private Sub bsComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDownClosed
        If IsMandatory = True Or IsGreenEmptyAlways Then
            RefreshBackColor()
        End If
    End Sub

    Private Sub bsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        If IsMandatory = True Or IsGreenEmptyAlways Then
            RefreshBackColor()
        End If
    End Sub

#End Region


End Class
