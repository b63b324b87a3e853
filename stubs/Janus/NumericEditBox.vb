' Stand-in for the Janus numeric edit box (Janus.Windows.GridEX.EditControls.NumericEditBox), built on the
' WinForms TextBox. The text is the number with DecimalDigits decimals; Value reads it back boxed as the
' ValueType (Double, Decimal, Integer, Long; BigInteger as Long). An empty text reads as 0.

Namespace Janus.Windows.GridEX.EditControls

    Public Class NumericEditBox
        Inherits TextBox

        Public Property ValueType As NumericEditValueType
        Public Property DecimalDigits As Integer

        Public Property Value As Object
            Get
                Dim d As Decimal = 0
                Decimal.TryParse(Text, NumberStyles.Number, CultureInfo.CurrentCulture, d)
                Select Case ValueType
                    Case NumericEditValueType.Double : Return CDbl(d)
                    Case NumericEditValueType.Integer : Return CInt(d)
                    Case NumericEditValueType.Decimal : Return d
                    Case Else : Return CLng(d)
                End Select
            End Get
            Set(ByVal value As Object)
                Dim d As Decimal = 0
                If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Trim(CStr(value)) <> "" Then d = CDec(value)
                Text = Math.Round(d, DecimalDigits).ToString("F" & DecimalDigits, CultureInfo.CurrentCulture)
            End Set
        End Property

        Public Property TextAlignment As TextAlignment
            Get
                Return If(TextAlign = HorizontalAlignment.Right, TextAlignment.Far, If(TextAlign = HorizontalAlignment.Center, TextAlignment.Center, TextAlignment.Near))
            End Get
            Set(ByVal value As TextAlignment)
                TextAlign = If(value = TextAlignment.Far, HorizontalAlignment.Right, If(value = TextAlignment.Center, HorizontalAlignment.Center, HorizontalAlignment.Left))
            End Set
        End Property

        ' Typing accepts digits, the minus sign and, with decimals, the decimal separator.
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "-"c AndAlso Not (DecimalDigits > 0 AndAlso sep.Contains(e.KeyChar)) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

    End Class

End Namespace
