' Formats the millisecond part as the first 1 to 3 digits of its zero-padded three-digit form. It
' converts to and from an expression like {millisecond:digits=2;}. TryParse accepts exactly what
' ExpressionBuild writes. The parameterized constructor assigns through the Digits setter, so both
' construction paths enforce the 1 to 3 range. The default is 3 digits.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Text
Imports System.Text.RegularExpressions

Namespace Primitives
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class DateTimeFormatMillisecond
    Inherits DateTimeFormat

#Region " Fields "

    Private __Digits As Integer = 3

    Friend Const ___RegularExpression As String = _
    "^" & _
    ___ExpressionPrefix & _
    "millisecond" & _
    ___ExpressionSeparatorTitleProperties & _
    "digits" & ___ExpressionSeparatorPropertyNameValue & "(1|2|3)" & ___ExpressionSeparatorProperties & _
    ___ExpressionSuffix & _
    "$"

#End Region

#Region " Construction "

    Public Sub New()

    End Sub

    Public Sub New(ByVal _digits As Integer)
        Digits = _digits
    End Sub

#End Region

#Region " Methods "

    Public Overrides Function ExpressionBuild() As String
        Dim _return As StringBuilder = New StringBuilder(String.Empty)
        _return.Append(___ExpressionPrefix)
        _return.Append("millisecond")
        _return.Append(___ExpressionSeparatorTitleProperties)
        _return.Append("digits")
        _return.Append(___ExpressionSeparatorPropertyNameValue)
        _return.Append(Digits.ToString(System.Globalization.CultureInfo.InvariantCulture))
        _return.Append(___ExpressionSeparatorProperties)
        _return.Append(___ExpressionSuffix)
        Return _return.ToString
    End Function

    Public Overrides Function Format(ByVal _value As Date) As String
        Dim _return As String = String.Empty
        ' Pads to three digits, then keeps the first Digits characters, which truncates rather
        ' than rounds. 45 ms becomes 045, so Digits 2 gives 04 and Digits 1 gives 0; 999 ms with
        ' Digits 1 gives 9.
        _return = _value.Millisecond.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(3, "0"c).Substring(0, Digits)
        Return _return
    End Function

    ''' <summary>
    ''' The pattern only admits 1, 2 or 3, so the Substring in Format stays within the three padded
    ''' characters. Failures are caught and return False with result set to Nothing.
    ''' </summary>
    Public Overloads Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatMillisecond) As Boolean
        Dim _return As Boolean = False
        Try
            Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

            Dim _digits As Integer = Integer.Parse(Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value, System.Globalization.CultureInfo.InvariantCulture)
            _result = New DateTimeFormatMillisecond(_digits)
            _return = True

        Catch
            _result = Nothing
        End Try
        Return _return
    End Function

#End Region

#Region " Properties "

    Public Property Digits() As Integer
        Get
            Return __Digits
        End Get
        Set(ByVal _value As Integer)
            ' A value above 3 would make Substring(0, Digits) in Format reach past the
            ' three-character padded string.
            Assert.IsInRange(_value, "Digits._value", 1, 3, True)

            __Digits = _value
        End Set
    End Property

#End Region

End Class
End Namespace
