' Stand-in for Shorty.Windows.Forms.NumericTextBox, an outside control that no registry serves.
' A TextBox whose NumericValue reads and writes its text as a number, with the settings the
' contact form's designer sets.
Imports System.Globalization

Namespace Shorty.Windows.Forms

    Public Class NumericTextBox
        Inherits TextBox

        Public Property AllowNegative As Boolean
        Public Property NumericPrecision As Integer = 18
        Public Property NumericScaleOnFocus As Integer
        Public Property NumericScaleOnLostFocus As Integer
        Public Property ShowGrouping As Boolean
        Public Property ZeroIsValid As Boolean = True

        ' The text as a number rounded to NumericScaleOnLostFocus places; text that is no number
        ' reads as 0.
        Public Property NumericValue As Decimal
            Get
                Dim d As Decimal
                If Decimal.TryParse(Text, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then
                    Return Math.Round(d, NumericScaleOnLostFocus)
                End If
                Return 0D
            End Get
            Set(ByVal value As Decimal)
                Text = value.ToString(If(ShowGrouping, "N", "F") & NumericScaleOnLostFocus.ToString, CultureInfo.CurrentCulture)
            End Set
        End Property

        ' Only digits, the decimal separator (when decimals are allowed) and the minus sign (when
        ' negatives are allowed) are typed in.
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            Dim nf As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
            Dim key As String = e.KeyChar.ToString
            If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) _
                    OrElse (NumericScaleOnFocus > 0 AndAlso key = nf.NumberDecimalSeparator) _
                    OrElse (AllowNegative AndAlso key = nf.NegativeSign)) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            NumericValue = NumericValue
            MyBase.OnLostFocus(e)
        End Sub

    End Class

End Namespace
