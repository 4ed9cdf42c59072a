' Edits a date through the "##/##/####" mask and keeps a DateTime Value, with
' bsTimeTextBox.EMPTYDATE standing for a blank box shown as the empty mask. Keystrokes go through
' the base class's mask handling. On Validating the typed text is split on "/", missing parts are
' filled from today, two-digit years are widened using YearRollover, and the result is parsed with
' en-US rules. A parsed date that differs from the last committed one becomes the new Value and
' raises ValueChanged. Unparsable text shows a message and cancels the focus change. IsMandatory
' and IsGreenEmptyAlways paint the box while it is blank.
Imports System.ComponentModel
Imports System.Globalization

Namespace bsMask
    Public Class bsDateTextBox
        Inherits bsMaskedTextBox

        '********************************************
        'A Masked textbox class subclassed from TextBox that displays the entered text
        'according to the specified mask. Deriving from masked textbox allows the masked
        'textbox to have same behavior as Textbox.
        '   "##/##/####" -"  /  /    "
        '********************************************

        Private _Value As DateTime   'If _dSelectedDate = NULL Then [  /  /    ]

        ''' <summary>
        ''' Upper bound for reading two-digit years as 20xx. A year y becomes 2000+y when 2000+y is
        ''' below this value, otherwise 1900+y when y is at most 100. It is also given to the parser
        ''' as TwoDigitYearMax.
        ''' </summary>
        Private _YearRollover As Integer = 2030
        ''' <summary>
        ''' Last committed date, written on every Value set. OnValidating compares the parsed date
        ''' with it to decide whether anything changed.
        ''' </summary>
        Private __dOldValue As DateTime

        ' BS_ENTRY = [0,1,3]
        ' 0; Can not be empty
        ' 1; Solo una vez -(Se activa Pasa a 3)
        ' 2; Si Puede repetir
        ' 3; Permanentemente en verde (Empty permited BS_ENAPP = ('0','1','2'))
        Private _IsMandatory As Boolean = False    'If BS_ENTRY = 0; Can not be empty
        Private _IsGreenEmptyAlways As Boolean = False
        ''' <summary>
        ''' Colour to restore when the box is not painted as mandatory. It is captured from
        ''' BackColor when one of the two colour modes is first switched on, and until then keeps
        ''' the default Color value.
        ''' </summary>
        Private BackColorNoMandatory As System.Drawing.Color

        Public Property IsMandatory() As Boolean
            Get
                Return Me._IsMandatory
            End Get
            Set(ByVal Value As Boolean)
                ' The colour is captured only when switching from not mandatory to mandatory while
                ' green-empty mode is off. A later set while either mode is on would otherwise store
                ' the mandatory colour as the colour to restore.
                If Value = True AndAlso Me._IsMandatory = False AndAlso Me._IsGreenEmptyAlways = False Then
                    'Si Esta cambiando a obligatorio
                    'entonces preservar el valor anterior de backcolor
                    '        (Solo 1ra Vez)
                    Me.BackColorNoMandatory = Me.BackColor
                End If
                Me._IsMandatory = Value
                ' Every set repaints, so turning a mode off puts the saved colour back at once.
                RefreshBackColor()
            End Set
        End Property
        Public Property IsGreenEmptyAlways() As Boolean
            Get
                Return Me._IsGreenEmptyAlways
            End Get
            Set(ByVal Value As Boolean)
                ' Same capture rule as IsMandatory: the colour is saved only when green-empty mode
                ' turns on while both modes are off, so the saved colour is never the mandatory
                ' one.
                If Value = True AndAlso (Me._IsMandatory = False And Me._IsGreenEmptyAlways = False) Then
                    'Si Esta cambiando a obligatorio
                    'entonces preservar el valor anterior de backcolor
                    '        (Solo 1ra Vez)
                    Me.BackColorNoMandatory = Me.BackColor
                End If
                Me._IsGreenEmptyAlways = Value
                RefreshBackColor()
            End Set
        End Property
        ''' <summary>
        ''' Paints the mandatory colour when either mode is on and the box is blank. "/  /" is what
        ''' the empty mask "  /  /    " leaves after Trim. Any other case restores the saved colour,
        ''' and both modes give the same result here.
        ''' </summary>
        Public Sub RefreshBackColor()
            If Me.IsMandatory Then
                If Me.Text.Trim = "" Then
                    Me.BackColor = Main.ColorMandatoriField
                ElseIf Me.Text.Trim = "/  /" Then
                    Me.BackColor = Main.ColorMandatoriField
                Else
                    'Restablecer el valor anterior del BackColor
                    Me.BackColor = Me.BackColorNoMandatory
                End If
            Else
                If Me.IsGreenEmptyAlways Then
                    If Me.Text.Trim = "" Then
                        Me.BackColor = Main.ColorMandatoriField
                    ElseIf Me.Text.Trim = "/  /" Then
                        Me.BackColor = Main.ColorMandatoriField
                    Else
                        Me.BackColor = Me.BackColorNoMandatory
                    End If
                Else
                    Me.BackColor = Me.BackColorNoMandatory
                End If
            End If
        End Sub

        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Overloads ReadOnly Property InputMask() As String    'Read Only
            Get
                Return MyBase.InputMask
            End Get
        End Property

        Public Overloads Property Value() As Date
            Get
                Return _Value
            End Get
            Set(ByVal Value As Date)
                ' Both fields change together, so a date set from code counts as unchanged on the
                ' next validation if the user leaves it alone.
                Me._Value = Value
                Me.__dOldValue = Value
                If Me._Value = bsTimeTextBox.EMPTYDATE Then
                    Me.Text = "  /  /    "
                Else
                    ' The invariant culture keeps "/" as the separator whatever the machine's
                    ' culture, which matches the mask; for example, 5 March 2006 shows as
                    ' "05/03/2006".
                    Me.Text = Value.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
                End If
                ' Without a colour mode, the current BackColor is left untouched.
                If Me.IsMandatory Or Me.IsGreenEmptyAlways Then
                    Me.RefreshBackColor()
                End If
            End Set
        End Property
        '************************************* 

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property YearRollover() As Integer
            Get
                Return _YearRollover
            End Get
            Set(ByVal Value As Integer)
                _YearRollover = Value
            End Set
        End Property

        Public Sub New()
            Me.IsTxDate = True
            ' The base InputMask setter builds a new mask object, so it must run before the option
            ' below; otherwise the option would land on a discarded object.
            MyBase.InputMask = "##/##/####"
            Me.oMask.OverWriteMode = True
            ' Renders the empty mask and sets the old value to the blank sentinel.
            Me.Value = bsTimeTextBox.EMPTYDATE

        End Sub
        ''' <summary>
        ''' Each path raises the base Validating once. The blank and unchanged cases return right
        ''' after raising it, and the others fall through to the end.
        ''' </summary>
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            Dim dValueFecha As Date
            Dim lintIndexBar1 As Integer
            Dim Parser As CultureInfo
            Dim lintYear As Integer
            Dim lstrMonth As String = "  "
            Dim lstrDay As String = "  "
            Dim lstrYear As String = "    "
            Dim lstrSeparator As String = "/"
            Dim lstrRemaining As String


            Dim lstrInputTextDate As String
            lstrInputTextDate = Me.Text.Trim
            ' Blank box: commits EMPTYDATE without raising ValueChanged and never cancels.
            If lstrInputTextDate = "/  /" Then
                e.Cancel = False
                Me.Value = bsTimeTextBox.EMPTYDATE
                Me.RaiseEvent_Validating(e)
                Return
            End If

            Try
                lstrRemaining = lstrInputTextDate
                ' MM"/"dd"/"yyyy[/"dd]        2+'/'+2+['/'+4]  "05/03/2006" "05/03"

                Parser = New CultureInfo("en-US", True)

                Parser.Calendar.TwoDigitYearMax = Me._YearRollover


                ' MM/dd/yyyy
                lintIndexBar1 = lstrRemaining.IndexOf("/")
                ' Splits the trimmed text at the first "/" into month and remainder, then at the
                ' next "/" into day and year. For example, "05/03/06" gives "05", "03" and "06".
                ' Text with no "/" at all becomes today's date.
                If lintIndexBar1 > -1 Then
                    lstrMonth = lstrRemaining.Substring(0, lintIndexBar1)
                    If lstrRemaining.Length = lintIndexBar1 Then
                        lstrRemaining = ""
                    Else
                        lstrRemaining = lstrRemaining.Substring(lintIndexBar1 + 1)

                        lintIndexBar1 = lstrRemaining.IndexOf("/")
                        If lintIndexBar1 > -1 Then
                            lstrDay = lstrRemaining.Substring(0, lintIndexBar1)
                            If lstrRemaining.Length = lintIndexBar1 Then
                                lstrRemaining = ""
                                lstrYear = Date.Today.Date.Year.ToString("D04")
                            Else
                                lstrYear = lstrRemaining.Substring(lintIndexBar1 + 1)
                            End If
                        Else
                            ' With only one "/", as in "05/03", the text after it is dropped: the
                            ' day becomes today's day and the year becomes today's year at the
                            ' blank-year check.
                            lstrDay = Date.Today.Date.Day.ToString("D02")
                        End If
                    End If
                Else
                    lstrMonth = Date.Today.Date.Month.ToString("D02")
                End If

                'evaluar los casos parcial ["dd]
                If lstrMonth.Trim = "" Then lstrMonth = Date.Today.Date.Month.ToString("D02")
                If lstrDay.Trim = "" Then lstrDay = Date.Today.Date.Day.ToString("D02")
                If lstrYear.Trim = "" Then lstrYear = Date.Today.Year.ToString("D04")

                Try
                    ' Spaces left by a partly typed year are dropped first, so "20  " becomes
                    ' "20".
                    lstrYear = lstrYear.Replace(" ", "")
                    lintYear = System.Int32.Parse(lstrYear)

                    ' With YearRollover 2030: "20" gives 2020, "45" gives 2045, which is not below
                    ' 2030, so 1945, and "2006" passes both tests unchanged. A year that fails to
                    ' parse is kept as typed and left for Date.Parse to reject.
                    If lintYear + 2000 < Me._YearRollover Then
                        lintYear = 2000 + lintYear
                    ElseIf lintYear <= 100 Then
                        lintYear = 1900 + lintYear
                    End If
                    lstrYear = lintYear.ToString("D04")
                Catch ex As Exception
                End Try

                '[Feb/29/2000]
                Me.Text = lstrMonth & lstrSeparator & lstrDay & lstrSeparator & lstrYear

                dValueFecha = Date.Parse(Me.Text, Parser)
                ' When the result equals the last committed date, the rebuilt text stays and no
                ' ValueChanged is raised.
                If Me.__dOldValue = dValueFecha Then
                    Me.RaiseEvent_Validating(e)
                    Return
                End If
                ' Setting Value reformats the text to MM/dd/yyyy and updates the old value before
                ' listeners are told.
                Me.Value = dValueFecha
                Me.RaiseEvent_ValueChanged()

            Catch ex As Exception
                If lstrInputTextDate.Trim <> "/  /" Then
                    MsgBox("Invalid date: " & lstrInputTextDate, MsgBoxStyle.Exclamation, Main.C_ZENTEVEL)
                    ' Cancelling keeps focus in the box until the text forms a valid date.
                    e.Cancel = True
                Else
                    e.Cancel = False
                End If
            End Try
            Me.RaiseEvent_Validating(e)

        End Sub

    End Class


End Namespace
