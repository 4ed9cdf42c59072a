' Edits a time of day as four digits ("HHmm") and keeps a DateTime Value. EMPTYDATE, midnight on 1
' January 1900, is the blank sentinel that bsDateTextBox also uses. On Validating the text is
' parsed exactly. A different hour or minute becomes Value and raises ValueChanged, while
' unparsable text makes the box blank.
Imports System.ComponentModel

Namespace bsMask
Public Class bsTimeTextBox
    Inherits bsMaskedTextBox

    Public Const EMPTYDATE As DateTime = #1/1/1900#

    Private _value As DateTime   'If _dSelectedDate = NULL Then [  :    ]

    Private _timeformat As TimeFormats
    Private __dOldValue As DateTime

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property InputMask() As String    'Read Only
        Get
            Return MyBase.InputMask
        End Get
    End Property

    '
    '"##:## XX" -"  :    "}.  AMPM
    '"####"        Military
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property TimeFormat() As TimeFormats
        Get
            Return _timeformat
        End Get
    End Property


    Public Overloads Property Value() As Date
        Get
            Return _value
        End Get
        Set(ByVal Value As Date)
            _value = Value
            Me.__dOldValue = Value
            If Me._timeformat = TimeFormats.AMPM Then
                If Me._value = bsTimeTextBox.EMPTYDATE Then
                    Me.Text = "  :    "
                Else
                    Me.Text = Value.ToString("hh:mm tt")
                End If
            Else
                If Me._value = bsTimeTextBox.EMPTYDATE Then
                    Me.Text = "    "
                Else
                    ' Example: 14:05 shows as "1405"; the date part is not displayed.
                    Me.Text = Value.ToString("HHmm")
                End If
            End If
        End Set
    End Property
    '************************************* 

    Public Sub New()
        ' The format is fixed here, before the mask and MaxLength are chosen from it.
        Me._timeformat = TimeFormats.Military

        If Me._timeformat = TimeFormats.AMPM Then
            MyBase.InputMask = "##:## XX"
            MyBase.MaxLength = 7
        Else
            MyBase.InputMask = "####"
            MyBase.MaxLength = 4
        End If

        Me.oMask.OverWriteMode = True
        ' Starts with the current time rather than blank.
        Me.Value = Date.Now

    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim dValueFecha As Date

        Try

            Dim Parser As System.Globalization.CultureInfo
            Parser = System.Globalization.CultureInfo.CurrentCulture

            If Me._timeformat = TimeFormats.AMPM Then
                dValueFecha = System.DateTime.ParseExact(Me.Text, "hh:mm tt", Parser)
            Else

                ' Three digits get a leading zero, so "930" becomes "0930", which parses as 09:30.
                If Me.Text.Trim.Length = 3 Then Me.Text = "0" & Me.Text.Trim

                dValueFecha = System.DateTime.ParseExact(Me.Text, "HHmm", Parser)

            End If

            ' Only hour and minute are compared, so the date part carried over from Date.Now is
            ' ignored. A blank previous value always counts as changed.
            If Me.__dOldValue <> bsTimeTextBox.EMPTYDATE AndAlso _
               Me.__dOldValue.Hour = dValueFecha.Hour AndAlso Me.__dOldValue.Minute = dValueFecha.Minute Then
                Return
            End If

            Me.Value = dValueFecha
            Me.RaiseEvent_ValueChanged()

        Catch ex As Exception
            ' Any parse failure, such as an empty "    ", blanks the box. ValueChanged fires only
            ' if the box held a time before, and Validating is never cancelled.
            dValueFecha = bsTimeTextBox.EMPTYDATE

            If Me.__dOldValue = dValueFecha Then
                Me.Value = dValueFecha
            Else
                Me.Value = dValueFecha
                Me.RaiseEvent_ValueChanged()
            End If

        Finally
            Me.RaiseEvent_Validating(e)
        End Try

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        ' Clicking puts the caret at the first digit so overwrite typing starts from the
        ' beginning.
        Me.SelectionStart = 0
        Me.SelectionLength = 0
        MyBase.OnClick(e)
    End Sub

End Class

End Namespace
