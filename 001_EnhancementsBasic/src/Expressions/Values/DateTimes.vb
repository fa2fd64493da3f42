' Recognizes date-time literals written between two '#' characters in an expression, in three
' forms (date only; date and time; date, time and up to three fraction digits), turns them into
' DateTime value tokens, and writes a value back as text in the longest form. __Parse tries the
' three regular expressions from the most detailed form to the least detailed. It returns either a
' DateTime token or a DateTimeParseException that has not been thrown: Parse throws that object,
' and TryParse turns it into False. ___ParseAll first checks every '#' pair inside each
' Undetermined token and throws on an odd count or a bad pair, then rescans the tokens and makes a
' DateTime token from each literal. The pattern list is built on first use and shared by all
' parses.
#Region "Option and Import Statements"

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region "Namespace, Classes, Structures, Enumerations"

Namespace Expressions.Values
	''' <remarks>
	''' #0001-01-01 00:00:00.000# to #9999-12-31 23:59:59.999#
	''' </remarks>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class DateTime
		Inherits Value

		#Region "Fields Shared"

		''' <summary>
		''' Cache for the three patterns, filled on the first read of
		''' RepresentationsRegularExpressions. Index 0 is the date form, 1 adds the time and 2 adds
		''' the fraction, and each __ParseWithRegularExpressionN method picks its pattern by that
		''' index.
		''' </summary>
		Private Shared __RepresentationsRegularExpressions As String()

		#End Region

		#Region "Methods Shared"

		''' <summary>
		''' Returns either a DateTime token or a DateTimeParseException object that is not thrown,
		''' so Parse and TryParse can share the work. No pattern is tried unless the text has '#' at
		''' the begin index and a second '#' somewhere after it.
		''' </summary>
		Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object

			Dim _returnValue As Object = Nothing

			' The search for the closing '#' starts one character past the opening one, so "##"
			' gives an empty body, which no pattern matches.
			If Assert.IsNullNot(_expression, "_expression", False) AndAlso Assert.IsEmptyNot(_expression, "_expression", False) AndAlso _
				Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) AndAlso _
				___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), "#") AndAlso _
				(___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length)) <> -1 Then

				' The most detailed form is tried first. Each method returns Nothing when its
				' pattern does not match or the numbers do not form a valid date, and the next,
				' shorter form is then tried.
				_returnValue = __ParseWithRegularExpression2(_expression, _expressionBeginIndex)

				If Assert.IsNull(_returnValue, "_returnValue", False) Then
					_returnValue = __ParseWithRegularExpression1(_expression, _expressionBeginIndex)
					If Assert.IsNull(_returnValue, "_returnValue", False) Then
						_returnValue = __ParseWithRegularExpression0(_expression, _expressionBeginIndex)
					End If
				End If

			End If

			If Assert.IsNull(_returnValue, "_returnValue", False) Then
				' Every failure ends here, including null or empty text and a begin index out of
				' range; the exception object is built but not thrown.
				_returnValue = DateTimeParseException.___Create(_expression, _expressionBeginIndex)
			End If

			Return _returnValue

		End Function

		''' <summary>
		''' Reads the form "#Y-M-D h:m:s.f#". Returns Nothing when the pattern does not match or the
		''' date is impossible, such as month 13.
		''' </summary>
		Private Shared Function __ParseWithRegularExpression2(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As DateTime

			Dim _source As String
			Dim _year As Integer
			Dim _month As Integer
			Dim _day As Integer
			Dim _hour As Integer
			Dim _minute As Integer
			Dim _second As Integer
			Dim _millisecond As Integer
			Dim _match As System.Text.RegularExpressions.Regex
			Dim _returnValue As DateTime = Nothing

			' ECMAScript matching makes \d accept only 0-9, so the Integer.Parse calls below see
			' only ASCII digits, and the 1 to 4 digit limits keep them far from overflow.
			_match = New System.Text.RegularExpressions.Regex(RepresentationsRegularExpressions(2), System.Text.RegularExpressions.RegexOptions.ECMAScript)

			' Cuts the text from the opening '#' through the first '#' after it, both included.
			' With the opening '#' at index 2 and the next '#' at index 13, the source is 13 - 2 +
			' 1 = 12 characters long, and nothing after the closing '#' is matched.
			_source = _expression.Substring(_expressionBeginIndex, ___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length) - _expressionBeginIndex + 1)

			_year = 0 : _month = 0 : _day = 0 : _hour = 0 : _minute = 0 : _second = 0 : _millisecond = 0

			If _match.IsMatch(_source) Then
				' Split with a pattern that covers the whole source puts the captured groups
				' between an empty first element and an empty last element. Index 1 is therefore
				' the year, 2 the month, 3 the day, and 4 to 6 the hour, minute and second.
				Dim _split_result() As String = _match.Split(_source)

				_year = Integer.Parse(_split_result(1), System.Globalization.CultureInfo.InvariantCulture)
				_month = Integer.Parse(_split_result(2), System.Globalization.CultureInfo.InvariantCulture)
				_day = Integer.Parse(_split_result(3), System.Globalization.CultureInfo.InvariantCulture)
				_hour = Integer.Parse(_split_result(4), System.Globalization.CultureInfo.InvariantCulture)
				_minute = Integer.Parse(_split_result(5), System.Globalization.CultureInfo.InvariantCulture)
				_second = Integer.Parse(_split_result(6), System.Globalization.CultureInfo.InvariantCulture)
				' Group 7 is the fraction with its dot, so index 8 holds only the digits. They are
				' read as a whole number of milliseconds, so ".5" and ".005" both give 5.
				_millisecond = Integer.Parse(_split_result(8), System.Globalization.CultureInfo.InvariantCulture)

				Dim _dummy As System.DateTime = System.DateTime.Now

				' The System.DateTime constructor throws for values such as year 0, month 13 or
				' hour 24. The empty Catch turns that into Nothing, so __Parse can go on to the
				' next form.
				Try
					_dummy = New System.DateTime(_year, _month, _day, _hour, _minute, _second, _millisecond)
					' Minimum and Maximum equal the limits of System.DateTime, so any value the
					' constructor accepts passes this check.
					If Assert.IsInRange(_dummy, "_dummy", Minimum, Maximum, False) Then
						' The end index passed here is that of the closing '#', so the token spans
						' both delimiters.
						_returnValue = New DateTime(_expression, _expressionBeginIndex, ___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length), _dummy)
					End If
				Catch
				End Try
			End If

			Return _returnValue

		End Function

		''' <summary>
		''' Same scheme as __ParseWithRegularExpression2, for "#Y-M-D h:m:s#" with milliseconds
		''' fixed at 0.
		''' </summary>
		Private Shared Function __ParseWithRegularExpression1(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As DateTime

			Dim _source As String
			Dim _year As Integer
			Dim _month As Integer
			Dim _day As Integer
			Dim _hour As Integer
			Dim _minute As Integer
			Dim _second As Integer
			Dim _match As System.Text.RegularExpressions.Regex
			Dim _returnValue As DateTime = Nothing

			_match = New System.Text.RegularExpressions.Regex(RepresentationsRegularExpressions(1), System.Text.RegularExpressions.RegexOptions.ECMAScript)

			_source = _expression.Substring(_expressionBeginIndex, ___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length) - _expressionBeginIndex + 1)

			_year = 0 : _month = 0 : _day = 0 : _hour = 0 : _minute = 0 : _second = 0

			If _match.IsMatch(_source) Then
				Dim _split_result() As String = _match.Split(_source)

				_year = Integer.Parse(_split_result(1), System.Globalization.CultureInfo.InvariantCulture)
				_month = Integer.Parse(_split_result(2), System.Globalization.CultureInfo.InvariantCulture)
				_day = Integer.Parse(_split_result(3), System.Globalization.CultureInfo.InvariantCulture)
				_hour = Integer.Parse(_split_result(4), System.Globalization.CultureInfo.InvariantCulture)
				_minute = Integer.Parse(_split_result(5), System.Globalization.CultureInfo.InvariantCulture)
				_second = Integer.Parse(_split_result(6), System.Globalization.CultureInfo.InvariantCulture)

				Dim _dummy As System.DateTime = System.DateTime.Now

				Try
					_dummy = New System.DateTime(_year, _month, _day, _hour, _minute, _second, 0)
					If Assert.IsInRange(_dummy, "_dummy", Minimum, Maximum, False) Then
						_returnValue = New DateTime(_expression, _expressionBeginIndex, ___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length), _dummy)
					End If
				Catch
				End Try
			End If

			Return _returnValue

		End Function

		''' <summary>
		''' Same scheme for the date-only form "#Y-M-D#"; the time is midnight.
		''' </summary>
		Private Shared Function __ParseWithRegularExpression0(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As DateTime

			Dim _source As String
			Dim _year As Integer
			Dim _month As Integer
			Dim _day As Integer
			Dim _match As System.Text.RegularExpressions.Regex
			Dim _returnValue As DateTime = Nothing

			_match = New System.Text.RegularExpressions.Regex(RepresentationsRegularExpressions(0), System.Text.RegularExpressions.RegexOptions.ECMAScript)

			_source = _expression.Substring(_expressionBeginIndex, ___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length) - _expressionBeginIndex + 1)

			_year = 0 : _month = 0 : _day = 0

			If _match.IsMatch(_source) Then
				Dim _split_result() As String = _match.Split(_source)

				_year = Integer.Parse(_split_result(1), System.Globalization.CultureInfo.InvariantCulture)
				_month = Integer.Parse(_split_result(2), System.Globalization.CultureInfo.InvariantCulture)
				_day = Integer.Parse(_split_result(3), System.Globalization.CultureInfo.InvariantCulture)

				Dim _dummy As System.DateTime = System.DateTime.Now

				Try
					_dummy = New System.DateTime(_year, _month, _day, 0, 0, 0, 0)
					If Assert.IsInRange(_dummy, "_dummy", Minimum, Maximum, False) Then
						_returnValue = New DateTime(_expression, _expressionBeginIndex, ___Texts.IndexOf(_expression, "#", _expressionBeginIndex + "#".Length), _dummy)
					End If
				Catch
				End Try
			End If

			Return _returnValue

		End Function

		''' <summary>
		''' Throws the DateTimeParseException that __Parse returned, and otherwise returns the
		''' token.
		''' </summary>
		Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As DateTime

			Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)

			If Assert.IsOfType(_returnValue, "_returnValue", GetType(DateTimeParseException), False) Then
				DateTimeParseException.___Throw(DirectCast(_returnValue, DateTimeParseException))
			End If

			Return DirectCast(_returnValue, DateTime)

		End Function

		''' <summary>
		''' Sets _result to Nothing and returns False where Parse would throw.
		''' </summary>
		Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As DateTime) As Boolean

			Dim _dummy As Object
			Dim _returnValue As Boolean = False

			_dummy = __Parse(_expression, _expressionBeginIndex)

			If Assert.IsOfType(_dummy, "_dummy", GetType(DateTimeParseException), False) Then
				_result = Nothing : _returnValue = False
			Else
				_result = DirectCast(_dummy, DateTime) : _returnValue = True
			End If

			Return _returnValue

		End Function

		#End Region

		#Region "Methods Shared Internal"

		''' <summary>
		''' True only when the value is a non-null boxed System.DateTime between Minimum and
		''' Maximum. ToRepresentation calls it before writing any text.
		''' </summary>
		Friend Shared Function ___AssertIsValidValue(ByVal _value As Object) As Boolean

			Dim _valueDateTime As System.DateTime
			Dim _returnValue As Boolean = False

			If Assert.IsNullNot(_value, "_value", False) AndAlso Assert.IsOfType(_value, "_value", UnderlyingType(), False) Then
				_valueDateTime = CDate(_value)
				If Assert.IsInRange(_valueDateTime, "_valueDateTime", Minimum, Maximum, False) Then
					_returnValue = True
				End If
			End If

			Return _returnValue

		End Function

		''' <summary>
		''' Replaces the ByRef list with a new one in which every date-time literal inside an
		''' Undetermined token is its own DateTime token, and returns how many such tokens were
		''' made. Tokens of other types are copied over in order.
		''' </summary>
		Friend Shared Function ___ParseAll(ByRef _tokens As System.Collections.Generic.List(Of Token)) As Integer

			Dim _return_value As Integer = 0

			Dim _tokens_new As System.Collections.Generic.List(Of Token)
			Dim _token_undetermined As Undetermined
			Dim _token_DateTime As DateTime

			' Precondition: the token list must be filled.
			Assert.IsListFilled(_tokens, "_tokens", True)

			For _counter1 As Integer = 0 To _tokens.Count - 1
				If Assert.IsOfType(_tokens.Item(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then

					_token_undetermined = DirectCast(_tokens.Item(_counter1), Undetermined)

					Dim _delimiterRepresentationOccurrences As Enhancements.Basic.Primitives.Occurrence()

					' Finds every '#' in the token's text; upper-casing does not change '#'.
					_delimiterRepresentationOccurrences = Enhancements.Basic.Primitives.String.FindOccurrences(___Texts.ToUpper(_token_undetermined.ExpressionPart), ___Texts.ToUpper("#"))

					' An odd count means some '#' has no partner; for example, "#x# #" has three.
					' The exception is thrown before any token is changed.
					If Assert.IsInRangeNot(_delimiterRepresentationOccurrences.Length Mod 2, "_delimiterRepresentationOccurrences.Length Mod 2", 0, 0, False) Then
						CompilerExpressionDateTimesDelimitersCountIsValidNotException.___Throw(_token_undetermined.Expression, _token_undetermined.ExpressionPart, _delimiterRepresentationOccurrences.Length)
					ElseIf Assert.IsInRange(_delimiterRepresentationOccurrences.Length, "_delimiterRepresentationOccurrences.Length", 2, Integer.MaxValue, False) Then

						' '#' characters are paired in order, the first with the second and the
						' third with the fourth, so a literal cannot contain a '#' of its own.
						For _counter2 As Integer = 0 To _delimiterRepresentationOccurrences.Length - 1 Step 2

							Dim _possibleDateTime As String = _token_undetermined.ExpressionPart.Substring(_delimiterRepresentationOccurrences(_counter2).BeginIndex, _delimiterRepresentationOccurrences(_counter2 + 1).EndIndex - _delimiterRepresentationOccurrences(_counter2).BeginIndex + 1)
							Dim _possibleDateTimeToken As DateTime = Nothing

							' The text of each pair, from its opening '#' to its closing '#', must
							' parse as a whole. A pair around "#abc#" throws here, and so does a
							' pair whose date is impossible.
							If Assert.IsTrueNot(DateTime.TryParse(_possibleDateTime, 0, _possibleDateTimeToken), "TryParse(_possibleDateTime, 0, _possibleDateTimeToken)", False) Then
								CompilerExpressionDateTimesAreValidNotException.___Throw(_token_undetermined.Expression, _possibleDateTime)
							ElseIf Assert.IsInRangeNot(_possibleDateTimeToken.ExpressionPart.Length, "_possibleDateTimeToken.ExpressionPart.Length", _delimiterRepresentationOccurrences(_counter2 + 1).EndIndex - _delimiterRepresentationOccurrences(_counter2).BeginIndex + 1, _delimiterRepresentationOccurrences(_counter2 + 1).EndIndex - _delimiterRepresentationOccurrences(_counter2).BeginIndex + 1, False) Then
								CompilerExpressionDateTimesAreValidNotException.___Throw(_token_undetermined.Expression, _possibleDateTime)
							End If

						Next

					End If

				End If
			Next

			' Second pass: the list is rebuilt only after every pair has passed the checks.
			_return_value = 0 : _tokens_new = New System.Collections.Generic.List(Of Token)

			For _counter1 As Integer = 0 To _tokens.Count - 1
				If Assert.IsOfType(_tokens.Item(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
					_token_undetermined = DirectCast(_tokens.Item(_counter1), Undetermined)
					For _counter2 As Integer = 0 To _token_undetermined.ExpressionPart.Length - 1
						_token_DateTime = Nothing
						' TryParse runs on the full expression at the absolute position and
						' succeeds only where a '#' starts a literal. Because the checks above
						' passed, each '#' reached here is an opening one, and its literal ends at
						' its partner.
						If TryParse(_token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_DateTime) Then
							_tokens_new.Add(_token_DateTime)
							' Skips the rest of the literal, and the loop's own step adds the last
							' 1. For example, a 12-character literal at part offset 3 sets
							' _counter2 to 14, and the next step reads offset 15.
							_counter2 += _token_DateTime.ExpressionPart.Length - 1 : _return_value += 1
						Else
							' Characters outside literals are handed on one position at a time.
							Undetermined.___AppendNewToEndOrReplaceLastWithNew(_tokens_new, _token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_undetermined.ExpressionBeginIndex + _counter2)
						End If
					Next
				Else
					_tokens_new.Add(_tokens.Item(_counter1))
				End If
			Next

			' The caller's variable now refers to the new list.
			_tokens = _tokens_new

			Return _return_value

		End Function

		#End Region

		#Region "Methods Overridden"

		Public Overrides Function ToRepresentation() As String

			' Value is held by the base class, and CDate converts it back to System.DateTime.
			Return __ToRepresentation(CDate(Value))

		End Function

		Public Overloads Shared Function ToRepresentation(ByVal _value As System.DateTime) As String

			' Throws DateTimeRepresentationException for a value outside Minimum and Maximum.
			If Not ___AssertIsValidValue(_value) Then
				DateTimeRepresentationException.___Throw(_value)
			End If

			Return __ToRepresentation(_value)

		End Function

		''' <summary>
		''' Always writes the longest form, "#YYYY-MM-DD hh:mm:ss.fff#", with zero padding to 4, 2
		''' or 3 digits, so pattern 2 reads the text back as the same value. For example, 5
		''' milliseconds is written as "005" and read back as 5. ToUpper leaves the digits and
		''' separators unchanged.
		''' </summary>
		Private Shared Function __ToRepresentation(ByVal _value As System.DateTime) As String

			Dim _returnValue As New System.Text.StringBuilder(String.Empty)
			Dim _dummy As System.DateTime = _value

			_returnValue.Append("#")
			_returnValue.Append(___Texts.ToUpper(_dummy.Year.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(4, "0"c)))
			_returnValue.Append(___Texts.ToUpper("-"))
			_returnValue.Append(___Texts.ToUpper(_dummy.Month.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(2, "0"c)))
			_returnValue.Append(___Texts.ToUpper("-"))
			_returnValue.Append(___Texts.ToUpper(_dummy.Day.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(2, "0"c)))
			_returnValue.Append(___Texts.ToUpper(" "))
			_returnValue.Append(___Texts.ToUpper(_dummy.Hour.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(2, "0"c)))
			_returnValue.Append(___Texts.ToUpper(":"))
			_returnValue.Append(___Texts.ToUpper(_dummy.Minute.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(2, "0"c)))
			_returnValue.Append(___Texts.ToUpper(":"))
			_returnValue.Append(___Texts.ToUpper(_dummy.Second.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(2, "0"c)))
			_returnValue.Append(___Texts.ToUpper("."))
			_returnValue.Append(___Texts.ToUpper(_dummy.Millisecond.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(3, "0"c)))
			_returnValue.Append("#")

			Return _returnValue.ToString()

		End Function

		#End Region

		#Region "Properties Shared"

		Public Shared ReadOnly Property UnderlyingType() As System.Type
			Get
				Dim _return_value As System.Type = GetType(System.DateTime)
				Return _return_value
			End Get
		End Property

		''' <summary>
		''' Built on first read and cached in __RepresentationsRegularExpressions. Each pattern ends
		''' in "#.*$", which allows text after the closing '#', although the
		''' __ParseWithRegularExpressionN methods have already cut that text off.
		''' </summary>
		Public Shared ReadOnly Property RepresentationsRegularExpressions() As String()
			Get
				If Assert.IsNull(__RepresentationsRegularExpressions, "__RepresentationsRegularExpressions", False) Then
					Dim _list_of_strings As New System.Collections.Generic.List(Of String)
					_list_of_strings.Add("^#(\d{1,4})-(\d{1,2})-(\d{1,2})#.*$")
					_list_of_strings.Add("^#(\d{1,4})-(\d{1,2})-(\d{1,2}) (\d{1,2}):(\d{1,2}):(\d{1,2})#.*$")
					' The fraction is captured with its dot as group 7, leaving the digits in
					' group 8, which is why __ParseWithRegularExpression2 reads index 8.
					_list_of_strings.Add("^#(\d{1,4})-(\d{1,2})-(\d{1,2}) (\d{1,2}):(\d{1,2}):(\d{1,2})(\.(\d{1,3}))#.*$")
					__RepresentationsRegularExpressions = _list_of_strings.ToArray()
				End If
				Return __RepresentationsRegularExpressions
			End Get
		End Property

		Public Shared ReadOnly Property Minimum() As System.DateTime
			Get
				' Equal to System.DateTime.MinValue.
				Dim _return_value As System.DateTime = New System.DateTime(1, 1, 1, 0, 0, 0, 0)
				Return _return_value
			End Get
		End Property

		Public Shared ReadOnly Property Maximum() As System.DateTime
			Get
				Dim _return_value As System.DateTime = System.DateTime.MaxValue
				Return _return_value
			End Get
		End Property

		#End Region

		#Region "Constructors"

		''' <summary>
		''' Private: within this class, instances are created only by the
		''' __ParseWithRegularExpressionN methods.
		''' </summary>
		Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As System.DateTime)

			MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex, _value)

		End Sub

		#End Region

	End Class

	''' <summary>
	''' Failure result of DateTime parsing. ___Create builds it without throwing so that __Parse can
	''' return it; it is thrown only through ___Throw when Parse is used.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class DateTimeParseException
		Inherits ValueParseException

		#Region "Methods Shared Internal"

		Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As DateTimeParseException

			Dim _returnValue As New DateTimeParseException(_expression, _expressionBeginIndex)
			Return _returnValue

		End Function

		Friend Shared Sub ___Throw(ByVal _exception As DateTimeParseException)

			Assert.IsNullNot(_exception, "_exception", True)
			Throw _exception

		End Sub

		#End Region

		#Region "Constructors"

		Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)

			MyBase.New(_expression, _expressionBeginIndex)

		End Sub

		#End Region

	End Class

	''' <summary>
	''' Thrown when ToRepresentation is given a System.DateTime outside Minimum and Maximum.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class DateTimeRepresentationException
		Inherits ValueRepresentationException

		#Region "Methods Shared Internal"

		Friend Shared Sub ___Throw(ByVal _value As System.DateTime)

			Dim _exception As New DateTimeRepresentationException(_value)
			Throw _exception

		End Sub

		#End Region

		#Region "Constructors"

		Private Sub New(ByVal _value As System.DateTime)

			MyBase.New(_value)

		End Sub

		#End Region

	End Class

End Namespace

#End Region
