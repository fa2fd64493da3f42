' Variable turns a name that follows PrefixRepresentation in an expression into a Variable token,
' and gathers such tokens from a token list. __Parse takes the longest run after the prefix that
' ___Identifiers.AssertIsValid accepts, and returns the token or a VariableParseException as a
' value; Parse throws and TryParse reports False. ___ParseAll rewrites each Undetermined token in
' a list into Variable tokens and undetermined pieces, and ___GetDistinct keeps one token per
' name. The Type property may be assigned once, with a literal type from Value.
Namespace Expressions


    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class Variable

        Inherits Token

#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Private; tokens come only from __Parse, with the span covering both the prefix and the
        ''' identifier.
        ''' </summary>
        Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)

            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)

        End Sub

#End Region

#Region "PROPERTIES"

        Public Shared ReadOnly Property PrefixRepresentation() As String
            Get
                Dim _returnValue As String = Nothing
                _returnValue = ___Texts.ToUpper("$")
                Return _returnValue
            End Get
        End Property

#End Region

#Region "METHODS"

        Private Overloads Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            If Not Assert.IsNullNot(_expression, "_expression", False) Then
                GoTo ___Exit
            End If
            If Not Assert.IsEmptyNot(_expression, "_expression", False) Then
                GoTo ___Exit
            End If
            If Not Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, (_expression.Length - 1), False) Then
                GoTo ___Exit
            End If
            If Not ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), PrefixRepresentation) Then
                GoTo ___Exit
            End If
            Dim _returnValueString As String = Nothing
            ' Tries candidates from longest to shortest, each running from just after the prefix
            ' to _counter1, and stops at the first one ___Identifiers accepts, so the match is as
            ' long as possible. Example: for $ab+1 at index 0 the candidates are ab+1, ab+, ab and
            ' a; if ab is the longest one accepted, the token spans 0 to 2. A prefix at the last
            ' character leaves no candidate, and the parse fails.
            For _counter1 As Integer = (_expression.Length - 1) To (_expressionBeginIndex + PrefixRepresentation.Length) Step -1
                Dim _string As String = _expression.Substring((_expressionBeginIndex + PrefixRepresentation.Length), (_counter1 - _expressionBeginIndex - PrefixRepresentation.Length + 1))
                If ___Identifiers.AssertIsValid(_string, False) Then
                    _returnValueString = (PrefixRepresentation + _string)
                    Exit For
                End If
            Next
            If Not Assert.IsNullNot(_returnValueString, "_returnValueString", False) Then
                GoTo ___Exit
            End If
            ' _returnValueString includes the prefix, so its length gives the end index directly:
            ' 0 + 3 - 1 = 2 in the example.
            _returnValue = New Variable(_expression, _expressionBeginIndex, (_expressionBeginIndex + _returnValueString.Length - 1))
