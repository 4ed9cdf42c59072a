''' <summary>
''' Keeps one shared set of GDI+ pens and a single solid brush, created once with the object so
''' painting code can reuse them instead of building new ones on every paint. Field initializers fix
''' each pen's color and width, and the constructor then adds the dash style and round line caps.
''' Callers read the public fields directly and must stop using them once Dispose has run, because
''' Dispose releases every pen and the brush and clears each field to Nothing.
''' </summary>
Public Class bsPens
    Implements IDisposable


    ''' <summary>
    ''' Pens taking their color from SystemColors; several share a color but are separate objects,
    ''' so one can be restyled or disposed without touching the others.
    ''' </summary>
    Public PnSystemColorsControl As New Pen(SystemColors.Control)
    Public PnDataGridTableStyleGridLineColor As New Pen(SystemColors.Control)
    Public PnDataGridTableStyleSelectionBackColor As New Pen(SystemColors.ActiveCaption)
    Public PnControlLightLight As New Pen(SystemColors.ControlLightLight)
    Public PnControlDark As New Pen(SystemColors.ControlDark)
    Public PnBorderHighlightPressedColor As New Pen(SystemColors.ControlLightLight)
    Public PnBorderHighlightColor As New Pen(SystemColors.ControlLightLight)
    Public PnShadowColor As New Pen(SystemColors.ControlDark)
    Public PnHighlightColor As New Pen(SystemColors.ControlLightLight)

    ''' <summary>
    ''' Blue pen for preview rules; its light blue partner is made dotted in New.
    ''' </summary>
    Public PnFrPreviewRules As New Pen(Color.Blue, 1)
    Public PnFrPreviewRules2 As New Pen(Color.LightBlue, 1)

    Public PnAqua As New Pen(Color.Aqua)
    Public PnRed As New Pen(Color.Red)
    Public PnBlue As New Pen(Color.Blue)
    Public PnBlack As New Pen(Color.Black)
    ''' <summary>
    ''' The 3 and 5 pixel black and gray pens get round start and end caps in New, so thick line
    ''' ends come out rounded instead of cut square.
    ''' </summary>
    Public PnBlack3 As New Pen(Color.Black, 3)
    Public PnBlack5 As New Pen(Color.Black, 5)
    Public PnWhite As New Pen(Color.White)
    Public PnGray As New Pen(Color.Gray)
    Public PnGray3 As New Pen(Color.Gray, 3)
    Public PnGray5 As New Pen(Color.Gray, 5)
    Public PnLightGray As New Pen(Color.LightGray)

    ''' <summary>
    ''' Fixed ARGB colors with alpha &amp;HFF, so these borders are fully opaque and do not follow
    ''' the system color scheme.
    ''' </summary>
    Public PnControlBorder As New Pen(Color.FromArgb(&HFF, &H7F, &H9D, &HB9), 1)
    Public PnControlBorderDisabled As New Pen(Color.FromArgb(&HFF, &HC9, &HC7, &HBA), 1)
    Public PnScrollBar As New Pen(SystemColors.ScrollBar)

    Public PnChLine1 As New Pen(Color.FromArgb(&HFF, &HAC, &HA8, &H99), 1)
    Public PnChLine2 As New Pen(Color.FromArgb(&HFF, &H71, &H6F, &H64), 1)
    Public PnChLine3 As New Pen(Color.FromArgb(&HFF, &HF1, &HEF, &HE2), 1)
    Public PnChLine4 As New Pen(Color.White)

    ''' <summary>
    ''' Opaque black built from ARGB components at width 2, where PnBlack uses the default width of
    ''' 1.
    ''' </summary>
    Public PnBlack2 As New Pen(Color.FromArgb(&HFF, 0, 0, 0), 2)

    ''' <summary>
    ''' Declared as Brush, so callers see only the base type; it is the one member Dispose checks
    ''' for Nothing before releasing.
    ''' </summary>
    Public BrButtonDisabledText As Brush = New SolidBrush(Color.FromArgb(&HFF, &HAC, &HA8, &H99))

    Public Sub New()
        ' DashStyle and line caps are set here because the Pen constructors above take only a
        ' color and a width.
        PnFrPreviewRules2.DashStyle = Drawing2D.DashStyle.Dot
        PnGray3.StartCap = Drawing2D.LineCap.Round
        PnGray3.EndCap = Drawing2D.LineCap.Round
        PnGray5.StartCap = Drawing2D.LineCap.Round
        PnGray5.EndCap = Drawing2D.LineCap.Round
        PnBlack3.StartCap = Drawing2D.LineCap.Round
        PnBlack3.EndCap = Drawing2D.LineCap.Round
        PnBlack5.StartCap = Drawing2D.LineCap.Round
        PnBlack5.EndCap = Drawing2D.LineCap.Round
    End Sub


