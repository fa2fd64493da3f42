' Recognizes whole-number and decimal literals in an expression, turns them into Integer and
' Decimal value tokens, and writes such values back as text. For each type, __Parse reads from a
' begin index and returns either a token or a parse exception that has not been thrown: Parse
' throws that exception, and TryParse turns it into False. ___ParseAll walks every Undetermined
' token position by position, makes a token from each literal it finds and hands the other
' characters on. An Integer is a run of digits read as a Long from 0 to Long.MaxValue. A Decimal
' needs at least one digit and at most one '.', and must end with the specifier from
' TypeSpecifierRepresentation. Minimum and Maximum bound both parsing and ToRepresentation, so
' negative values are never accepted.
#Region "Option and Import Statements"

Option Explicit On
Option Strict On
Option Infer Off

Imports System.Globalization

#End Region

#Region "Namespace, Classes, Structures, Enumerations"

Namespace Expressions.Values

	''' <summary>
	''' Non-negative whole-number value held as a Long.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class [Integer]
		Inherits Number

		#Region "Methods Shared"

		''' <summary>
		''' Reads the longest run of digits starting at the begin index. For "12+3" at index 0, the
		''' run is "12", giving the value 12 and a token whose last digit is at index 1. An
		''' IntegerParseException object is returned, not thrown, when the first character is not a
		''' digit or the run does not fit a Long.
		''' </summary>
		Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object

			Dim _returnValue As Object = Nothing
			Dim _returnValueStringBuilder As System.Text.StringBuilder = Nothing

			' The first character must be a digit, so a sign or a leading point never starts an
			' Integer.
			If Assert.IsNullNot(_expression, "_expression", False) AndAlso Assert.IsEmptyNot(_expression, "_expression", False) AndAlso _
				Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) AndAlso _
				Char.IsDigit(_expression.Chars(_expressionBeginIndex)) Then

				_returnValueStringBuilder = New System.Text.StringBuilder(String.Empty)

				For _counter1 As Integer = _expressionBeginIndex To _expression.Length - 1
					' The run stops at the first non-digit, so for "1.5D" only "1" is read here;
					' the [Decimal] class reads such text as a whole.
					If Not Char.IsDigit(_expression.Chars(_counter1)) Then
						Exit For
					Else
						_returnValueStringBuilder.Append(_expression.Chars(_counter1))
					End If
				Next

				Dim _dummy As Long = 0
				' Char.IsDigit also accepts Unicode decimal digits other than 0-9, which
				' Long.TryParse rejects under the invariant culture. A run above Long.MaxValue,
				' such as 19 nines, also fails here. Both cases end in the exception object.
				If Long.TryParse(_returnValueStringBuilder.ToString(), System.Globalization.NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, _dummy) AndAlso _
					Assert.IsInRange(_dummy, "_dummy", Minimum, Maximum, False) Then
					' The end index is the index of the last digit plus the length of the type
					' specifier. The value comes from parsing the same digit string a second time.
					_returnValue = New [Integer](_expression, _expressionBeginIndex, _expressionBeginIndex + _returnValueStringBuilder.ToString().Length - 1 + TypeSpecifierRepresentation.Length, Long.Parse(_returnValueStringBuilder.ToString(), CultureInfo.InvariantCulture))
				End If

			End If

			If Assert.IsNull(_returnValue, "_returnValue", False) Then
				_returnValue = IntegerParseException.___Create(_expression, _expressionBeginIndex)
			End If

			Return _returnValue

		End Function

		Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As [Integer]

			Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)

			If Assert.IsOfType(_returnValue, "_returnValue", GetType(IntegerParseException), False) Then
				IntegerParseException.___Throw(DirectCast(_returnValue, IntegerParseException))
			End If

			Return DirectCast(_returnValue, [Integer])

		End Function

		''' <summary>
		''' Sets _result to Nothing and returns False where Parse would throw.
		''' </summary>
		Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As [Integer]) As Boolean

			Dim _dummy As Object
			Dim _returnValue As Boolean = False

			_dummy = __Parse(_expression, _expressionBeginIndex)

			If Assert.IsOfType(_dummy, "_dummy", GetType(IntegerParseException), False) Then
				_result = Nothing : _returnValue = False
			Else
				_result = DirectCast(_dummy, [Integer]) : _returnValue = True
			End If

			Return _returnValue

		End Function

		#End Region

		#Region "Methods Shared Internal"

		''' <summary>
		''' True only for a non-null boxed Long between Minimum and Maximum; for example, -1 fails.
		''' </summary>
		Friend Shared Function ___AssertIsValidValue(ByVal _value As Object) As Boolean

			Dim _valueInt64 As Long
			Dim _returnValue As Boolean = False

			If Assert.IsNullNot(_value, "_value", False) AndAlso Assert.IsOfType(_value, "_value", UnderlyingType, False) Then
				_valueInt64 = CLng(_value)
				If Assert.IsInRange(_valueInt64, "_valueInt64", Minimum, Maximum, False) Then
					_returnValue = True
				End If
			End If

			Return _returnValue

		End Function

		#End Region

		#Region "Methods Overridden"

		Public Overrides Function ToRepresentation() As String

			Return __ToRepresentation(CLng(Value))

		End Function

		''' <summary>
		''' Throws IntegerRepresentationException for any value that ___AssertIsValidValue rejects,
		''' which includes every negative Long.
		''' </summary>
		Public Overloads Shared Function ToRepresentation(ByVal _value As Long) As String

			If Not ___AssertIsValidValue(_value) Then
				IntegerRepresentationException.___Throw(_value)
			End If

			Return __ToRepresentation(_value)

		End Function

		Private Shared Function __ToRepresentation(ByVal _value As Long) As String

			Return ___Texts.ToUpper(_value)

		End Function

		#End Region

		#Region "Methods Shared Internal"

		''' <summary>
		''' Builds a new token list in which each integer literal inside an Undetermined token
		''' becomes an Integer token and all other tokens are copied in order. It then replaces the
		''' ByRef list and returns the number of Integer tokens made.
		''' </summary>
		Friend Shared Function ___ParseAll(ByRef _tokens As System.Collections.Generic.List(Of Token)) As Integer

			Dim _return_value As Integer = 0

			Dim _tokens_new As System.Collections.Generic.List(Of Token)
			Dim _token_undetermined As Undetermined
			Dim _token_Integer As [Integer]

			Assert.IsListFilled(_tokens, "_tokens", True)

			_tokens_new = New System.Collections.Generic.List(Of Token)

			For _counter1 As Integer = 0 To _tokens.Count - 1
				If Assert.IsOfType(_tokens.Item(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
					_token_undetermined = DirectCast(_tokens.Item(_counter1), Undetermined)
					For _counter2 As Integer = 0 To _token_undetermined.ExpressionPart.Length - 1
						_token_Integer = Nothing
						' Each position is tried against the full expression at its absolute
						' index, so the digit run is read from Expression rather than from the
						' part alone.
						If TryParse(_token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_Integer) Then
							_tokens_new.Add(_token_Integer)
							' Skips past the literal: a 3-digit literal found at offset 2 sets
							' _counter2 to 4, and the loop step moves on to offset 5.
							_counter2 += _token_Integer.ExpressionPart.Length - 1 : _return_value += 1
						Else
							' A character that starts no literal is passed on one at a time to
							' ___AppendNewToEndOrReplaceLastWithNew. A digit run that forms no
							' literal is passed on whole, so no tail of it is read as one.
							Undetermined.___AppendNewToEndOrReplaceLastWithNew(_tokens_new, _token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_undetermined.ExpressionBeginIndex + _counter2)
							' Example: 19 nines exceed Long.MaxValue and fail at the first digit.
							' Without this loop, the next position would start the 18-nines tail,
							' which fits a Long and would become a token.
							Do While _counter2 < _token_undetermined.ExpressionPart.Length - 1 AndAlso _
								Char.IsDigit(_token_undetermined.Expression.Chars(_token_undetermined.ExpressionBeginIndex + _counter2)) AndAlso _
								Char.IsDigit(_token_undetermined.Expression.Chars(_token_undetermined.ExpressionBeginIndex + _counter2 + 1))
								_counter2 += 1
								Undetermined.___AppendNewToEndOrReplaceLastWithNew(_tokens_new, _token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_undetermined.ExpressionBeginIndex + _counter2)
							Loop
						End If
					Next
				Else
					' Tokens that are not Undetermined pass through unchanged.
					_tokens_new.Add(_tokens.Item(_counter1))
				End If
			Next

			_tokens = _tokens_new

			Return _return_value

		End Function

		#End Region

		#Region "Properties Shared"

		Public Shared ReadOnly Property UnderlyingType() As System.Type
			Get
				Dim _return_value As System.Type = GetType(Long)
				Return _return_value
			End Get
		End Property

		''' <summary>
		''' Its length is added to the end index whenever an Integer token is made.
		''' </summary>
		Public Shared ReadOnly Property TypeSpecifierRepresentation() As String
			Get
				Dim _returnValue As String = ___Texts.ToUpper(String.Empty)
				Return _returnValue
			End Get
		End Property

		''' <summary>
		''' Zero, so negative values are rejected both when parsing and when writing text.
		''' </summary>
		Public Shared ReadOnly Property Minimum() As Long
			Get
				Dim _return_value As Long = 0
				Return _return_value
			End Get
		End Property

		Public Shared ReadOnly Property Maximum() As Long
			Get
				Dim _return_value As Long = Long.MaxValue
				Return _return_value
			End Get
		End Property

		#End Region

		#Region "Constructors"

		Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As Long)

			MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex, _value)

		End Sub

		#End Region

	End Class

	''' <summary>
	''' Failure result of Integer.__Parse, returned without being thrown and thrown only through
	''' ___Throw.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class IntegerParseException
		Inherits NumberParseException

		#Region "Methods Shared Internal"

		Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As IntegerParseException

			Dim _returnValue As New IntegerParseException(_expression, _expressionBeginIndex)
			Return _returnValue

		End Function

		Friend Shared Sub ___Throw(ByVal _exception As IntegerParseException)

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
	''' Thrown when ToRepresentation is given a Long outside Minimum and Maximum.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class IntegerRepresentationException
		Inherits ValueRepresentationException

		#Region "Methods Shared Internal"

		Friend Shared Sub ___Throw(ByVal _value As Long)

			Dim _exception As New IntegerRepresentationException(_value)
			Throw _exception

		End Sub

		#End Region

		#Region "Constructors"

		Private Sub New(ByVal _value As Long)

			MyBase.New(_value)

		End Sub

		#End Region

	End Class

	''' <summary>
	''' Decimal value written as digits with an optional '.' and followed by the type specifier.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class [Decimal]
		Inherits Number

		#Region "Methods Shared"

		''' <summary>
		''' Collects digits and at most one '.', and stops at the type specifier (which is kept) or
		''' at any other character. The text is accepted only if it ends with the specifier and
		''' contains a digit. For example, "1.5D" at index 0 gives 1.5 with end index 3. "1.5"
		''' without the specifier fails, and so does "1.2.3D", because the scan stops at the second
		''' '.'.
		''' </summary>
		Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object

			Dim _returnValue As Object = Nothing
			Dim _returnValueStringBuilder As System.Text.StringBuilder = Nothing

			If Assert.IsNullNot(_expression, "_expression", False) AndAlso Assert.IsEmptyNot(_expression, "_expression", False) AndAlso _
				Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) Then

				_returnValueStringBuilder = New System.Text.StringBuilder(String.Empty)

				Dim _isAtLeastOneDigitPresent As Boolean = False

				For _counter1 As Integer = _expressionBeginIndex To _expression.Length - 1
					' The separator is tested before digits and the specifier. A second separator
					' stops the scan, so the collected text does not end with the specifier and is
					' rejected.
					If ___Texts.StartsWith(_expression.Substring(_counter1), DecimalSeparatorRepresentation) Then
						If ___Texts.IndexOf(_returnValueStringBuilder.ToString(), DecimalSeparatorRepresentation, 0) <> -1 Then
							Exit For
						Else
							_returnValueStringBuilder.Append(DecimalSeparatorRepresentation)
						End If
					ElseIf Char.IsDigit(_expression.Chars(_counter1)) Then
						' This flag is what rejects ".D": that text ends with the specifier but
						' contains no digit.
						_returnValueStringBuilder.Append(_expression.Chars(_counter1)) : _isAtLeastOneDigitPresent = True
					ElseIf ___Texts.StartsWith(_expression.Substring(_counter1), TypeSpecifierRepresentation) Then
						_returnValueStringBuilder.Append(TypeSpecifierRepresentation)
						' Reading stops right after the specifier, so nothing after it can belong
						' to the literal.
						Exit For
					Else
						Exit For
					End If
				Next

				If Assert.IsEmptyNot(_returnValueStringBuilder.ToString(), "_returnValueStringBuilder.ToString()", False) AndAlso _
					___Texts.EndsWith(_returnValueStringBuilder.ToString(), TypeSpecifierRepresentation) AndAlso _
					Assert.IsTrue(_isAtLeastOneDigitPresent, "_returnValueStringBuilderContainsAtLeastOneDigit", False) Then

					' Removes the specifier so that only digits and the point reach
					' Decimal.TryParse.
					_returnValueStringBuilder.Remove(_returnValueStringBuilder.ToString().Length - TypeSpecifierRepresentation.Length, TypeSpecifierRepresentation.Length)

					Dim _dummy As Decimal = 0
					' AllowDecimalPoint accepts forms such as ".5" and "5." (giving 0.5 and 5) but
					' no sign, exponent or thousands separator. A value above the Decimal maximum
					' also fails here.
					If Decimal.TryParse(_returnValueStringBuilder.ToString(), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, _dummy) AndAlso _
						Assert.IsInRange(_dummy, "_dummy", Minimum, Maximum, False) Then
						' The end index covers the digits, the point and the specifier: for "1.5D"
						' at index 0 it is 0 + 3 + 1 - 1 = 3.
						_returnValue = New [Decimal](_expression, _expressionBeginIndex, _expressionBeginIndex + _returnValueStringBuilder.ToString().Length + TypeSpecifierRepresentation.Length - 1, _dummy)
					End If

				End If

			End If

			If Assert.IsNull(_returnValue, "_returnValue", False) Then
				_returnValue = DecimalParseException.___Create(_expression, _expressionBeginIndex)
			End If

			Return _returnValue

		End Function

		Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As [Decimal]

			Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)

			If Assert.IsOfType(_returnValue, "_returnValue", GetType(DecimalParseException), False) Then
				DecimalParseException.___Throw(DirectCast(_returnValue, DecimalParseException))
			End If

			Return DirectCast(_returnValue, [Decimal])

		End Function

		Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As [Decimal]) As Boolean

			Dim _dummy As Object
			Dim _returnValue As Boolean = False

			_dummy = __Parse(_expression, _expressionBeginIndex)

			If Assert.IsOfType(_dummy, "_dummy", GetType(DecimalParseException), False) Then
				_result = Nothing : _returnValue = False
			Else
				_result = DirectCast(_dummy, [Decimal]) : _returnValue = True
			End If

			Return _returnValue

		End Function

		#End Region

		#Region "Methods Shared Internal"

		''' <summary>
		''' Same check as Integer's, for a boxed Decimal; any negative value fails.
		''' </summary>
		Friend Shared Function ___AssertIsValidValue(ByVal _value As Object) As Boolean

			Dim _valueDecimal As Decimal
			Dim _returnValue As Boolean = False

			If Assert.IsNullNot(_value, "_value", False) AndAlso Assert.IsOfType(_value, "_value", UnderlyingType(), False) Then
				_valueDecimal = CDec(_value)
				If Assert.IsInRange(_valueDecimal, "_valueDecimal", Minimum, Maximum, False) Then
					_returnValue = True
				End If
			End If

			Return _returnValue

		End Function

		#End Region

		#Region "Methods Overridden"

		Public Overrides Function ToRepresentation() As String

			Return __ToRepresentation(CDec(Value))

		End Function

		Public Overloads Shared Function ToRepresentation(ByVal _value As Decimal) As String

			If Not ___AssertIsValidValue(_value) Then
				DecimalRepresentationException.___Throw(_value)
			End If

			Return __ToRepresentation(_value)

		End Function

		Private Shared Function __ToRepresentation(ByVal _value As Decimal) As String

			' Appends the specifier so that the text ends the way __Parse requires.
			Return ___Texts.ToUpper(_value) & TypeSpecifierRepresentation

		End Function

		#End Region

		#Region "Methods Shared Internal"

		''' <summary>
		''' Same scheme as Integer.___ParseAll but without the digit-run skip. A position that
		''' starts no literal is handed on, and the next position is tried.
		''' </summary>
		Friend Shared Function ___ParseAll(ByRef _tokens As System.Collections.Generic.List(Of Token)) As Integer

			Dim _return_value As Integer = 0

			Dim _tokens_new As System.Collections.Generic.List(Of Token)
			Dim _token_undetermined As Undetermined
			Dim _token_Decimal As [Decimal]

			Assert.IsListFilled(_tokens, "_tokens", True)

			_tokens_new = New System.Collections.Generic.List(Of Token)

			For _counter1 As Integer = 0 To _tokens.Count - 1
				If Assert.IsOfType(_tokens.Item(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
					_token_undetermined = DirectCast(_tokens.Item(_counter1), Undetermined)
					For _counter2 As Integer = 0 To _token_undetermined.ExpressionPart.Length - 1
						_token_Decimal = Nothing
						If TryParse(_token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_Decimal) Then
							_tokens_new.Add(_token_Decimal)
							' Skips past the literal: "1.5D" found at offset 0 sets _counter2 to
							' 3, and the loop step moves on to offset 4.
							_counter2 += _token_Decimal.ExpressionPart.Length - 1 : _return_value += 1
						Else
							Undetermined.___AppendNewToEndOrReplaceLastWithNew(_tokens_new, _token_undetermined.Expression, _token_undetermined.ExpressionBeginIndex + _counter2, _token_undetermined.ExpressionBeginIndex + _counter2)
						End If
					Next
				Else
					_tokens_new.Add(_tokens.Item(_counter1))
				End If
			Next

			_tokens = _tokens_new

			Return _return_value

		End Function

		#End Region

		#Region "Properties Shared"

		Public Shared ReadOnly Property UnderlyingType() As System.Type
			Get
				Dim _return_value As System.Type = GetType(Decimal)
				Return _return_value
			End Get
		End Property

		''' <summary>
		''' The separator is fixed rather than taken from the current culture, and it matches the
		''' invariant culture that Decimal.TryParse uses.
		''' </summary>
		Public Shared ReadOnly Property DecimalSeparatorRepresentation() As String
			Get
				Dim _returnValue As String = "."
				Return _returnValue
			End Get
		End Property

		Public Shared ReadOnly Property TypeSpecifierRepresentation() As String
			Get
				Dim _returnValue As String = ___Texts.ToUpper("D")
				Return _returnValue
			End Get
		End Property

		''' <summary>
		''' New Decimal() is zero.
		''' </summary>
		Public Shared ReadOnly Property Minimum() As Decimal
			Get
				Dim _return_value As Decimal
				_return_value = New Decimal()
				Return _return_value
			End Get
		End Property

		Public Shared ReadOnly Property Maximum() As Decimal
			Get
				Dim _return_value As Decimal
				' All 96 integer bits set, positive sign and scale 0: the largest value Decimal
				' can hold, equal to Decimal.MaxValue.
				_return_value = New Decimal(-1, -1, -1, False, Byte.MinValue)
				Return _return_value
			End Get
		End Property

		#End Region

		#Region "Constructors"

		Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As Decimal)

			MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex, _value)

		End Sub

		#End Region

	End Class

	''' <summary>
	''' Failure result of Decimal.__Parse, returned without being thrown and thrown only through
	''' ___Throw.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class DecimalParseException
		Inherits NumberParseException

		#Region "Methods Shared Internal"

		Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As DecimalParseException

			Dim _returnValue As New DecimalParseException(_expression, _expressionBeginIndex)
			Return _returnValue

		End Function

		Friend Shared Sub ___Throw(ByVal _exception As DecimalParseException)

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
	''' Thrown when ToRepresentation is given a Decimal outside Minimum and Maximum.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	<System.Serializable()> _
	Public NotInheritable Class DecimalRepresentationException
		Inherits ValueRepresentationException

		#Region "Methods Shared Internal"

		Friend Shared Sub ___Throw(ByVal _value As Decimal)

			Dim _exception As New DecimalRepresentationException(_value)
			Throw _exception

		End Sub

		#End Region

		#Region "Constructors"

		Private Sub New(ByVal _value As Decimal)

			MyBase.New(_value)

		End Sub

		#End Region

	End Class

End Namespace

#End Region
