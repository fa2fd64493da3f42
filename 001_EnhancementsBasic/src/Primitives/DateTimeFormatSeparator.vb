' Produces the date or time separator of a culture, such as the character between day and month,
' and converts that choice to and from an expression string. Format ignores the Date it receives
' and returns only what Culture and Value select. ExpressionBuild writes the culture name and the
' lowercased Value in the layout ___RegularExpression matches. TryParse maps them back through
' CultureInfo.GetCultureInfo and Enum.Parse into the two-argument constructor.
Imports System.Globalization
Imports System.Text.RegularExpressions

Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Represents a separator date time format.
    ''' </summary>
    <Serializable> _
    <DebuggerStepThrough> _
    Public NotInheritable Class DateTimeFormatSeparator
        Inherits DateTimeFormat

#Region "Formats"

        ''' <summary>
        ''' Group 1 is the culture name and group 2 the lowercase dateparts or timeparts; Enum.Parse
        ''' matches them to DateParts and TimeParts without regard to case.
        ''' </summary>
        Friend Const ___RegularExpression As String = "^{separator:culture=(.*);value=(dateparts|timeparts);}$"

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal _culture As CultureInfo, ByVal _value As DateTimeFormatSeparatorValue)
            MyBase.New()
            Me.Culture = _culture
            Me.Value = _value
        End Sub

        ''' <summary>
        ''' Defaults: the culture current at construction and the date separator; the Culture setter
        ''' rejects Nothing.
        ''' </summary>
        Private __Culture As CultureInfo = CultureInfo.CurrentCulture

        Public Property Culture() As CultureInfo
            Get
                Return Me.__Culture
            End Get
            Set(ByVal value As CultureInfo)
                Assert.IsNullNot(value, "Culture._value", True)
                Me.__Culture = value
            End Set
        End Property

        Private __Value As DateTimeFormatSeparatorValue = DateTimeFormatSeparatorValue.DateParts

        Public Property Value() As DateTimeFormatSeparatorValue
            Get
                Return Me.__Value
            End Get
            Set(ByVal value As DateTimeFormatSeparatorValue)
                Me.__Value = value
            End Set
        End Property

        Public Overrides Function ExpressionBuild() As String
            Dim _result As System.Text.StringBuilder = New System.Text.StringBuilder(String.Empty)
            _result.Append("{"c)
            _result.Append("separator")
            _result.Append(":"c)
            _result.Append("culture")
            _result.Append("="c)
            ' The culture travels by name only, and that name is what TryParse passes to
            ' GetCultureInfo.
            _result.Append(Me.Culture.Name)
            _result.Append(";"c)
            _result.Append("value")
            _result.Append("="c)
            _result.Append(Me.Value.ToString.ToLowerInvariant)
            _result.Append(";"c)
            _result.Append("}"c)
            Return _result.ToString
        End Function

        Public Overrides Function Format(ByVal _value As Date) As String

            Dim _result As String = String.Empty

            'Get: Separator
            Select Case Me.Value
                Case DateTimeFormatSeparatorValue.DateParts
                    _result = Me.Culture.DateTimeFormat.DateSeparator
                Case DateTimeFormatSeparatorValue.TimeParts
                    _result = Me.Culture.DateTimeFormat.TimeSeparator
            End Select

            Return _result

        End Function

        Public Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatSeparator) As Boolean
            Dim _outcome As Boolean = False
            ' Any of these throws inside the Try, and the Catch turns it into False and Nothing: a
            ' culture name that GetCultureInfo cannot find, an unknown enum word or a non-matching
            ' expression.
            Try

                'Assert: Pre-conditions
                Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

                'Declare: Temporary variables
                Dim _culture As CultureInfo = CultureInfo.GetCultureInfo(Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value)
                Dim _value As DateTimeFormatSeparatorValue = System.Enum.Parse(GetType(DateTimeFormatSeparatorValue), Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(2).Value, True)

                'Set: Result
                _result = New DateTimeFormatSeparator(_culture, _value)

                'Set: Outcome
                _outcome = True

            Catch

                _result = Nothing

            End Try
            Return _outcome
        End Function

    End Class

End Namespace
