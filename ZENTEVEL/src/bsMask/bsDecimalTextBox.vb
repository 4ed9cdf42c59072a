Namespace bsMask
   Public Class bsDecimalTextBox
      Inherits bsMaskedTextBox

      Public Overloads Property InputMask() As String
         Get
            Return Me.cFormat
         End Get
         Set(ByVal InputMask As String)
            Me.cFormat = InputMask
            Me.oMask = New bsMask(InputMask)
            Me.oMask.OverWriteMode = False
            Me.oMask.ClearTextOnEnterDelimiter = True
            Me.oMask.AllowUnaryMinus = True
         End Set
      End Property

      Private _value As Decimal
      Private __dOldValue As Decimal

      Public Overloads Property Value() As Decimal
         Get
            Return Me._value
         End Get
         Set(ByVal Value As Decimal)
            Me._value = Value
            Me.__dOldValue = Value

            Dim Number As New System.Double
            Number = Decimal.ToDouble(Value)

            ' Example with "###0.00": 12.5 renders as "12.50", padded left to seven characters to
            ' fill the right-aligned box.
            Me.Text = Value.ToString(Me.InputMask).PadLeft(Me.InputMask.Length)
         End Set
      End Property

      Public Sub New()
         Me.InputMask = "###0.00"
         Me.oMask.OverWriteMode = False
         Me.oMask.ClearTextOnEnterDelimiter = True
         Me.oMask.AllowUnaryMinus = True
         Me.Value = Decimal.Zero
         Me.TextAlign = HorizontalAlignment.Right
      End Sub 'New

      Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
         Try
            Dim dValue As Decimal
            Dim lintIndex As Integer
            Dim strNumber As String = ""

            For lintIndex = 0 To Me.Text.Length - 1
               If Char.IsWhiteSpace(Me.Text.Chars(lintIndex)) Then Continue For
               strNumber &= Me.Text.Chars(lintIndex)
            Next

            dValue = Decimal.Parse(strNumber) ' "1345.13"

            If Me.__dOldValue = dValue Then
               Return
            End If

            Me.Value = dValue
            Me.RaiseEvent_ValueChanged()

         Catch ex As Exception
            ' Reassigning the current value redraws it over the rejected text, and ValueChanged is
            ' still raised. Validating is never cancelled.
            Me.Value = Me.Value
            Me.RaiseEvent_ValueChanged()
         Finally
            Me.RaiseEvent_Validating(e)
         End Try

      End Sub

   End Class


End Namespace
