' Recognizes the comma that splits function parameters inside an expression and uses it to divide
' a range of tokens into parameter subranges. __Parse yields either a separator token or an
' unthrown parse exception, which Parse throws and TryParse turns into False. ___ParseAll uses
' TryParse to cut each Undetermined token at its commas, producing tokens of this type.
' ___AssertAndFindFunctionSubexpressionsOccurrences then checks where those separator tokens sit
' between a begin and an end token index and returns the runs of tokens between them. ___ParseAll
' must therefore run first, because the occurrence search only recognizes tokens already converted
' to this type.
Namespace Expressions.Functions
''' <summary>
''' Represents the token that isolates every function parameter expression.
''' </summary>
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionParametersSeparator

    Inherits Token


    ''' <summary>
    ''' Private, and the class is NotInheritable, so instances come only from __Parse and each
    ''' separator spans exactly the characters of Representation, with an inclusive end index.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)

        MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)

    End Sub

    ''' <summary>
    ''' The single character used both to match the expression text and as the token's
    ''' representation; its length fixes the token's end index in __Parse.
    ''' </summary>
    Public Shared ReadOnly Property Representation() As String
        Get

            Dim _returnValue As String = ","

            Return _returnValue

        End Get
    End Property

    ''' <summary>
    ''' Returns Object so one pass serves both Parse and TryParse: a FunctionParametersSeparator on
    ''' success, otherwise a FunctionParametersSeparatorParseException that has been created but not
    ''' thrown. A null or empty expression, or an index outside 0 to Length - 1, yields the
    ''' exception value rather than an error.
    ''' </summary>
    Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object

        Dim _returnValue As Object = Nothing

        If Assert.IsNullNot(_expression, "_expression", False) AndAlso Assert.IsEmptyNot(_expression, "_expression", False) AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) Then
            ' Matches only at the given index, not anywhere after it; for "f(a,b)" and index 3 the
            ' token spans 3 to 3 + 1 - 1 = 3.
            If ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), FunctionParametersSeparator.Representation) Then _returnValue = New FunctionParametersSeparator(_expression, _expressionBeginIndex, _expressionBeginIndex + FunctionParametersSeparator.Representation.Length - 1)
        End If

        If Assert.IsNull(_returnValue, "_returnValue", False) Then _returnValue = FunctionParametersSeparatorParseException.___Create(_expression, _expressionBeginIndex)

        Return _returnValue

    End Function

    ''' <summary>
    ''' Throws the parse exception produced by __Parse when no separator starts at the index.
    ''' </summary>
    Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As FunctionParametersSeparator

        Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)

        If Assert.IsOfType(_returnValue, "_returnValue", GetType(FunctionParametersSeparatorParseException), False) Then FunctionParametersSeparatorParseException.___Throw(DirectCast(_returnValue, FunctionParametersSeparatorParseException))

        Return CType(_returnValue, FunctionParametersSeparator)

    End Function

    ''' <summary>
    ''' Non-throwing variant: on any mismatch or invalid argument, _result is set to Nothing and
    ''' False is returned.
    ''' </summary>
    Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As FunctionParametersSeparator) As Boolean

        Dim _returnValue As Boolean = False

        Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
        If Assert.IsOfType(_dummy, "_dummy", GetType(FunctionParametersSeparatorParseException), False) Then
            _result = Nothing
            _returnValue = False
        Else
            _result = CType(_dummy, FunctionParametersSeparator)
            _returnValue = True
        End If

        Return _returnValue

    End Function

    Public Overrides Function ToRepresentation() As String

        Dim _returnValue As String = FunctionParametersSeparator.Representation

        Return _returnValue

    End Function

    ''' <summary>
    ''' Rebuilds the token list. Each Undetermined token is scanned character by character: commas
    ''' become separator tokens, and every other character is handed on as a one-character span to
    ''' Undetermined.___AppendNewToEndOrReplaceLastWithNew. Tokens of other types pass through
    ''' unchanged and in order. Returns how many separators were made, so a single Undetermined
    ''' "a,b" gives 1. The list must be non-empty.
    ''' </summary>
    Friend Shared Function ___ParseAll(ByRef _tokens As System.Collections.Generic.List(Of Token)) As Integer

        Assert.IsListFilled(_tokens, "_tokens", True)

        Dim _returnValue As Integer = 0

        Dim _elements As New System.Collections.Generic.List(Of Token)
        For _counter1 As Integer = 0 To _tokens.Count - 1
            If Assert.IsOfType(_tokens.Item(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
                Dim _element As Undetermined = DirectCast(_tokens.Item(_counter1), Undetermined)
                For _counter2 As Integer = 0 To _element.ExpressionPart.Length - 1
                    Dim _functionParametersSeparator As FunctionParametersSeparator = Nothing
                    ' Positions are absolute offsets into the whole expression, so the
                    ' Undetermined token's begin index is added to the local counter.
                    If FunctionParametersSeparator.TryParse(_element.Expression, _element.ExpressionBeginIndex + _counter2, _functionParametersSeparator) = True Then
                        _elements.Add(_functionParametersSeparator)
                        ' Advances past the rest of the matched text; since Representation has one
                        ' character, the step adds zero here.
                        _counter2 = _counter2 + (_functionParametersSeparator.ExpressionPart.Length - 1)
                        _returnValue = _returnValue + 1
                    Else
                        Undetermined.___AppendNewToEndOrReplaceLastWithNew(_elements, _element.Expression, _element.ExpressionBeginIndex + _counter2, _element.ExpressionBeginIndex + _counter2)
                    End If
                Next
            Else
                _elements.Add(_tokens.Item(_counter1))
            End If
        Next
        ' Replaces the caller's reference, which is why the parameter is ByRef; the original list
        ' object is not modified.
        _tokens = _elements

        Return _returnValue

    End Function

    ''' <summary>
    ''' Validates the separators between token indices _beginTokenIndex and _endTokenIndex,
    ''' inclusive, and returns the runs of other tokens between them as Occurrence(begin, end) pairs
    ''' of absolute token indices. Negative indices throw. Indices beyond the list, or an end before
    ''' the begin, return an empty array. _expression is only passed on to the exceptions.
    ''' </summary>
    Friend Shared Function ___AssertAndFindFunctionSubexpressionsOccurrences(ByVal _expression As String, ByVal _tokens As System.Collections.Generic.List(Of Token), ByVal _beginTokenIndex As Integer, ByVal _endTokenIndex As Integer) As Enhancements.Basic.Primitives.Occurrence()

        Assert.IsListFilled(_tokens, "_tokens", True)
        Assert.IsInRange(_beginTokenIndex, "_beginTokenIndex", 0, Integer.MaxValue, True)
        Assert.IsInRange(_endTokenIndex, "_endTokenIndex", 0, Integer.MaxValue, True)

        Dim _returnValue As New System.Collections.Generic.List(Of Enhancements.Basic.Primitives.Occurrence)

        If Assert.IsInRange(_beginTokenIndex, "_beginTokenIndex", 0, _tokens.Count - 1, False) AndAlso Assert.IsInRange(_endTokenIndex, "_endTokenIndex", _beginTokenIndex, _tokens.Count - 1, False) Then

            ' Each token in the range maps to one character, ',' for a separator and '?' for
            ' anything else, so the placement checks become string tests; the tokens x , y z give
            ' "?,??".
            Dim _symbolicalCharacterForOwn As Char = ","c
            Dim _symbolicalCharacterForOther As Char = "?"

            Dim _symbolicalString As String = String.Empty
            For _counter As Integer = _beginTokenIndex To _endTokenIndex
                If Assert.IsOfType(_tokens.Item(_counter), "_tokens(_counter)", GetType(FunctionParametersSeparator), False) Then
                    _symbolicalString = _symbolicalString & _symbolicalCharacterForOwn
                Else
                    _symbolicalString = _symbolicalString & _symbolicalCharacterForOther
                End If
            Next

            ' A leading separator, a trailing separator or two separators in a row would leave an
            ' empty parameter, so each of these throws its own exception with the offending token
            ' range.
            If Assert.IsTrue(___Texts.StartsWith(_symbolicalString, _symbolicalCharacterForOwn), "___Texts.StartsWith(_symbolicalString, _symbolicalCharacterForOwn)", False) Then CompilerExpressionSubexpressionStartsWithFunctionParametersSeparatorException.___Throw(_expression, _tokens.GetRange(_beginTokenIndex, _endTokenIndex - _beginTokenIndex + 1).ToArray)
            If Assert.IsTrue(___Texts.EndsWith(_symbolicalString, _symbolicalCharacterForOwn), "___Texts.EndsWith(_symbolicalString, _symbolicalCharacterForOwn)", False) Then CompilerExpressionSubexpressionEndsWithFunctionParametersSeparatorException.___Throw(_expression, _tokens.GetRange(_beginTokenIndex, _endTokenIndex - _beginTokenIndex + 1).ToArray)
            If Assert.IsInRange(Enhancements.Basic.Primitives.String.FindOccurrences(_symbolicalString, _symbolicalCharacterForOwn & _symbolicalCharacterForOwn).Length, "Pri.String.FindOccurrences(_symbolicalString, _symbolicalCharacterForOwn + _symbolicalCharacterForOwn).Length", 1, Integer.MaxValue, False) Then CompilerExpressionSubexpressionContainsAdjacentFunctionParametersSeparatorsException.___Throw(_expression, _tokens.GetRange(_beginTokenIndex, _endTokenIndex - _beginTokenIndex + 1).ToArray)

            ' Starts as True so the first non-separator token opens a run, as if a separator
            ' preceded the range.
            Dim _previousTokenIsFunctionParametersSeparator As Boolean = True
            Dim _begin As Integer = -1
            Dim _end As Integer = -1
            For _counter As Integer = _beginTokenIndex To _endTokenIndex
                If Assert.IsTrue(_symbolicalString.Chars(_counter - _beginTokenIndex) = _symbolicalCharacterForOther, "_symbolicalString.Chars(_counter - _beginTokenIndex) = _symbolicalCharacterForOther", False) Then
                    If Assert.IsTrue(_previousTokenIsFunctionParametersSeparator, "_previousTokenIsFunctionParametersSeparator", False) Then
                        _begin = _counter
                        _end = _counter
                    Else
                        _end = _counter
                    End If
                    _previousTokenIsFunctionParametersSeparator = False
                Else
                    ' A separator closes the current run; the checks above ensure a run is open at
                    ' this point, so _begin is never -1 here.
                    _returnValue.Add(New Enhancements.Basic.Primitives.Occurrence(_begin, _end))
                    _previousTokenIsFunctionParametersSeparator = True
                End If
                ' The last token closes the final run and, because of the trailing check, is a
                ' non-separator. For "?,??" starting at index 0 the result is (0,0) and (2,3).
                If Assert.IsInRange(_counter, "_counter", _endTokenIndex, _endTokenIndex, False) Then _returnValue.Add(New Enhancements.Basic.Primitives.Occurrence(_begin, _end))
            Next

        End If

        Return _returnValue.ToArray

    End Function

End Class
End Namespace
