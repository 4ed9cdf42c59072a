Option Strict On
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Holds shared fonts created once in New. The owner calls Dispose to release the fonts it frees.
''' </summary>
Public Class bsFonts
    Implements IDisposable

    ''' <summary>
    ''' Public, writable fields that callers read directly. A font that outside code assigns to one
    ''' of them replaces the instance created in New. Dispose later releases whichever instance the
    ''' field holds at that moment.
    ''' </summary>
    Public FnMsTrebuchet8, FnMsTrebuchet8Bold As Font
    Public FnMsTrebuchet10Bold, FnMsTrebuchet10 As Font
    Public FnMsTrebuchet10Bold_UnderLine As Font
    Public FnMsTrebuchet16Bold As Font
    Public FnArial8, FnArial8Bold As Font
    Public FnArial825 As Font
    Public FnArial10 As Font
    Public FnArial10Bold As Font
    Public FnArial16Bold As Font
    Public FnCourier8Bold As Font
    Public FnCourier9 As Font
    Public FnCourier10, FnCourier10Bold As Font
    Public FnCourier12, FnCourier12Bold As Font
    Public FnCourier16Bold As Font
    Public FnMsSansSerif675 As Font
    Public FnMsSansSerif825 As Font
    Public FnMsSansSerif825Bold As Font
    Public FnTahoma825 As Font
    Public FnTimesNewRoman12 As Font
    Public FnWingdings14Bold As Font

    ''' <summary>
    ''' These three fonts use the family and size of Control.DefaultFont instead of a fixed name.
    ''' They do not go through GetNewFont, so an exception from their construction leaves New.
    ''' </summary>
    Public FnCombo, FnComboBold, FnComboCrossed As Font

    ''' <summary>
    ''' Builds every font once, and the fonts stay valid until Dispose is called. The fixed-name
    ''' fonts are created through GetNewFont, which substitutes Arial 8 regular on failure. So a
    ''' missing style or family makes that field hold the fallback rather than the requested font.
    ''' </summary>
    Public Sub New()
        ' Every field goes through GetNewFont, so each one is non-null after New even if a family
        ' cannot be created.
        FnMsTrebuchet8 = GetNewFont("Trebuchet MS", 8, FontStyle.Regular)
        ' Integer sizes such as 8 widen to Single for the constructor, which measures in points by
        ' default.
        FnMsTrebuchet8Bold = GetNewFont("Trebuchet MS", 8, FontStyle.Bold)

        FnMsTrebuchet10Bold = GetNewFont("Trebuchet MS", 10, FontStyle.Bold)
        FnMsTrebuchet10 = GetNewFont("Trebuchet MS", 10, FontStyle.Regular)

        ' FontStyle is a flags enum, so Or combines styles: Bold (1) Or Underline (4) gives 5, a
        ' font that is both bold and underlined.
        FnMsTrebuchet10Bold_UnderLine = GetNewFont("Trebuchet MS", 10, FontStyle.Bold Or FontStyle.Underline)

        FnMsTrebuchet16Bold = GetNewFont("Trebuchet MS", 16, FontStyle.Bold)


        FnArial8 = GetNewFont("Arial", 8, FontStyle.Regular)
        FnArial8Bold = GetNewFont("Arial", 8, FontStyle.Bold)
        ' 8.25! is a Single literal. 8.25 pt is the size of Control.DefaultFont.
        FnArial825 = GetNewFont("Arial", 8.25!, FontStyle.Regular)
        FnArial10 = GetNewFont("Arial", 10, FontStyle.Regular)
        FnArial10Bold = GetNewFont("Arial", 10, FontStyle.Bold)
        FnArial16Bold = GetNewFont("Arial", 16, FontStyle.Bold)

        FnCourier8Bold = GetNewFont("Courier New", 8, FontStyle.Bold)
        FnCourier9 = GetNewFont("Courier New", 9, FontStyle.Regular)
        FnCourier10 = GetNewFont("Courier New", 10, FontStyle.Regular)
        FnCourier10Bold = GetNewFont("Courier New", 10, FontStyle.Bold)
        FnCourier12 = GetNewFont("Courier New", 12, FontStyle.Regular)
        FnCourier12Bold = GetNewFont("Courier New", 12, FontStyle.Bold)
        FnCourier16Bold = GetNewFont("Courier New", 16, FontStyle.Bold)

        ' 6.75! is a Single literal, like the 8.25! sizes nearby.
        FnMsSansSerif675 = GetNewFont("Ms Sans Serif", 6.75!, FontStyle.Regular)
        FnMsSansSerif825 = GetNewFont("Ms Sans Serif", 8.25!, FontStyle.Regular)
        FnMsSansSerif825Bold = GetNewFont("Ms Sans Serif", 8.25!, FontStyle.Bold)

        FnTahoma825 = GetNewFont("Tahoma", 8.25!, FontStyle.Regular)

        FnTimesNewRoman12 = GetNewFont("Times New Roman", 12, FontStyle.Regular)

        ' A symbol family requested in bold. If the constructor rejects this family and style,
        ' this field receives the Arial 8 fallback instead.
        FnWingdings14Bold = GetNewFont("Wingdings", 14, FontStyle.Bold)


        ' The combo fonts follow Control.DefaultFont's family and size rather than a fixed name.
        FnCombo = New Font(Control.DefaultFont.FontFamily, Control.DefaultFont.Size, FontStyle.Regular)
        ' Built from FnCombo, so FnCombo must be assigned first.
        FnComboBold = New Font(FnCombo.FontFamily, FnCombo.Size, FontStyle.Bold)
        ' Built from Control.DefaultFont directly, not from FnCombo, so it does not depend on
        ' assignment order as FnComboBold does. Strikeout has the flag value 8.
        FnComboCrossed = New Font(Control.DefaultFont.FontFamily, Control.DefaultFont.Size, FontStyle.Strikeout)
    End Sub

    ''' <summary>
    ''' If the Font constructor throws, the error is shown with code Er390 and Arial 8 regular is
    ''' returned instead. The caller therefore always gets a usable font.
    ''' </summary>
    Private Function GetNewFont(ByVal FontName As String, ByVal FontSize As Single, ByVal FontSt As FontStyle) As Font
        ' Starts as Nothing, but both the Try path and the Catch path assign it before the Return.
        Dim NewFont As Font = Nothing
        Try
            ' The Font constructor throws an exception here when the family cannot supply the
            ' requested style. That sends control to the Catch block.
            NewFont = New Font(FontName, FontSize, FontSt)
        Catch ex As Exception
            ' vbCr separates the Er390 code from ex.ToString, which carries the exception type,
            ' message and stack trace.
            ShowError("Er390:" & vbCr & ex.ToString)
            ' The fallback ignores all three requested arguments. Bold, underline or a larger size
            ' are all lost, and the caller cannot tell from the result that a substitution
            ' happened.
            NewFont = New Font("Arial", 8, FontStyle.Regular)
        End Try
        ' The returned font belongs to the caller, which in this class is always one of the public
        ' fields that Dispose releases.
        Return NewFont
    End Function

    ''' <summary>
    ''' Overloads is needed because the Boolean Dispose shares the name. This public entry point is
    ''' the one IDisposable callers and Using blocks reach.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' True selects the branch that releases all fonts. Passing False would skip every release,
        ' because each one sits inside the disposing check.
        Dispose(True)
        GC.SuppressFinalize(Me)        ' GC должен пропустить Финализацию ресурса
    End Sub

    ''' <summary>
    ''' Overridable, so a subclass that overrides it must call this base version to have these fonts
    ''' released.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Each released font is set to Nothing after disposal, so a repeated Dispose call skips
        ' it.
        If disposing Then

            ' Not applies to the whole Is comparison, so the block runs only when the field holds
            ' a font. The check also covers a field that outside code set to Nothing before
            ' Dispose.
            If Not FnMsTrebuchet8 Is Nothing Then
                FnMsTrebuchet8.Dispose()
                FnMsTrebuchet8 = Nothing
            End If
            If Not FnMsTrebuchet8Bold Is Nothing Then
                FnMsTrebuchet8Bold.Dispose()
                FnMsTrebuchet8Bold = Nothing
            End If

            If Not FnMsTrebuchet10Bold Is Nothing Then
                FnMsTrebuchet10Bold.Dispose()
                FnMsTrebuchet10Bold = Nothing
            End If
            If Not FnMsTrebuchet10 Is Nothing Then
                FnMsTrebuchet10.Dispose()
                FnMsTrebuchet10 = Nothing
            End If

            If Not FnMsTrebuchet10Bold_UnderLine Is Nothing Then
                FnMsTrebuchet10Bold_UnderLine.Dispose()
                FnMsTrebuchet10Bold_UnderLine = Nothing
            End If

            If Not FnMsTrebuchet16Bold Is Nothing Then
                FnMsTrebuchet16Bold.Dispose()
                FnMsTrebuchet16Bold = Nothing
            End If

            If Not FnArial8 Is Nothing Then
                FnArial8.Dispose()
                FnArial8 = Nothing
            End If
            If Not FnArial8Bold Is Nothing Then
                FnArial8Bold.Dispose()
                FnArial8Bold = Nothing
            End If
            If Not FnArial825 Is Nothing Then
                FnArial825.Dispose()
                FnArial825 = Nothing
            End If
            If Not FnArial10 Is Nothing Then
                FnArial10.Dispose()
                FnArial10 = Nothing
            End If
            If Not FnArial10Bold Is Nothing Then
                FnArial10Bold.Dispose()
                FnArial10Bold = Nothing
            End If
            If Not FnArial16Bold Is Nothing Then
                FnArial16Bold.Dispose()
                FnArial16Bold = Nothing
            End If

            If Not FnCourier8Bold Is Nothing Then
                FnCourier8Bold.Dispose()
                FnCourier8Bold = Nothing
            End If
            If Not FnCourier9 Is Nothing Then
                FnCourier9.Dispose()
                FnCourier9 = Nothing
            End If
            If Not FnCourier10 Is Nothing Then
                FnCourier10.Dispose()
                FnCourier10 = Nothing
            End If
            If Not FnCourier10Bold Is Nothing Then
                FnCourier10Bold.Dispose()
                FnCourier10Bold = Nothing
            End If
            If Not FnCourier12 Is Nothing Then
                FnCourier12.Dispose()
                FnCourier12 = Nothing
            End If
            If Not FnCourier12Bold Is Nothing Then
                FnCourier12Bold.Dispose()
                FnCourier12Bold = Nothing
            End If
            If Not FnCourier16Bold Is Nothing Then
                FnCourier16Bold.Dispose()
                FnCourier16Bold = Nothing
            End If

            If Not FnMsSansSerif675 Is Nothing Then
                FnMsSansSerif675.Dispose()
                FnMsSansSerif675 = Nothing
            End If
            If Not FnMsSansSerif825 Is Nothing Then
                FnMsSansSerif825.Dispose()
                FnMsSansSerif825 = Nothing
            End If
            If Not FnMsSansSerif825Bold Is Nothing Then
                FnMsSansSerif825Bold.Dispose()
                FnMsSansSerif825Bold = Nothing
            End If
            If Not FnTahoma825 Is Nothing Then
                FnTahoma825.Dispose()
                FnTahoma825 = Nothing
            End If

            If Not FnTimesNewRoman12 Is Nothing Then
                FnTimesNewRoman12.Dispose()
                FnTimesNewRoman12 = Nothing
            End If

            If Not FnWingdings14Bold Is Nothing Then
                FnWingdings14Bold.Dispose()
                FnWingdings14Bold = Nothing
            End If

            ' The combo fonts are released last. FnComboBold was derived from FnCombo's family and
            ' size but is a separate Font object, so each needs its own Dispose.
            If Not FnCombo Is Nothing Then
                FnCombo.Dispose()
                FnCombo = Nothing
            End If
            If Not FnComboBold Is Nothing Then
                FnComboBold.Dispose()
                FnComboBold = Nothing
            End If
            If Not FnComboCrossed Is Nothing Then
                FnComboCrossed.Dispose()
                FnComboCrossed = Nothing
            End If
        End If
    End Sub

End Class