___Exit:
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                _returnValue = VariableParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' ParseGet
        ''' </summary>
        Public Overloads Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Variable
            Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnValue, "_returnValue", GetType(VariableParseException), False) Then
                VariableParseException.___Throw(CType(_returnValue, VariableParseException))
            End If
            Return CType(_returnValue, Variable)
        End Function

        Public Overloads Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As Variable) As Boolean
            Dim _returnValue As Boolean = Nothing
            Dim _returnToken As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnToken, "_dummy", GetType(VariableParseException), False) Then
                _result = CType(Nothing, Variable)
                _returnValue = False
            Else
                _result = CType(_returnToken, Variable)
                _returnValue = True
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' ToRepresentationGet
        ''' </summary>
        Public Overrides Function ToRepresentation() As String
            ' The representation is the token's source text passed through ___Texts.ToUpper, not a
            ' stored name.
            Dim _returnValue As String = Nothing
            _returnValue = ___Texts.ToUpper(ExpressionPart)
            Return _returnValue
        End Function

        Private _type As Type = CType(Nothing, Type)
        ''' <summary>
        ''' The setter may run only once. It asserts that no type is set yet, that the new type is
        ''' not Nothing and that Value.___AssertIsValidType accepts it, so only the concrete literal
        ''' classes can be assigned.
        ''' </summary>
        Public Property Type() As Type
            Get
                Return _type
            End Get
            Friend Set(ByVal _value As Type)

                Assert.IsNull(Type, "Type", True)
                Assert.IsNullNot(_value, "Type._value", True)
                Assert.IsTrue(Values.Value.___AssertIsValidType(_value), "Val.Value.___AssertIsValidType(_value)", True)
                _type = _value

            End Set
        End Property

        ''' <summary>
        ''' ParseAllAt
        ''' </summary>
        Friend Overloads Shared Function ___ParseAll(ByRef _tokens As System.Collections.Generic.List(Of Token)) As Integer
            ' Rebuilds the list instead of editing it in place. Non-Undetermined tokens are copied
            ' in order, and each Undetermined token is scanned position by position: every match
            ' becomes a Variable, and any other single character goes to
            ' Undetermined.___AppendNewToEndOrReplaceLastWithNew. The caller's list is then
            ' replaced through ByRef, and the return value counts the Variables found.
            Assert.IsListFilled(_tokens, "_tokens", True)

            Dim _returnCounter As Integer = 0

            Dim _returnTokenList As System.Collections.Generic.List(Of Token) = New System.Collections.Generic.List(Of Token)
            For _counter1 As Integer = 0 To (_tokens.Count - 1)
                If Assert.IsOfType(_tokens(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
                    Dim _tokenBeginsWithPrefixRepresentation As Undetermined = CType(_tokens(_counter1), Undetermined)
                    For _counter2 As Integer = 0 To (_tokenBeginsWithPrefixRepresentation.ExpressionPart.Length - 1)
                        Dim _possibleString As Variable = CType(Nothing, Variable)
                        ' Positions are absolute in the shared Expression, so the Undetermined
                        ' token's ExpressionBeginIndex is added to the offset within its part.
                        If TryParse(_tokenBeginsWithPrefixRepresentation.Expression, (_tokenBeginsWithPrefixRepresentation.ExpressionBeginIndex + _counter2), _possibleString) Then
                            _returnTokenList.Add(_possibleString)
                            ' Skips the rest of the matched name so its characters are not parsed
                            ' again.
                            _counter2 += (_possibleString.ExpressionPart.Length - 1)
                            _returnCounter += 1
                        Else
                            Undetermined.___AppendNewToEndOrReplaceLastWithNew(_returnTokenList, _tokenBeginsWithPrefixRepresentation.Expression, (_tokenBeginsWithPrefixRepresentation.ExpressionBeginIndex + _counter2), (_tokenBeginsWithPrefixRepresentation.ExpressionBeginIndex + _counter2))
                        End If
                    Next
                Else
                    _returnTokenList.Add(_tokens(_counter1))
                End If
            Next

            _tokens = _returnTokenList

            Return _returnCounter

        End Function

        ''' <summary>
        ''' Keeps the first Variable for each name, in order of first appearance, comparing
        ''' ExpressionPart with ___Texts.AreEqual; tokens of other types are ignored. Example: for
        ''' the Variables $a, $b, $a, the result holds the first $a and then $b.
        ''' </summary>
        Friend Overloads Shared Function ___GetDistinct(ByVal _tokens As System.Collections.Generic.List(Of Token)) As Variable()
            Assert.IsListFilled(_tokens, "_tokens", True)

            Dim _returnValue As System.Collections.Generic.List(Of Variable) = New System.Collections.Generic.List(Of Variable)
            For Each _token2 As Token In _tokens
                If Assert.IsOfType(_token2, "_token", GetType(Variable), False) Then
                    Dim _variableIsInReturnValueList As Boolean = Nothing
                    For _counter2 As Integer = 0 To (_returnValue.Count - 1)
                        If ___Texts.AreEqual(_returnValue(_counter2).ExpressionPart, _token2.ExpressionPart) Then
                            _variableIsInReturnValueList = True
                            Exit For
                        End If
                    Next
                    ' A name that is already collected is skipped.
                    If Not Assert.IsTrueNot(_variableIsInReturnValueList, "_variableIsInReturnValueList", False) Then Continue For
                    _returnValue.Add(CType(_token2, Variable))
                End If
            Next
            Return _returnValue.ToArray

        End Function

        ''' <summary>
        ''' Uses the same ___Texts.AreEqual comparison as ___GetDistinct, so both agree on whether
        ''' two names denote one variable.
        ''' </summary>
        Friend Overloads Shared Function ___NamesReferToTheSameVariable(_firstName As String, _secondName As String) As Boolean
            Dim _returnValue As Boolean = Nothing
            _returnValue = ___Texts.AreEqual(_firstName, _secondName)
            Return _returnValue
        End Function

#End Region

    End Class


End Namespace