#Region " IDisposable object "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' NOTE: Leave out the finalizer altogether if this class doesn't 
    ' own unmanaged resources itself, but leave the other methods
    ' exactly as they are. 

    Private disposedValue As Boolean

    ''' <summary>
    ''' Does nothing unless disposing is True, and a second call does nothing because disposedValue
    ''' is set before any pen is released.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If disposing AndAlso Not Me.disposedValue Then
            Me.disposedValue = True

            Me.PnSystemColorsControl.Dispose()

            ' Each pen is disposed and its field cleared, so any use after Dispose raises
            ' NullReferenceException instead of drawing with a released pen.
            Me.PnSystemColorsControl = Nothing
            Me.PnDataGridTableStyleGridLineColor.Dispose()
            Me.PnDataGridTableStyleGridLineColor = Nothing
            Me.PnDataGridTableStyleSelectionBackColor.Dispose()
            Me.PnDataGridTableStyleSelectionBackColor = Nothing
            Me.PnControlLightLight.Dispose()
            Me.PnControlLightLight = Nothing
            Me.PnControlDark.Dispose()
            Me.PnControlDark = Nothing
            Me.PnBorderHighlightPressedColor.Dispose()
            Me.PnBorderHighlightPressedColor = Nothing
            Me.PnBorderHighlightColor.Dispose()
            Me.PnBorderHighlightColor = Nothing
            Me.PnShadowColor.Dispose()
            Me.PnShadowColor = Nothing
            Me.PnHighlightColor.Dispose()
            Me.PnHighlightColor = Nothing

            Me.PnFrPreviewRules.Dispose()
            Me.PnFrPreviewRules = Nothing
            Me.PnFrPreviewRules2.Dispose()
            Me.PnFrPreviewRules2 = Nothing

            Me.PnAqua.Dispose()
            Me.PnAqua = Nothing
            Me.PnRed.Dispose()
            Me.PnRed = Nothing
            Me.PnBlue.Dispose()
            Me.PnBlue = Nothing
            Me.PnBlack.Dispose()
            Me.PnBlack = Nothing
            Me.PnBlack3.Dispose()
            Me.PnBlack3 = Nothing
            Me.PnBlack5.Dispose()
            Me.PnBlack5 = Nothing
            Me.PnWhite.Dispose()
            Me.PnWhite = Nothing
            Me.PnGray.Dispose()
            Me.PnGray = Nothing
            Me.PnGray3.Dispose()
            Me.PnGray3 = Nothing
            Me.PnGray5.Dispose()
            Me.PnGray5 = Nothing
            Me.PnLightGray.Dispose()
            Me.PnLightGray = Nothing

            Me.PnControlBorder.Dispose()
            Me.PnControlBorder = Nothing
            Me.PnControlBorderDisabled.Dispose()
            Me.PnControlBorderDisabled = Nothing
            Me.PnScrollBar.Dispose()
            Me.PnScrollBar = Nothing

            Me.PnChLine1.Dispose()
            Me.PnChLine1 = Nothing
            Me.PnChLine2.Dispose()
            Me.PnChLine2 = Nothing
            Me.PnChLine3.Dispose()
            Me.PnChLine3 = Nothing
            Me.PnChLine4.Dispose()
            Me.PnChLine4 = Nothing

            Me.PnBlack2.Dispose()
            Me.PnBlack2 = Nothing

            ' The Nothing check means a caller that already cleared this field does not cause an
            ' exception here.
            If Me.BrButtonDisabledText IsNot Nothing Then
                Me.BrButtonDisabledText.Dispose()
                Me.BrButtonDisabledText = Nothing
            End If

        End If

    End Sub

#End Region


End Class
