' Renders the year of a Date using its last one to four digits, and converts that digit count to
' and from an expression string. ExpressionBuild writes Digits in the layout ___RegularExpression
' matches, and TryParse parses it back into the one-argument constructor.
Imports System.Globalization
Imports System.Text.RegularExpressions

Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Represents a year date time format.
    ''' </summary>
    <Serializable> _
<DebuggerStepThrough> _
Public NotInheritable Class DateTimeFormatYear
        Inherits DateTimeFormat

#Region "Formats"

        ''' <summary>
        ''' Only 1 to 4 digits are accepted, the same range the Digits setter asserts.
        ''' </summary>
        Friend Const ___RegularExpression As String = "^{year:digits=(1|2|3|4);}$"

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal _digits As Integer)
            MyBase.New()
            Me.Digits = _digits
        End Sub

        ''' <summary>
        ''' Defaults to the full four-digit year.
        ''' </summary>
        Private __Digits As Integer = 4

        Public Property Digits() As Integer
            Get
                Return Me.__Digits
            End Get
            Set(ByVal value As Integer)
                Assert.IsInRange(value, "Digits._value", 1, 4, True)
                Me.__Digits = value
            End Set
        End Property

        Public Overrides Function ExpressionBuild() As String
            Dim _result As Text.StringBuilder = New Text.StringBuilder(String.Empty)
            _result.Append("{"c)
            _result.Append("year")
            _result.Append(":"c)
            _result.Append("digits")
            _result.Append("="c)
            _result.Append(Me.Digits.ToString(CultureInfo.InvariantCulture))
            _result.Append(";"c)
            _result.Append("}"c)
            Return _result.ToString
        End Function

        Public Overrides Function Format(ByVal _value As Date) As String

            ' The year is zero-padded to four characters and the last Digits characters are kept.
            ' With 2 digits, 2024 gives 24; year 987 becomes 0987, giving 987 with 3 digits and 7
            ' with 1. Date years run from 1 to 9999, so the padded text is always exactly four
            ' characters.
            Dim _result As String = String.Empty

            'Get: Year part with ex. 4 digit
            _result = _value.Year.ToString(CultureInfo.InvariantCulture).PadLeft(4, "0"c).Substring(4 - Me.Digits, Me.Digits)

            Return _result

        End Function

        Public Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatYear) As Boolean

            Dim _outcome As Boolean = False

            ' Any exception from the assertion, Integer.Parse or the Digits range check is caught
            ' and reported as False with _result set to Nothing.
            Try

                'Assert: Pre-conditions
                Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

                'Declare: Temporary variables
                Dim _digits As Integer = Integer.Parse(Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value, System.Globalization.CultureInfo.InvariantCulture)

                'Set: Result
                _result = New DateTimeFormatYear(_digits)

                'Set: Outcome
                _outcome = True

            Catch
                _result = Nothing
            End Try

            Return _outcome
        End Function

    End Class

End Namespace
