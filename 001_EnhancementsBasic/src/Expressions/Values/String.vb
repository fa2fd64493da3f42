' Turns a double-quoted literal in an expression into a [String] token, and turns a value back
' into that quoted form. __Parse is the one place that reads text: it checks that a quote opens at
' the given index, takes the next quote as the closing one and decodes the escapes in between. It
' returns either the token or a StringParseException as a plain object; Parse throws that
' exception and TryParse turns it into False. __ToRepresentation writes the inverse form and
' escapes every quote, so in its output the first quote after the opening one is the closing one.
' ___ParseAll uses TryParse to split an Undetermined token's expression into String tokens and
' leftover undetermined pieces.
Imports System.Text

Namespace Expressions.Values


    ''' <summary>
    ''' https://msdn.microsoft.com/en-us/library/aa691093(v=vs.71).aspx
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class [String]

        Inherits Value

#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Private, so instances are created only by __Parse, which passes the span of the literal
        ''' including both quotes, with the decoded text as the value.
        ''' </summary>
        Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As String)

            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex, _value)

        End Sub

#End Region

#Region "PROPERTIES"

        ''' <summary>
        ''' The type a value must have for ___AssertIsValidValue to accept it; the unbracketed
        ''' String keyword means System.String, not this class.
        ''' </summary>
        Public Overloads Shared ReadOnly Property UnderlyingType() As Type
            Get
                Dim _returnValue As Type = Nothing
                _returnValue = GetType(String)
                Return _returnValue
            End Get
        End Property

        ''' <summary>
        ''' A single double-quote character that both opens and closes a literal, so any quote
        ''' inside the text has to be written as an escape.
        ''' </summary>
        Public Shared ReadOnly Property DelimiterRepresentation() As String
            Get
                Dim _returnValue As String = Nothing
                _returnValue = """"
                Return _returnValue
            End Get
        End Property

        ''' <summary>
        ''' The backslash that starts an escape: either a doubled backslash or a backslash followed
        ''' by exactly three decimal digits.
        ''' </summary>
        Public Shared ReadOnly Property CharacterSpecifierRepresentation() As String
            Get
                Dim _returnValue As String = Nothing
                _returnValue = "\"
                Return _returnValue
            End Get
        End Property

        Public Overloads Shared ReadOnly Property MinimumLength() As Integer
            Get
                Dim _returnValue As Integer = Nothing
                _returnValue = 0
                Return _returnValue
            End Get
        End Property

        ''' <summary>
        ''' Leaves room for the two quotes around the text, so the longest allowed value plus its
        ''' delimiters still fits in an Integer length: Integer.MaxValue minus 2.
        ''' </summary>
        Public Overloads Shared ReadOnly Property MaximumLength() As Integer
            Get
                Dim _returnValue As Integer = Nothing
                _returnValue = (Integer.MaxValue - (DelimiterRepresentation.Length * 2))
                Return _returnValue
            End Get
        End Property

#End Region

#Region "METHODS"

        ''' <summary>
        ''' Returns the [String] token on success and a StringParseException, created but not
        ''' thrown, on any failure, so Parse and TryParse can share one implementation. The guard
        ''' requires a non-empty expression, an index inside it, a quote at that index and a later
        ''' quote; if any of these fails, control falls through to the exception at the end.
        ''' </summary>
        Private Overloads Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object
            Dim _return As Object = Nothing
            Dim _parsedSuccessfully As Boolean = True
            If Assert.IsNullNot(_expression, "_expression", False) _
              AndAlso Assert.IsEmptyNot(_expression, "_expression", False) _
              AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, (_expression.Length - 1), False) _
              AndAlso ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), DelimiterRepresentation) _
              AndAlso (___Texts.IndexOf(_expression, DelimiterRepresentation, _expressionBeginIndex + DelimiterRepresentation.Length) <> -1) _
             Then
                Dim _returnValueCounters As New System.Text.StringBuilder(String.Empty)
                Dim _expressionStringBeginIndex As Integer = Nothing
                Dim _expressionStringEndIndex As Integer = Nothing
                ' The decoded text lies strictly between the quotes: it starts one past the
                ' opening quote and ends one before the first later quote. Example: for
                ' x="a\\b\009" with the opening quote at 2, the closing quote is at 11, so the
                ' loop runs from 3 to 10.
                _expressionStringBeginIndex = _expressionBeginIndex + DelimiterRepresentation.Length
                _expressionStringEndIndex = ___Texts.IndexOf(_expression, DelimiterRepresentation, (_expressionBeginIndex + DelimiterRepresentation.Length)) - 1
                ' Assigning to _counter inside the body changes where the next iteration starts,
                ' which is how an escape consumes more than one character. In the example, 'a' is
                ' copied, the pair at 4 and 5 yields one backslash, 'b' is copied and \009 at 7 to
                ' 10 yields Chr(9), giving a four-character value.
                For _counter As Integer = _expressionStringBeginIndex To _expressionStringEndIndex
                    If ___Texts.StartsWith(_expression.Substring(_counter), CharacterSpecifierRepresentation) Then
                        If ___Texts.StartsWith(_expression.Substring(_counter + CharacterSpecifierRepresentation.Length), CharacterSpecifierRepresentation) Then
                            _returnValueCounters.Append(CharacterSpecifierRepresentation)
                            ' Skips the second backslash; together with the loop's own step the
                            ' counter moves two places.
                            _counter += (CharacterSpecifierRepresentation.Length * 2) - 1
                        Else
                            ' An escape needs three characters after the backslash; this check
                            ' stops Substring from reading past the end of the expression.
                            If _counter + CharacterSpecifierRepresentation.Length + 3 > _expression.Length Then
                                _parsedSuccessfully = False
                                Exit For
                            End If
                            ' Takes the three characters after the backslash even when they reach
                            ' past the closing quote; a quote or any other non-digit among them
                            ' fails the whole literal.
                            Dim _asciiVbnCharacterNumber As String = _expression.Substring(_counter + CharacterSpecifierRepresentation.Length, 3)
                            If _asciiVbnCharacterNumber.Length <> 3 Then
                                _parsedSuccessfully = False
                                Exit For
                            ElseIf (Not Char.IsDigit(_asciiVbnCharacterNumber.Chars(0))) _
                                Or (Not Char.IsDigit(_asciiVbnCharacterNumber.Chars(1))) _
                                Or (Not Char.IsDigit(_asciiVbnCharacterNumber.Chars(2))) _
                               Then
                                _parsedSuccessfully = False
                                Exit For
                            End If
                            Dim _asciiVbnCharacterNumberInteger As Integer = 0
                            ' Only codes 0 to 127 are accepted, so an escape such as \128 or \999
                            ' fails the literal instead of producing a character.
                            If (Not Integer.TryParse(_asciiVbnCharacterNumber, _asciiVbnCharacterNumberInteger)) Then
                                _parsedSuccessfully = False
                                Exit For
                            ElseIf Assert.IsInRangeNot(_asciiVbnCharacterNumberInteger, "_asciiCharacterNumberInteger", 0, 127, False) Then
                                _parsedSuccessfully = False
                                Exit For
                            Else
                                _returnValueCounters.Append(Chr(_asciiVbnCharacterNumberInteger))
                                ' Skips the three digits; with the loop step the counter lands
                                ' just past the escape.
                                _counter += 3
                            End If
                        End If
                    Else
                        ' Ordinary characters are copied unchanged, including those above code
                        ' 127.
                        _returnValueCounters.Append(_expression.Chars(_counter))
                    End If
                Next
                ' The decoded value must also lie within MinimumLength and MaximumLength;
                ' otherwise the literal counts as unparsed.
                If Assert.IsTrue(_parsedSuccessfully, "_returnValueIsNotPossible", False) _
                 AndAlso Assert.IsInRangeNot(_returnValueCounters.ToString.Length, "_returnValueStringBuilder.ToString().Length", MinimumLength, MaximumLength, False) _
                 Then
                    _parsedSuccessfully = False
                End If
                If Assert.IsTrue(_parsedSuccessfully, "_returnValueIsNotPossible", False) Then
                    ' The token span runs from the opening quote to the closing quote (2 to 11 in
                    ' the example), while the value holds only the decoded text.
                    _return = New [String](_expression, (_expressionStringBeginIndex - DelimiterRepresentation.Length), (_expressionStringEndIndex + DelimiterRepresentation.Length), _returnValueCounters.ToString)
                End If
            End If
            ' _return is still Nothing here whenever a guard or an escape check failed.
            If Assert.IsNull(_return, "_returnValue", False) Then
                _return = StringParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _return
        End Function

        ''' <summary>
        ''' ParseGet
        ''' </summary>
        Public Overloads Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As [String]
            ' Throws the StringParseException that __Parse returned, which carries the same
            ' expression and index.
            Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnValue, "_returnValue", GetType(StringParseException), False) Then
                StringParseException.___Throw(CType(_returnValue, StringParseException))
            End If
            Return CType(_returnValue, [String])
        End Function

        ''' <summary>
        ''' Reports a failed parse as False with _result set to Nothing, instead of throwing.
        ''' </summary>
        Public Overloads Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As [String]) As Boolean
            Dim _returnValue As Boolean = Nothing
            Dim _return As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_return, "_dummy", GetType(StringParseException), False) Then
                _result = CType(Nothing, [String])
                _returnValue = False
            Else
                _result = CType(_return, [String])
                _returnValue = True
            End If
            Return _returnValue
        End Function

#End Region

#Region "ASSERTS"

        ''' <summary>
        ''' IsValidValueAssert
        ''' </summary>
        Friend Overloads Shared Function ___AssertIsValidValue(ByVal _value As Object) As Boolean
            ' Returns False, the default of Nothing, for Nothing, for a value that IsOfType
            ' rejects against System.String, or for a length outside MinimumLength to
            ' MaximumLength; True only when all three checks pass.
            Dim _returnValue As Boolean = Nothing
            If Not Assert.IsNullNot(_value, "_value", False) Then
                Return _returnValue
            End If
            If Not Assert.IsOfType(_value, "_value", UnderlyingType, False) Then
                Return _returnValue
            End If
            Dim _valueString As String = CStr(_value)
            If (Not Assert.IsInRange(_valueString.Length, "_valueString.Length", MinimumLength, MaximumLength, False)) Then
                Return _returnValue
            End If
            _returnValue = True
            Return _returnValue
        End Function

#End Region

#Region "ToRepresentation"

        ''' <summary>
        ''' ToRepresentationGet
        ''' </summary>
        Public Overrides Function ToRepresentation() As String
            Dim _returnValue As String = Nothing
            ' Value was set from a System.String in __Parse, so this cast holds.
            _returnValue = __ToRepresentation(CType(Me.Value, String))
            Return _returnValue
        End Function

        ''' <summary>
        ''' ToRepresentationAt
        ''' </summary>
        Public Overloads Shared Function ToRepresentation(ByVal _value As String) As String
            ' Unlike the instance overload, this one checks the argument first, so Nothing or a
            ' rejected value raises StringRepresentationException before any text is built.
            If (Not ___AssertIsValidValue(_value)) Then
                StringRepresentationException.___Throw(_value)
            End If
            Dim _returnValue As String = Nothing
            _returnValue = __ToRepresentation(_value)
            Return _returnValue
        End Function

        ''' <summary>
        ''' The inverse of __Parse. A backslash is doubled, and codes 0 to 31, 127 and the delimiter become a
        ''' backslash followed by three zero-padded digits, for example Chr(9) becomes \009. Every
        ''' other character is copied unchanged.
        ''' </summary>
        Private Overloads Shared Function __ToRepresentation(ByVal _value As String) As String
            Dim _returnStringBuilder As Text.StringBuilder = New Text.StringBuilder(String.Empty)
            ' The result is wrapped in quotes, so an empty value becomes two quotes, which __Parse
            ' reads back as an empty string.
            _returnStringBuilder.Append(DelimiterRepresentation)
            For _counter As Integer = 0 To (_value.Length - 1)
                ' A backslash is doubled first, so __Parse reads it back as a single backslash
                ' rather than as the start of a numeric escape.
                If ___Texts.StartsWith(_value.Substring(_counter), CharacterSpecifierRepresentation) Then
                    _returnStringBuilder.Append(CharacterSpecifierRepresentation + CharacterSpecifierRepresentation)
                    _counter += (CharacterSpecifierRepresentation.Length - 1)
                ElseIf Assert.IsInRange(Asc(_value.Chars(_counter)), "Vbn.Asc(_value.Chars(_counter))", 0, 31, False) _
                    OrElse Assert.IsInRange(Asc(_value.Chars(_counter)), "Vbn.Asc(_value.Chars(_counter))", 127, 127, False) _
                    OrElse ___Texts.StartsWith(_value.Substring(_counter), DelimiterRepresentation) Then
                    ' Escaping the quote keeps raw quotes out of the text, which __Parse depends
                    ' on because it treats the first later quote as the end; control codes are
                    ' escaped so no raw control character appears in the literal.
                    _returnStringBuilder.Append(CharacterSpecifierRepresentation)
                    ' The code is written with the invariant culture and left-padded to three
                    ' digits, the exact width that __Parse reads back.
                    _returnStringBuilder.Append(Asc(_value.Chars(_counter)).ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(3, "0"c))
                Else
                    _returnStringBuilder.Append(_value.Chars(_counter))
                End If
            Next
            _returnStringBuilder.Append(DelimiterRepresentation)
            Dim _returnString As String = _returnStringBuilder.ToString
            Return _returnString
        End Function

#End Region

#Region "Parse"

        ''' <summary>
        ''' ParseAllAt
        ''' </summary>
        Friend Overloads Shared Function ___ParseAll(ByVal _token As Undetermined) As Token()
            Assert.IsNullNot(_token, "_token", True)

            ' Every quote position in the expression is collected first, so the literals can be
            ' checked in pairs before any token is produced.
            Dim _delimiterRepresentationOccurrences As Enhancements.Basic.Primitives.Occurrence() = Enhancements.Basic.Primitives.String.FindOccurrences(___Texts.ToUpper(_token.Expression), ___Texts.ToUpper(DelimiterRepresentation))

            Dim _returnValue As System.Collections.Generic.List(Of Token) = Nothing

            ' An odd number of quotes means some literal is unterminated, so the whole expression
            ' is rejected with an exception that carries the count.
            If Assert.IsInRangeNot((_delimiterRepresentationOccurrences.Length Mod 2), "_delimiterRepresentationOccurrences.Length Mod 2", 0, 0, False) Then
                CompilerExpressionStringsDelimitersCountIsValidNotException.___Throw(_token.Expression, _delimiterRepresentationOccurrences.Length)
            ElseIf Assert.IsInRange(_delimiterRepresentationOccurrences.Length, "_delimiterRepresentationOccurrences.Length", 2, Integer.MaxValue, False) Then
                ' Quotes are paired in order, the first with the second, the third with the fourth
                ' and so on; since escaped text holds no raw quote, each pair must enclose exactly
                ' one literal. Example: in a"x"b the quotes at 1 and 3 give "x", which parses with
                ' a three-character ExpressionPart.
                For _counter1 As Integer = 0 To (_delimiterRepresentationOccurrences.Length - 1) Step 2

                    Dim _possibleString As String = _token.Expression.Substring(_delimiterRepresentationOccurrences(_counter1).BeginIndex, ((_delimiterRepresentationOccurrences(_counter1 + 1).EndIndex - _delimiterRepresentationOccurrences(_counter1).BeginIndex) + 1))
                    Dim _possibleStringToken As [String] = Nothing

                    ' Each pair must parse on its own and cover the whole span from opening to
                    ' closing quote; otherwise CompilerExpressionStringsAreValidNotException is
                    ' thrown, naming the offending text.
                    If Assert.IsTrueNot(TryParse(_possibleString, 0, _possibleStringToken), "TryParse(_possibleString, 0, _possibleStringToken)", False) Then
                        CompilerExpressionStringsAreValidNotException.___Throw(_token.Expression, _possibleString)
                    ElseIf Assert.IsInRangeNot(_possibleStringToken.ExpressionPart.Length, "_possibleStringToken.ExpressionPart.Length", (_delimiterRepresentationOccurrences(_counter1 + 1).EndIndex - _delimiterRepresentationOccurrences(_counter1).BeginIndex + 1), (_delimiterRepresentationOccurrences(_counter1 + 1).EndIndex - _delimiterRepresentationOccurrences(_counter1).BeginIndex + 1), False) Then
                        CompilerExpressionStringsAreValidNotException.___Throw(_token.Expression, _possibleString)
                    End If

                Next
            End If

            ' The second pass scans the entire Expression from index 0, not just the token's own
            ' part. Wherever a literal parses, it becomes a token and the counter jumps past it;
            ' otherwise that single character goes to
            ' Undetermined.___AppendNewToEndOrReplaceLastWithNew. For a"x"b this visits 0, 1 and
            ' 4, and index 1 yields one [String] token spanning 1 to 3.
            _returnValue = New System.Collections.Generic.List(Of Token)
            For _counter1 As Integer = 0 To (_token.Expression.Length - 1)
                Dim _possibleString As [String] = Nothing
                If TryParse(_token.Expression, _counter1, _possibleString) Then
                    _returnValue.Add(_possibleString)
                    _counter1 += (_possibleString.ExpressionPart.Length - 1)
                Else
                    Undetermined.___AppendNewToEndOrReplaceLastWithNew(_returnValue, _token.Expression, _counter1, _counter1)
                End If
            Next

            Return _returnValue.ToArray

        End Function

#End Region

    End Class


End Namespace
