' Compiles an expression string into an Expression in three phases that work on one shared token
' list. Lexical analysis turns the string into tokens through a fixed sequence of passes. The
' variable-types request then raises ExpressionVariablesTypesRequest so the host can give each
' variable a type. Syntactical analysis repeatedly collapses the innermost delimited level, and
' resolves operators by priority into FunctionCall tokens, until one token remains. The compiler
' holds its function set, which is validated when a constructor assigns it, plus two name-ordered
' dictionaries built lazily on first use. The lexer reads those dictionaries to recognise function
' names, operators and boolean literals.
Imports Fun = Enhancements.Basic.Expressions.Functions
Imports Pri = Enhancements.Basic.Primitives

Namespace Expressions

''' <summary>
''' Entry point of the expression compiler; each instance carries its own validated function set and
''' the lookup caches derived from it, and Compile may be called repeatedly on the same instance.
''' </summary>
<Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class Compiler

#Region "Types"

  ''' <summary>
  ''' Tags what a ___FunctionsAndOperatorsAndBooleanValuesItem holds, so the lexer can choose how to
  ''' try-parse the text at a position: a function name, an operator type, or one of the two boolean
  ''' literals.
  ''' </summary>
  <Serializable()> _
  Friend Enum ___FunctionsAndOperatorsAndBooleanValuesItemType
    [Function] = 0
    [Operator] = 1
    BooleanFalseValue = 3
    BooleanTrueValue = 2
  End Enum

#Region "Partials"

  ''' <summary>
  ''' First compilation phase: turns the raw string into a flat token list and fails if any
  ''' character cannot be assigned to a token.
  ''' </summary>
  <Serializable()> _
  Private NotInheritable Class __ExpressionLexicalAnalysis

    Private Sub New()
    End Sub

#Region "Methods - Static"

    ''' <summary>
    ''' Starts from one Undetermined token covering the whole string. Each later pass rewrites parts
    ''' of the list into typed tokens, so pass order decides which kind of token claims a span
    ''' first. After all passes, any remaining Undetermined token is an error, and whitespace tokens
    ''' are dropped.
    ''' </summary>
    Friend Shared Function AssertAndParse( _
     ByVal _compiler As Compiler, ByVal _expression As String) As List(Of Token)

      Assert.IsNullNot(_compiler, "_compiler", True)
      Assert.IsNullNot(_expression, "_expression", True)

      Dim _returnValue As List(Of Token)
      Dim _tokensUndetermined As Undetermined()
      Dim _tokenUndetermined As Undetermined = Nothing

      Try
        ' For an empty expression the end index would be -1; the Undetermined constructor reports
        ' emptiness with IsEmptyException, which is rethrown here as the compiler's own
        ' empty-expression exception.
        _tokenUndetermined = New Undetermined(_expression, 0, _expression.Length - 1)
      Catch _e As IsEmptyException
        CompilerExpressionIsEmptyException.___Throw(_expression)
      End Try

      _returnValue = New List(Of Token)
      ' String literals are parsed first, so their contents are taken out of the undetermined text
      ' before the later passes could read operators, names or numbers inside them.
      _returnValue.AddRange(Values.String.___ParseAll(_tokenUndetermined))
      Values.DateTime.___ParseAll(_returnValue)
      Variable.___ParseAll(_returnValue)
      WhiteSpace.___ParseAll(_returnValue)
      Fun.FunctionParametersSeparator.___ParseAll(_returnValue)
      Levels.DelimiterBegin.___ParseAll(_returnValue)
      Levels.DelimiterEnd.___ParseAll(_returnValue)
      ' Checks the begin and end delimiters found by the two previous passes before any function
      ' or operator is looked for.
      Levels.Delimiter.___Assert(_returnValue)
      ' Function names, operators and boolean literals are matched only inside text still
      ' undetermined at this point, so they cannot be taken from strings, dates, variables or
      ' delimiters parsed earlier.
      AssertAndParseFunctionsAndOperatorsAndBooleanValues(_compiler, _returnValue)
      Values.Decimal.___ParseAll(_returnValue)
      Values.Integer.___ParseAll(_returnValue)

      ' Collects whatever no pass could classify; a non-empty result means part of the expression
      ' is unreadable, and those tokens are reported in the exception.
      _tokensUndetermined = Undetermined.___PutInArray(_returnValue)
      If (Assert.IsInRangeNot(_tokensUndetermined.Length, "_tokensUndetermined.Length", 0, 0, False)) Then
        CompilerExpressionHasUndeterminedTokensException.___Throw(_expression, _tokensUndetermined)
      End If

      ' Whitespace is kept as tokens during parsing so it separates neighbouring spans, and is
      ' only removed after every pass has run.
      WhiteSpace.___RemoveAll(_returnValue)
      ' An empty list at this point means the input held nothing but whitespace.
      If (Assert.IsInRange(_returnValue.Count, "_returnValue.Count", 0, 0, False)) Then
        CompilerExpressionHasWhiteSpaceTokensOnlyException.___Throw(_expression)
      End If

      Return _returnValue
    End Function

    ''' <summary>
    ''' Rebuilds the list with each Undetermined token split into recognised function names,
    ''' operators and boolean literals, plus leftover undetermined characters. Tokens that are
    ''' already typed are copied through unchanged. The list is passed ByRef because it is replaced
    ''' by the rebuilt one, and the return value counts the tokens recognised.
    ''' </summary>
    Private Shared Function AssertAndParseFunctionsAndOperatorsAndBooleanValues( _
     ByVal _compiler As Compiler, ByRef _tokens As List(Of Token)) As Integer

      Assert.IsNullNot(_compiler, "_compiler", True)
      Assert.IsListFilled(_tokens, "_tokens", True)

      Dim _returnValue As Integer = 0
      Dim _auxiliaryList As New List(Of Token)

      For _counter1 As Integer = 0 To _tokens.Count - 1
        If (Assert.IsOfType(_tokens(_counter1), "_tokens(_counter1)", GetType(Undetermined), False)) Then
          Dim _tokenUndetermined As Undetermined = _tokens(_counter1)
          ' Scans the undetermined text one character position at a time, relative to the token's
          ' begin index within the full expression.
          For _counter2 As Integer = 0 To _tokenUndetermined.ExpressionPart.Length - 1
            Dim _e As Boolean = False
            ' Tries candidates in the dictionary's enumeration order and keeps the first match.
            ' The dictionary is filled in descending key order, so a longer key that starts with a
            ' shorter one is tried first: with keys "A" and "Ab", text "Ab" becomes one "Ab" token
            ' rather than "A" followed by leftover "b".
            For Each _compilerFunctionsAndOperatorsAndBooleanValuesSorted As KeyValuePair(Of String, ___FunctionsAndOperatorsAndBooleanValuesItem) In _compiler.___FunctionsAndOperatorsAndBooleanValuesSortedGet
              Select Case _compilerFunctionsAndOperatorsAndBooleanValuesSorted.Value.Type
                Case ___FunctionsAndOperatorsAndBooleanValuesItemType.Function
                  Dim _compilerFunction As Fun.Function = _compilerFunctionsAndOperatorsAndBooleanValuesSorted.Value.Data
                  Dim __FunctionsName As Fun.FunctionName = Nothing
                  If (Fun.FunctionName.___TryParse( _
                   _tokenUndetermined.Expression, (_tokenUndetermined.ExpressionBeginIndex + _counter2), _compilerFunction, __FunctionsName) = True) Then
                    _auxiliaryList.Add(__FunctionsName)
                    ' Jumps over the rest of the matched name; together with the For loop's own
                    ' step of 1, the scan resumes right after the match. For example, a
                    ' 3-character name at position 4 moves the counter to 6, and the next
                    ' iteration reads position 7.
                    _counter2 += __FunctionsName.ExpressionPart.Length - 1
                    ' Marks the position as consumed and stops trying further candidates, so at
                    ' most one token starts at any position.
                    _e = True : _returnValue += 1 : Exit For
                  End If
                Case ___FunctionsAndOperatorsAndBooleanValuesItemType.Operator
                  ' For operator items, Data holds the operator's Type rather than an instance,
                  ' and ___TryParse is asked to parse that specific operator type at this
                  ' position.
                  Dim _compilerOperatorType As Type = _compilerFunctionsAndOperatorsAndBooleanValuesSorted.Value.Data
                  Dim _Operators As Operators.Operator = Nothing
                  If (Operators.Operator.___TryParse( _
                   _tokenUndetermined.Expression, (_tokenUndetermined.ExpressionBeginIndex + _counter2), _compilerOperatorType, _Operators) = True) Then
                    _auxiliaryList.Add(_Operators)
                    _counter2 += _Operators.ExpressionPart.Length - 1
                    _e = True : _returnValue += 1 : Exit For
                  End If
                Case ___FunctionsAndOperatorsAndBooleanValuesItemType.BooleanFalseValue
                  Dim _tokenBoolean As Values.Boolean = Nothing
                  If (Values.Boolean.TryParse( _
                   _tokenUndetermined.Expression, (_tokenUndetermined.ExpressionBeginIndex + _counter2), _tokenBoolean) = True) Then
                    ' Both boolean entries call the same TryParse; the false entry accepts only a
                    ' parse that yields False, so each literal is recognised only through its own
                    ' dictionary entry.
                    If (Not _tokenBoolean.Value) Then
                      _auxiliaryList.Add(_tokenBoolean)
                      _counter2 += _tokenBoolean.ExpressionPart.Length - 1
                      _e = True : _returnValue += 1 : Exit For
                    End If
                  End If
                Case ___FunctionsAndOperatorsAndBooleanValuesItemType.BooleanTrueValue
                  Dim _tokenBoolean As Values.Boolean = Nothing
                  If ((Values.Boolean.TryParse( _
                   _tokenUndetermined.Expression, (_tokenUndetermined.ExpressionBeginIndex + _counter2), _tokenBoolean) = True) AndAlso _
                   (_tokenBoolean.Value)) Then
                    _auxiliaryList.Add(_tokenBoolean)
                    _counter2 += _tokenBoolean.ExpressionPart.Length - 1
                    _e = True : _returnValue += 1 : Exit For
                  End If
              End Select
            Next
            ' When nothing matched at this position, the single character (begin index equal to
            ' end index) is recorded in the rebuilt list as undetermined, through
            ' ___AppendNewToEndOrReplaceLastWithNew.
            If (Not _e) Then
              Undetermined.___AppendNewToEndOrReplaceLastWithNew( _
               _auxiliaryList, _tokenUndetermined.Expression, (_tokenUndetermined.ExpressionBeginIndex + _counter2), (_tokenUndetermined.ExpressionBeginIndex + _counter2))
            End If
          Next
        Else
          _auxiliaryList.Add(_tokens(_counter1))
        End If
      Next

      ' The caller's list variable now refers to the rebuilt list; the original list object is not
      ' modified.
      _tokens = _auxiliaryList
      Return _returnValue
    End Function

#End Region 'Methods - Static

  End Class

  ''' <summary>
  ''' Second compilation phase: reduces the token list to one root token. Delimited levels are
  ''' collapsed from the innermost outward, and within each subexpression, operators are folded into
  ''' FunctionCall tokens by priority.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()> _
  Private NotInheritable Class __ExpressionSyntacticalAnalysis

    ''' <summary>
    ''' One-character codes used to describe a subexpression as a string, so shape rules such as
    ''' adjacent values or adjacent operators can be checked with substring searches.
    ''' </summary>
    Private Const [__SymbolicalCharacterForValue] As Char = "V"c
    Private Const [__SymbolicalCharacterForOperator] As Char = "O"c
    Private Const [__SymbolicalCharacterForOther] As Char = "?"c

    Private Sub New()
    End Sub

#Region "Methods - Static"

    ''' <summary>
    ''' Loops while more than one token remains. When delimiters exist, each pass replaces the
    ''' deepest level, and any function name before it, with one resolved token. When none exist,
    ''' the whole list must form a single subexpression, which is resolved in one step. The
    ''' resulting root token becomes the Expression, together with the typed variables.
    ''' </summary>
    Friend Shared Function AssertAndDetermineExpression( _
     ByVal _compiler As Compiler, ByVal _expression As String, ByVal _tokens As List(Of Token), ByVal _tokensVariables As Variable()) As Expression

      Assert.IsNullNot(_compiler, "_compiler", True)
      Assert.IsListFilled(_tokens, "_tokens", True)

      Dim _returnValue As Expression

      ' IsInRange(count, 0, 1) is true for 0 or 1 tokens, so the loop continues only while two or
      ' more tokens remain.
      While (Not Assert.IsInRange(_tokens.Count, "_tokens.Count", 0, 1, False))
        Dim _deepestLevelBeginAndEndTokensExist As Boolean = False
        Dim _deepestLevelBeginTokenIndex As Integer = -1
        Dim _deepestLevelEndTokenIndex As Integer = -1

        ' Fills the three ByRef outputs: whether a deepest begin/end delimiter pair exists, and
        ' the indexes of that pair in the current list.
        Levels.Delimiter.___FindDeepestLevelBeginAndEndTokensIndexes(_tokens, _deepestLevelBeginAndEndTokensExist, _deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex)

        If (Assert.IsTrue(_deepestLevelBeginAndEndTokensExist, "_deepestLevelBeginAndEndTokensExist", False)) Then

          ' Looks only at the tokens strictly between the delimiters; the number of occurrences
          ' found is the number of parameter-separated subexpressions in the level, which selects
          ' the case below.
          Dim _deepestLevelSubexpressionsOccurrences As Pri.Occurrence() = Fun.FunctionParametersSeparator.___AssertAndFindFunctionSubexpressionsOccurrences( _
           _expression, _tokens, _deepestLevelBeginTokenIndex + 1, _deepestLevelEndTokenIndex - 1)

          Select Case _deepestLevelSubexpressionsOccurrences.Length
            ' An empty level can only be the argument list of a parameterless call, so it must
            ' directly follow a FunctionName token.
            Case 0
              Dim _function As Fun.Function = Nothing
              Dim _functionSignature As Fun.FunctionSignature = Nothing
              ' A level starting at index 0 has no token before it, so it cannot be preceded by a
              ' function name.
              If (Assert.IsInRange(_deepestLevelBeginTokenIndex, "_deepestLevelBeginTokenIndex", 0, 0, False)) Then
                CompilerExpressionLevelWhenEmptyMustBePrecededByFunctionNameException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1).ToArray)
              ElseIf (Assert.IsOfTypeNot(_tokens(_deepestLevelBeginTokenIndex - 1), "_tokens(_deepestLevelBeginTokenIndex - 1)", GetType(Fun.FunctionName), False)) Then
                CompilerExpressionLevelWhenEmptyMustBePrecededByFunctionNameException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1).ToArray)
              Else
                ' Finds the compiler function the FunctionName token refers to, then takes its
                ' first signature that accepts zero parameters. Exit For at 195 stops after that
                ' function even when no signature fits, which leaves _function as Nothing.
                For Each _compilerFunction As Fun.Function In _compiler.Functions
                  If (Assert.Is(CType(_tokens(_deepestLevelBeginTokenIndex - 1), Fun.FunctionName).Function, "CType(_tokens(_deepestLevelBeginTokenIndex - 1), Fun.FunctionName).Function", _compilerFunction, "_compilerFunction", False)) Then
                    For Each _compilerFunctionSignature As Fun.FunctionSignature In _compilerFunction.Signatures
                      If (Fun.FunctionSignature.___IsCompatibleWithParameters(_compilerFunctionSignature, New Token() {})) Then
                        _function = _compilerFunction
                        _functionSignature = _compilerFunctionSignature
                        Exit For
                      End If
                    Next
                    Exit For
                  End If
                Next
                If (Assert.IsNull(_function, "_function", False)) Then
                  CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex - 1, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1 + 1).ToArray)
                Else
                  ' Argument expressions are evaluated before Insert runs, so the span goes from
                  ' the name token to the closing delimiter. After the insert, the name sits at
                  ' begin index, and the closing delimiter at end index plus 1.
                  _tokens.Insert(_deepestLevelBeginTokenIndex - 1, New Fun.FunctionCall(_compiler, _expression, _tokens(_deepestLevelBeginTokenIndex - 1).ExpressionBeginIndex, _tokens(_deepestLevelEndTokenIndex).ExpressionEndIndex, _function, _functionSignature, New Token() {}))
                  ' Removes end - begin + 2 tokens starting at begin index, which are the shifted
                  ' name through closing delimiter. For example, with [F, (, )] at begin 1 and end
                  ' 2, inserting at 0 gives [call, F, (, )], and removing 3 tokens from index 1
                  ' leaves [call].
                  _tokens.RemoveRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1 + 1)
                End If
              End If

            Case 1
              ' A single subexpression is resolved first, whether the level is a grouping or a
              ' one-parameter call.
              Dim _subexpressionToken As Token = __AssertAndDetermineExpressionResolveSubexpression(_compiler, _expression, _tokens, _deepestLevelSubexpressionsOccurrences(0))
              If (Assert.IsInRange(_deepestLevelBeginTokenIndex, "_deepestLevelBeginTokenIndex", 0, 0, False)) Then
                ' Without a function name the level is plain grouping. The resolved token replaces
                ' the begin delimiter through end delimiter: after inserting at begin, those
                ' tokens sit at begin + 1 through end + 1, which is exactly the range removed.
                _tokens.Insert(_deepestLevelBeginTokenIndex, _subexpressionToken)
                _tokens.RemoveRange(_deepestLevelBeginTokenIndex + 1, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1)
              ElseIf (Assert.IsOfTypeNot(_tokens(_deepestLevelBeginTokenIndex - 1), "_tokens(_deepestLevelBeginTokenIndex - 1)", GetType(Fun.FunctionName), False)) Then
                _tokens.Insert(_deepestLevelBeginTokenIndex, _subexpressionToken)
                _tokens.RemoveRange(_deepestLevelBeginTokenIndex + 1, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1)
              Else
                Dim _function As Fun.Function = Nothing
                Dim _functionSignature As Fun.FunctionSignature = Nothing
                For Each _compilerFunction As Fun.Function In _compiler.Functions
                  If (Assert.Is(CType(_tokens(_deepestLevelBeginTokenIndex - 1), Fun.FunctionName).Function, "CType(_tokens(_deepestLevelBeginTokenIndex - 1), Fun.FunctionName).Function", _compilerFunction, "_compilerFunction", False)) Then
                    For Each _compilerFunctionSignature As Fun.FunctionSignature In _compilerFunction.Signatures
                      ' The one-parameter call matches on the resolved subexpression token; the
                      ' first compatible signature of the referenced function wins.
                      If (Fun.FunctionSignature.___IsCompatibleWithParameters(_compilerFunctionSignature, New Token() {_subexpressionToken})) Then
                        _function = _compilerFunction
                        _functionSignature = _compilerFunctionSignature
                        Exit For
                      End If
                    Next
                    Exit For
                  End If
                Next
                If (Assert.IsNull(_function, "_function", False)) Then
                  CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex - 1, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1 + 1).ToArray)
                Else
                  _tokens.Insert(_deepestLevelBeginTokenIndex - 1, New Fun.FunctionCall(_compiler, _expression, _tokens(_deepestLevelBeginTokenIndex - 1).ExpressionBeginIndex, _tokens(_deepestLevelEndTokenIndex).ExpressionEndIndex, _function, _functionSignature, New Token() {_subexpressionToken}))
                  _tokens.RemoveRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1 + 1)
                End If
              End If

            ' Two or more subexpressions mean a parameter list, which is only valid as a function
            ' call. Every parameter is resolved before the preceding token is checked.
            Case Else
              Dim _functionParameters As New List(Of Token)
              For _counter As Integer = 0 To _deepestLevelSubexpressionsOccurrences.Length - 1
                _functionParameters.Add(__AssertAndDetermineExpressionResolveSubexpression(_compiler, _expression, _tokens, _deepestLevelSubexpressionsOccurrences(_counter)))
              Next
              If (Assert.IsInRange(_deepestLevelBeginTokenIndex, "_deepestLevelBeginTokenIndex", 0, 0, False)) Then
                CompilerExpressionLevelWhenWithTwoOrMoreParametersMustBePrecededByFunctionNameException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1).ToArray)
              ElseIf (Assert.IsOfTypeNot(_tokens(_deepestLevelBeginTokenIndex - 1), "_tokens(_deepestLevelBeginTokenIndex - 1)", GetType(Fun.FunctionName), False)) Then
                CompilerExpressionLevelWhenWithTwoOrMoreParametersMustBePrecededByFunctionNameException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1).ToArray)
              Else
                Dim _function As Fun.Function = Nothing
                Dim _functionSignature As Fun.FunctionSignature = Nothing
                For Each _compilerFunction As Fun.Function In _compiler.Functions
                  If (Assert.Is(CType(_tokens(_deepestLevelBeginTokenIndex - 1), Fun.FunctionName).Function, "CType(_tokens(_deepestLevelBeginTokenIndex - 1), Fun.FunctionName).Function", _compilerFunction, "_compilerFunction", False)) Then
                    For Each _compilerFunctionSignature As Fun.FunctionSignature In _compilerFunction.Signatures
                      ' The resolved parameters are matched in their written order against each
                      ' signature of the referenced function.
                      If (Fun.FunctionSignature.___IsCompatibleWithParameters(_compilerFunctionSignature, _functionParameters.ToArray)) Then
                        _function = _compilerFunction
                        _functionSignature = _compilerFunctionSignature
                        Exit For
                      End If
                    Next
                    Exit For
                  End If
                Next
                If (Assert.IsNull(_function, "_function", False)) Then
                  CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException.___Throw(_expression, _tokens.GetRange(_deepestLevelBeginTokenIndex - 1, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1 + 1).ToArray)
                Else
                  ' Same splice as the other call cases. For example, [F, (, 1, sep, 2, )] has
                  ' begin 1 and end 5; inserting at 0 and removing 6 tokens from index 1 leaves
                  ' only the FunctionCall.
                  _tokens.Insert(_deepestLevelBeginTokenIndex - 1, New Fun.FunctionCall(_compiler, _expression, _tokens(_deepestLevelBeginTokenIndex - 1).ExpressionBeginIndex, _tokens(_deepestLevelEndTokenIndex).ExpressionEndIndex, _function, _functionSignature, _functionParameters.ToArray))
                  _tokens.RemoveRange(_deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex - _deepestLevelBeginTokenIndex + 1 + 1)
                End If
              End If
          End Select

        Else

          ' With no delimiters left, the indexes from the level search are used as the range for
          ' splitting the remaining list by parameter separators.
          Dim _deepestLevelSubexpressionsOccurrences As Pri.Occurrence() = Fun.FunctionParametersSeparator.___AssertAndFindFunctionSubexpressionsOccurrences( _
           _expression, _tokens, _deepestLevelBeginTokenIndex, _deepestLevelEndTokenIndex)
          ' More than one occurrence means parameter separators appear outside any level, which is
          ' rejected.
          If (Assert.IsInRangeNot(_deepestLevelSubexpressionsOccurrences.Length, "_deepestLevelSubexpressionsOccurrences.Length", 1, 1, False)) Then
            CompilerExpressionFunctionParametersAreOnlyAllowedInsideLevelsException.___Throw(_expression, _tokens.ToArray)
          Else
            Dim _subexpressionToken As Token = __AssertAndDetermineExpressionResolveSubexpression(_compiler, _expression, _tokens, _deepestLevelSubexpressionsOccurrences(0))
            ' The whole remaining list resolves to one token, which ends the loop.
            _tokens.Clear()
            _tokens.Add(_subexpressionToken)
          End If
        End If
      End While

      ' Guards the index into the list below when reduction left nothing.
      If (Assert.IsInRange(_tokens.Count, "_tokens.Count", 0, 0, False)) Then
        CompilerExpressionProducedNoEndResultException.___Throw(_expression)
      End If

      _returnValue = New Expression(_expression, _tokens(0), _tokensVariables)
      Return _returnValue
    End Function

    ''' <summary>
    ''' Resolves tokens BeginIndex..EndIndex into one token. It first checks their shape through the
    ''' symbolic string, then works on a copied range and repeatedly replaces the highest-priority
    ''' operator, with its operands, by a FunctionCall until one token is left. The caller's list is
    ''' not changed here; the caller splices the returned token in.
    ''' </summary>
    Private Shared Function __AssertAndDetermineExpressionResolveSubexpression( _
     ByVal _compiler As Compiler, ByVal _expression As String, ByVal _tokens As List(Of Token), ByVal _subexpressionOccurrence As Pri.Occurrence) As Token

      Assert.IsNullNot(_compiler, "_compiler", True)
      Assert.IsListFilled(_tokens, "_tokens", True)
      Assert.IsNullNot(_subexpressionOccurrence, "_subexpressionOccurrence", True)
      Assert.IsInRange(_subexpressionOccurrence.BeginIndex, "_subexpressionOccurrence.BeginIndex", 0, _tokens.Count - 1, True)
      Assert.IsInRange(_subexpressionOccurrence.EndIndex, "_subexpressionOccurrence.EndIndex", _subexpressionOccurrence.BeginIndex, _tokens.Count - 1, True)

      Dim _returnValue As Token
      Dim _symbolicalString As String = __AssertAndDetermineExpressionResolveSubexpressionSymbolicalStringBuild(_tokens, _subexpressionOccurrence.BeginIndex, _subexpressionOccurrence.EndIndex)

      __AssertAndDetermineExpressionResolveSubexpressionSymbolicalStringAssert(_tokens, _subexpressionOccurrence, _symbolicalString)

      ' GetRange returns a new list, so the reductions below do not shift indexes in the caller's
      ' list.
      Dim _tokensToResolve As List(Of Token) = _tokens.GetRange(_subexpressionOccurrence.BeginIndex, _subexpressionOccurrence.EndIndex - _subexpressionOccurrence.BeginIndex + 1)

      ' Each pass removes one operator and one or two operands, so the count shrinks until exactly
      ' one token remains.
      While (Not Assert.IsInRange(_tokensToResolve.Count, "_tokensToResolve.Count", 1, 1, False))
        Dim _auxiliaryList As List(Of Object) = __AssertAndDetermineExpressionResolveSubexpressionAuxiliaryListBuild(_tokensToResolve)
        Dim _maximumOperatorPriority As Integer? = Nothing
        Dim _function As Fun.Function = Nothing
        Dim _functionSignature As Fun.FunctionSignature = Nothing
        Dim _functionParameters As New List(Of Token)
        Dim _beginIndex As Integer = 0
        Dim _endIndex As Integer = 0

        ' Every operator position is a candidate. An operator at position 0 is treated as unary on
        ' the following operand; any other position is binary on its neighbours. The shape checks
        ' rule out adjacent operators and a trailing operator, so the neighbours are operands.
        For _counter As Integer = 0 To _auxiliaryList.Count - 1
          If (Assert.IsOfType(_auxiliaryList(_counter), "_auxiliaryList(_counter)", GetType(___Operator), False)) Then
            For Each _compilerFunction As Fun.Function In _compiler.Functions
              ' Only functions bound to an operator take part, and the operator token must be of
              ' the type those functions declare.
              If (Assert.IsNullNot(_compilerFunction.Operator, "_compilerFunction.Operator", False) AndAlso _
               Assert.IsOfType(CType(_auxiliaryList(_counter), ___Operator).Token, "CType(_auxiliaryList(_counter),___Operator).Token", _compilerFunction.Operator.Operator, False)) Then
                For Each _compilerFunctionSignature As Fun.FunctionSignature In _compilerFunction.Signatures
                  If (Assert.IsTrue(_counter = 0, "_counter = 0", False)) Then
                    If (Fun.FunctionSignature.___IsCompatibleWithParameters(_compilerFunctionSignature, New Token() {CType(_auxiliaryList(_counter + 1), ___Value).Token})) Then
                      ' A candidate replaces the current best only when its priority is strictly
                      ' higher. Among equal priorities the first one found is kept: the leftmost
                      ' position, then the earlier function in Functions, then the earlier
                      ' signature. Equal-priority operators therefore fold from the left.
                      If (Assert.IsTrueNot(_maximumOperatorPriority.HasValue, "_maximumOperatorPriority.HasValue", False) OrElse _
                       (_maximumOperatorPriority < _compilerFunction.Operator.Priority)) Then
                        _maximumOperatorPriority = _compilerFunction.Operator.Priority
                        _function = _compilerFunction
                        _functionSignature = _compilerFunctionSignature
                        _functionParameters.Clear()
                        _functionParameters.Add(CType(_auxiliaryList(_counter + 1), ___Value).Token)
                        _beginIndex = _counter
                        _endIndex = _counter + 1
                      End If
                    End If
                  Else
                    If (Fun.FunctionSignature.___IsCompatibleWithParameters(_compilerFunctionSignature, New Token() {CType(_auxiliaryList(_counter - 1), ___Value).Token, CType(_auxiliaryList(_counter + 1), ___Value).Token})) Then
                      If (Assert.IsTrueNot(_maximumOperatorPriority.HasValue, "_maximumOperatorPriority.HasValue", False) OrElse _
                       (_maximumOperatorPriority < _compilerFunction.Operator.Priority)) Then
                        _maximumOperatorPriority = _compilerFunction.Operator.Priority
                        _function = _compilerFunction
                        _functionSignature = _compilerFunctionSignature
                        _functionParameters.Clear()
                        _functionParameters.Add(CType(_auxiliaryList(_counter - 1), ___Value).Token)
                        _functionParameters.Add(CType(_auxiliaryList(_counter + 1), ___Value).Token)
                        _beginIndex = _counter - 1
                        _endIndex = _counter + 1
                      End If
                    End If
                  End If
                Next
              End If
            Next
          End If
        Next

        If (Assert.IsTrue(_maximumOperatorPriority.HasValue, "_maximumOperatorPriority.HasValue", False)) Then
          ' For example, with "1 - 2 * 3", symbolic "VOVOV", and * given the higher priority, the
          ' pick is indexes 2..4. Inserting the call at 2 and removing 3 tokens from index 3
          ' leaves [1, -, call], and the next pass folds the minus.
          Dim _functionCall As New Fun.FunctionCall(_compiler, _expression, _tokensToResolve(_beginIndex).ExpressionBeginIndex, _tokensToResolve(_endIndex).ExpressionEndIndex, _function, _functionSignature, _functionParameters.ToArray)
          _tokensToResolve.Insert(_beginIndex, _functionCall)
          _tokensToResolve.RemoveRange(_beginIndex + 1, _endIndex - _beginIndex + 1)
        Else
          ' No operator in the remaining tokens has a signature that accepts its operands, so the
          ' reduction cannot continue.
          CompilerExpressionSubexpressionOperatorHasNoCorrespondingFunctionSignatureException.___Throw(_tokens(_subexpressionOccurrence.BeginIndex).Expression, _tokens.GetRange(_subexpressionOccurrence.BeginIndex, _subexpressionOccurrence.EndIndex - _subexpressionOccurrence.BeginIndex + 1).ToArray)
        End If
      End While

      _returnValue = _tokensToResolve(0)
      Return _returnValue
    End Function

    ''' <summary>
    ''' Wraps each token as an operand (value, variable or function call) or as an operator, so the
    ''' priority scan can test the wrapper type and cast neighbours to ___Value.
    ''' </summary>
    Private Shared Function __AssertAndDetermineExpressionResolveSubexpressionAuxiliaryListBuild( _
     ByVal _tokensToResolve As List(Of Token)) As List(Of Object)

      Assert.IsListFilled(_tokensToResolve, "_tokensToResolve", True)

      Dim _auxiliaryList As New List(Of Object)

      For Each _tokenToResolve As Token In _tokensToResolve
        If (Assert.IsDerivedOf(_tokenToResolve.GetType, "_tokenToResolve.GetType()", GetType(Values.Value), False)) Then
          _auxiliaryList.Add(New ___Value(_tokenToResolve))
        ElseIf (Assert.IsOfType(_tokenToResolve, "_tokenToResolve", GetType(Variable), False)) Then
          _auxiliaryList.Add(New ___Value(_tokenToResolve))
        ElseIf (Assert.IsOfType(_tokenToResolve, "_tokenToResolve", GetType(Fun.FunctionCall), False)) Then
          _auxiliaryList.Add(New ___Value(_tokenToResolve))
        Else
          ' Anything that is not an operand is wrapped as an operator. The symbolic-string checks
          ' already rejected tokens that are neither, so only operator tokens reach this branch.
          _auxiliaryList.Add(New ___Operator(_tokenToResolve))
        End If
      Next

      Return _auxiliaryList
    End Function

    ''' <summary>
    ''' Rejects subexpression shapes that operator resolution cannot reduce: a token that is neither
    ''' value nor operator, two operands side by side, two operators side by side, or a trailing
    ''' operator. A leading operator is allowed and is treated as unary.
    ''' </summary>
    Private Shared Sub __AssertAndDetermineExpressionResolveSubexpressionSymbolicalStringAssert( _
     ByVal _tokens As List(Of Token), ByVal _subexpressionOccurrence As Pri.Occurrence, ByVal _symbolicalString As String)

      Assert.IsListFilled(_tokens, "_tokens", True)
      Assert.IsNullNot(_subexpressionOccurrence, "_subexpressionOccurrence", True)
      Assert.IsNullNot(_symbolicalString, "_symbolicalString", True)

      Dim _symbolicalStringInvalidTokensOccurrences As Pri.Occurrence() = Pri.String.FindOccurrences(_symbolicalString, __SymbolicalCharacterForOther)
      If (Assert.IsInRange(_symbolicalStringInvalidTokensOccurrences.Length, "_symbolicalStringInvalidTokensOccurrences.Length", 1, Integer.MaxValue, False)) Then
        ' The symbolic string has one character per token, so character position i maps to token
        ' BeginIndex + i; only the first invalid token is reported.
        CompilerExpressionSubexpressionTokenTypeIsValidNotException.___Throw( _
         _tokens(_subexpressionOccurrence.BeginIndex + _symbolicalStringInvalidTokensOccurrences(0).BeginIndex), _
         _tokens(_subexpressionOccurrence.BeginIndex + _symbolicalStringInvalidTokensOccurrences(0).BeginIndex).GetType)
      End If

      ' "VV" means two operands with no operator between them, such as two literals written next
      ' to each other.
      If (Assert.IsInRange(Pri.String.FindOccurrences(_symbolicalString, __SymbolicalCharacterForValue + __SymbolicalCharacterForValue).Length, "Pri.String.FindOccurrences(_symbolicalString, __SymbolicalCharacterForValue + __SymbolicalCharacterForValue).Length", 1, Integer.MaxValue, False)) Then
        CompilerExpressionSubexpressionContainsAdjacentValuesOrVariablesOrFunctionCallsException.___Throw(_tokens(_subexpressionOccurrence.BeginIndex).Expression, _tokens.GetRange(_subexpressionOccurrence.BeginIndex, _subexpressionOccurrence.EndIndex - _subexpressionOccurrence.BeginIndex + 1).ToArray)
      End If
      If (Assert.IsInRange(Pri.String.FindOccurrences(_symbolicalString, __SymbolicalCharacterForOperator + __SymbolicalCharacterForOperator).Length, "Pri.String.FindOccurrences(_symbolicalString, __SymbolicalCharacterForOperator + __SymbolicalCharacterForOperator).Length", 1, Integer.MaxValue, False)) Then
        CompilerExpressionSubexpressionContainsAdjacentOperatorsException.___Throw(_tokens(_subexpressionOccurrence.BeginIndex).Expression, _tokens.GetRange(_subexpressionOccurrence.BeginIndex, _subexpressionOccurrence.EndIndex - _subexpressionOccurrence.BeginIndex + 1).ToArray)
      End If
      If (Assert.IsTrue(___Texts.EndsWith(_symbolicalString, __SymbolicalCharacterForOperator), "___Texts.EndsWith( _symbolicalString,__SymbolicalCharacterForOperator)", False)) Then
        CompilerExpressionSubexpressionEndsWithOperatorException.___Throw(_tokens(_subexpressionOccurrence.BeginIndex).Expression, _tokens.GetRange(_subexpressionOccurrence.BeginIndex, _subexpressionOccurrence.EndIndex - _subexpressionOccurrence.BeginIndex + 1).ToArray)
      End If
    End Sub

    ''' <summary>
    ''' Builds one character per token in BeginIndex..EndIndex: O for Operators.Operator-derived
    ''' tokens, V for Values.Value-derived tokens, variables and function calls, and ? for anything
    ''' else. For example, the tokens 1 + x give "VOV".
    ''' </summary>
    Private Shared Function __AssertAndDetermineExpressionResolveSubexpressionSymbolicalStringBuild( _
     ByVal _tokens As List(Of Token), ByVal _beginIndex As Integer, ByVal _endIndex As Integer) As String

      Assert.IsListFilled(_tokens, "_tokens", True)
      Assert.IsInRange(_beginIndex, "_beginIndex", 0, Integer.MaxValue, True)
      Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, Integer.MaxValue, True)

      Dim _symbolicalString As New System.Text.StringBuilder(String.Empty)

      For _counter As Integer = _beginIndex To _endIndex
        Dim _token As Token = _tokens(_counter)
        ' Operators are tested before values, so a token type derived from both would be coded as
        ' an operator.
        If (Assert.IsDerivedOf(_token.GetType, "_token.GetType()", GetType(Operators.Operator), False)) Then
          _symbolicalString.Append(__SymbolicalCharacterForOperator)
        ElseIf (Assert.IsDerivedOf(_token.GetType, "_token.GetType()", GetType(Values.Value), False)) Then
          _symbolicalString.Append(__SymbolicalCharacterForValue)
        ElseIf (Assert.IsOfType(_token, "_token", GetType(Variable), False)) Then
          _symbolicalString.Append(__SymbolicalCharacterForValue)
        ElseIf (Assert.IsOfType(_token, "_token", GetType(Fun.FunctionCall), False)) Then
          _symbolicalString.Append(__SymbolicalCharacterForValue)
        Else
          _symbolicalString.Append(__SymbolicalCharacterForOther)
        End If
      Next

      Return _symbolicalString.ToString
    End Function

#End Region 'Methods - Static

  End Class

  ''' <summary>
  ''' Bridge between lexing and syntax: asks the host, through the ExpressionVariablesTypesRequest
  ''' event, for the types of the variables found in the tokens, and applies those types to the
  ''' variable tokens.
  ''' </summary>
  <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
  Private NotInheritable Class __ExpressionVariablesTypesRequest

    Private Sub New()
    End Sub

#Region "Methods - Static"

    ''' <summary>
    ''' Returns the distinct variables. When there are any, the event is raised once, and each
    ''' variable returned in the event arguments has its Type set on every matching token, so
    ''' repeated uses of one variable all receive the same type.
    ''' </summary>
    Friend Shared Function RequestAndAssertAndDefine( _
     ByVal _compiler As Compiler, ByVal _expression As String, ByVal _tokens As List(Of Token)) As Variable()

      Assert.IsNullNot(_compiler, "_compiler", True)
      Assert.IsListFilled(_tokens, "_tokens", True)

      Dim _returnValue As Variable() = Variable.___GetDistinct(_tokens)

      If (Assert.IsInRange(_returnValue.Length, "_returnValue.Length", 1, Integer.MaxValue, False)) Then

        Dim _eventArguments As New CompilerExpressionVariablesTypesRequestEventArgs(_returnValue)
        ' Any exception thrown by a handler is wrapped, so a host can cancel compilation by
        ' throwing from its handler.
        Try
          _compiler.___OnExpressionVariablesTypesRequest(_compiler, _eventArguments)
        Catch _e As System.Exception
          CompilerExpressionVariablesTypesRequestAbortedException.___Throw(_e)
        End Try

        For Each _eventArgumentVariable As CompilerExpressionVariablesTypesRequestEventArgsVariable In _eventArguments.Variables
          For _counter As Integer = 0 To _tokens.Count - 1
            If (Assert.IsOfType(_tokens(_counter), "_tokens(_counter)", GetType(Variable), False)) Then
              Dim _tokenVariable As Variable = _tokens(_counter)
              ' Matching goes through ___NamesReferToTheSameVariable rather than direct string
              ' equality, so the naming rule is decided in one place.
              If (Variable.___NamesReferToTheSameVariable(_eventArgumentVariable.Name, _tokenVariable.ExpressionPart)) Then
                Try
                  ' The Type setter can reject a type; that failure is reported with the
                  ' expression, the token and the offending type.
                  _tokenVariable.Type = _eventArgumentVariable.Type
                Catch _e As System.Exception
                  CompilerExpressionVariableTypeIsValidNotException.___Throw(_expression, _tokenVariable, _eventArgumentVariable.Type, _e)
                End Try
              End If
            End If
          Next
        Next
      End If

      Return _returnValue
    End Function

#End Region 'Methods - Static

  End Class

  ''' <summary>
  ''' Validates a function set before the compiler accepts it.
  ''' </summary>
  <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
  Private NotInheritable Class __FunctionsAnalysis

    Private Sub New()
    End Sub

#Region "Methods - Shared"

    ''' <summary>
    ''' Requires at least one function, no function object listed twice, and no repeated names. Any
    ''' two functions bound to the same operator type must not share an equal signature, because
    ''' operator resolution could not then tell which one an operand pair belongs to.
    ''' </summary>
    Friend Shared Sub AssertAreValid( _
     ByVal _compiler As Compiler, ByVal _functions As Fun.Function())

      Assert.IsNullNot(_compiler, "_compiler", True)
      Assert.IsListFilled(_functions, "_functions", True)

      Assert.IsInRange(_functions.Length, "_functions.Length", 1, Integer.MaxValue, True)
      Assert.IsListWithUniqueValues(_functions, "_functions", True)

      ' Names are taken from a name-keyed dictionary built from the candidate array; the instance
      ' cache is not used, because the set is not yet accepted.
      ___Identifiers.AssertAreRepeatedNot( _
       _compiler.___FunctionsSortedGet(_functions).Keys.ToArray, True)

      ' Compares each unordered pair once (counter2 starts after counter1), and only pairs where
      ' both functions bind the same operator type.
      For _counter1 As Integer = 0 To _functions.Length - 1
        For _counter2 As Integer = _counter1 + 1 To _functions.Length - 1
          If (Assert.IsNullNot(_functions(_counter1).Operator, "_functions(_counter1).Operator", False) AndAlso Assert.IsNullNot(_functions(_counter2).Operator, "_functions(_counter2).Operator", False) AndAlso Assert.Is(_functions(_counter1).Operator.Operator, "_functions(_counter1).Operator.Operator", _functions(_counter2).Operator.Operator, "_functions(_counter2).Operator.Operator", False)) Then
            For _counter3 As Integer = 0 To _functions(_counter1).Signatures.Length - 1
              For _counter4 As Integer = 0 To _functions(_counter2).Signatures.Length - 1
                If (_functions(_counter1).Signatures(_counter3).Equals(_functions(_counter2).Signatures(_counter4))) Then
                  CompilerFunctionsWithSameOperatorHaveEqualSignaturesException.___Throw(_functions(_counter1), _functions(_counter1).Signatures(_counter3), _functions(_counter2), _functions(_counter2).Signatures(_counter4))
                End If
              Next
            Next
          End If
        Next
      Next
    End Sub

#End Region 'Methods - Static

  End Class

  ''' <summary>
  ''' Entry of the lexer's lookup table. Data holds a Fun.Function for function items, an operator
  ''' Type for operator items, and Nothing for the two boolean items.
  ''' </summary>
  <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
  Friend NotInheritable Class ___FunctionsAndOperatorsAndBooleanValuesItem

    Private __Type As ___FunctionsAndOperatorsAndBooleanValuesItemType = ___FunctionsAndOperatorsAndBooleanValuesItemType.Function
    Private __Data As Object = Nothing

    Friend Sub New( _
     ByVal _type As ___FunctionsAndOperatorsAndBooleanValuesItemType, ByVal _data As Object)

      MyBase.New()

      Me.Type = _type
      Me.Data = _data
    End Sub

#Region "Properties"

    Friend Property Type() As ___FunctionsAndOperatorsAndBooleanValuesItemType
      Get
        Return __Type
      End Get
      Private Set(ByVal _value As ___FunctionsAndOperatorsAndBooleanValuesItemType)
        __Type = _value
      End Set
    End Property

    Friend Property Data() As Object
      Get
        Return __Data
      End Get
      Private Set(ByVal _value As Object)
        __Data = _value
      End Set
    End Property

#End Region 'Properties

  End Class

  ''' <summary>
  ''' Marks a token as an operator in the resolver's working list.
  ''' </summary>
  <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
  Friend NotInheritable Class ___Operator

    Private __Token As Operators.Operator = Nothing

    Friend Sub New(ByVal _token As Operators.Operator)

      MyBase.New()

      Me.Token = _token
    End Sub

#Region "Properties"

    Friend Property Token() As Operators.Operator
      Get
        Return __Token
      End Get
      Private Set(ByVal _value As Operators.Operator)
        __Token = _value
      End Set
    End Property

#End Region 'Properties

  End Class

  ''' <summary>
  ''' Marks a token as an operand (value, variable or function call) in the resolver's working list.
  ''' </summary>
  <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
  Friend NotInheritable Class ___Value

    Private __Token As Token = Nothing

    Friend Sub New(ByVal _token As Token)

      MyBase.New()

      Me.Token = _token
    End Sub

#Region "Properties"

    Friend Property Token() As Token
      Get
        Return __Token
      End Get
      Private Set(ByVal _value As Token)
        __Token = _value
      End Set
    End Property

#End Region 'Properties

  End Class

#End Region 'Partials

#End Region 'Types

#Region "Methods"

#Region "Constructors"

  ''' <summary>
  ''' Uses the given functions as they are; the Functions setter validates them and throws when they
  ''' are invalid.
  ''' </summary>
  Public Sub New(ByVal _functions As Fun.Function())

    MyBase.New()

    Me.Functions = _functions
  End Sub

  ''' <summary>
  ''' Builds the function set from the selected built-in groups in a fixed order, then appends the
  ''' additional functions. The combined set is validated as one, so an additional function clashing
  ''' with a built-in one by name or operator signature is rejected.
  ''' </summary>
  Public Sub New( _
   ByVal _includeBuiltinConversionFunctions As Boolean, _
   ByVal _includeBuiltinMathFunctions As Boolean, _
   ByVal _includeBuiltinTypeInferenceFunctions As Boolean, _
   ByVal _includeBuiltinLogicalFunctions As Boolean, _
   ByVal _includeBuiltinRelationalFunctions As Boolean, _
   ByVal _includeBuiltinStringsFunctions As Boolean, _
   ByVal _includeBuiltinDateTimesFunctions As Boolean, _
   ByVal _additionalFunctions As Fun.Function())

    MyBase.New()

    ' The additional array may be empty but must not be Nothing.
    Assert.IsNullNot(_additionalFunctions, "_additionalFunctions", True)

    Dim _functions As New List(Of Fun.Function)

    If (_includeBuiltinConversionFunctions) Then
      _functions.Add(New Fun.Conversion.ToBoolean)
      _functions.Add(New Fun.Conversion.ToDateTime)
      _functions.Add(New Fun.Conversion.ToDecimal)
      _functions.Add(New Fun.Conversion.ToInteger)
      _functions.Add(New Fun.Conversion.ToString)
    End If
    If (_includeBuiltinMathFunctions) Then
      _functions.Add(New Fun.Math.Add)
      _functions.Add(New Fun.Math.Divide)
      _functions.Add(New Fun.Math.Exponentiate)
      _functions.Add(New Fun.Math.Multiply)
      _functions.Add(New Fun.Math.Negative)
      _functions.Add(New Fun.Math.Positive)
      _functions.Add(New Fun.Math.SquareRoot)
      _functions.Add(New Fun.Math.Subtract)
      _functions.Add(New Fun.Math.Modulus)
    End If
    If (_includeBuiltinTypeInferenceFunctions) Then
      _functions.Add(New Fun.TypeInference.IsBoolean)
      _functions.Add(New Fun.TypeInference.IsDateTime)
      _functions.Add(New Fun.TypeInference.IsDecimal)
      _functions.Add(New Fun.TypeInference.IsInteger)
      _functions.Add(New Fun.TypeInference.IsString)
    End If
    If (_includeBuiltinLogicalFunctions) Then
      _functions.Add(New Fun.Logical.Complement)
      _functions.Add(New Fun.Logical.Conjunction)
      _functions.Add(New Fun.Logical.Disjunction)
    End If
    If (_includeBuiltinRelationalFunctions) Then
      _functions.Add(New Fun.Relational.Different)
      _functions.Add(New Fun.Relational.Equals)
      _functions.Add(New Fun.Relational.HigherOrEquals)
      _functions.Add(New Fun.Relational.HigherThan)
      _functions.Add(New Fun.Relational.LowerOrEquals)
      _functions.Add(New Fun.Relational.LowerThan)
    End If
    If (_includeBuiltinStringsFunctions) Then
      _functions.Add(New Fun.Strings.Contains)
      _functions.Add(New Fun.Strings.EndsWith)
      _functions.Add(New Fun.Strings.IndexOf)
      _functions.Add(New Fun.Strings.LastIndexOf)
      _functions.Add(New Fun.Strings.StartsWith)
      _functions.Add(New Fun.Strings.Trim)
      _functions.Add(New Fun.Strings.TrimEnd)
      _functions.Add(New Fun.Strings.TrimStart)
      _functions.Add(New Fun.Strings.Concatenate)
      _functions.Add(New Fun.Strings.Length)
      _functions.Add(New Fun.Strings.PadLeft)
      _functions.Add(New Fun.Strings.PadRight)
      _functions.Add(New Fun.Strings.Substring)
      _functions.Add(New Fun.Strings.Left)
      _functions.Add(New Fun.Strings.Right)
    End If
    If (_includeBuiltinDateTimesFunctions) Then
      _functions.Add(New Fun.DateTimes.Day)
      _functions.Add(New Fun.DateTimes.Hour)
      _functions.Add(New Fun.DateTimes.Millisecond)
      _functions.Add(New Fun.DateTimes.Minute)
      _functions.Add(New Fun.DateTimes.Month)
      _functions.Add(New Fun.DateTimes.Second)
      _functions.Add(New Fun.DateTimes.Year)
      _functions.Add(New Fun.DateTimes.DateTimeAdd)
      _functions.Add(New Fun.DateTimes.DateTimeSubtract)
    End If

    ' Appending after the built-ins places additional functions later in Functions, which matters
    ' where lookups stop at the first match.
    _functions.AddRange(_additionalFunctions)

    Me.Functions = _functions.ToArray
  End Sub

#End Region 'Constructors

#Region "Methods - Shared"

#Region "Compile"

  ''' <summary>
  ''' Compiles the specified string expression into an expression.
  ''' </summary>
  ''' <param name="_expression">The expression string to compile.</param>
  ''' <exception cref="CompilerExpressionCantBeDeterminedException">
  ''' When an expression cannot be determined from the specified string expression.</exception>
  ''' <exception cref="CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException">
  ''' When a function name and the parameters preceeding it have no valid corresponding function signature.</exception>
  ''' <exception cref="CompilerExpressionFunctionParametersAreOnlyAllowedInsideLevelsException">
  ''' When function parameters are used outside <see cref="Levels.Level">levels</see>.</exception>
  ''' <exception cref="CompilerExpressionHasUndeterminedTokensException">
  ''' When the specified string expression has unidentifiable portions which cant be determined as <see cref="Token">tokens</see>.</exception>
  ''' <exception cref="CompilerExpressionIsEmptyException">
  ''' When the specified string expression is empty.</exception>
  ''' <exception cref="CompilerExpressionLevelWhenEmptyMustBePrecededByFunctionNameException">
  ''' When a <see cref="Levels.Level">level</see> with no parameters(an empty level) is not preceeded by a function name.</exception>
  ''' <exception cref="CompilerExpressionLevelWhenWithTwoOrMoreParametersMustBePrecededByFunctionNameException">
  ''' When a <see cref="Levels.Level">level</see> with two or more parameters is not preceeded by a function name.</exception>
  ''' <exception cref="CompilerExpressionProducedNoEndResultException">
  ''' When the compilation process ended with no <see cref="Expression">expression</see> generated.</exception>
  ''' <exception cref="CompilerExpressionSubexpressionContainsAdjacentOperatorsException">
  ''' When a <see cref="Levels.Level">level</see> contains adjacent <see cref="Operators.Operator">operators</see> that are invalid.</exception>
  ''' <exception cref="CompilerExpressionSubexpressionContainsAdjacentValuesOrVariablesOrFunctionCallsException">
  ''' When a <see cref="Levels.Level">level</see> contains adjacent <see cref="Values.Value">values</see>, <see cref="Variable">variables</see> or <see cref="Fun.FunctionCall">function calls</see> which are invalid.</exception>
  ''' <exception cref="CompilerExpressionSubexpressionEndsWithOperatorException">
  ''' When a <see cref="Levels.Level">level</see> ends with an <see cref="Operators.Operator">operator</see> which is invalid.</exception>
  ''' <exception cref="CompilerExpressionSubexpressionOperatorHasNoCorrespondingFunctionSignatureException">
  ''' When an <see cref="Operators.Operator">operator</see> has no corresponding <see cref="Fun.FunctionSignature">function signature</see>.</exception>
  ''' <exception cref="CompilerExpressionSubexpressionTokenTypeIsValidNotException">
  ''' When a <see cref="Token">token</see> type within a <see cref="Levels.Level">level</see> is not valid.</exception>
  ''' <exception cref="CompilerExpressionVariablesTypesRequestAbortedException">
  ''' When the process of requesting types to <see cref="Variable">variables</see> is aborted by an exception.</exception>
  ''' <exception cref="CompilerExpressionVariableTypeIsValidNotException">
  ''' When a variable type is not valid.</exception>
  Public Function Compile(ByVal _expression As String) As Expression

    ' Each call builds a fresh token list; the only state shared between calls is the compiler's
    ' cached lookup dictionaries.
    Assert.IsNullNot(_expression, "_expression", True)

    Dim _tokens As List(Of Token) = __ExpressionLexicalAnalysis.AssertAndParse(Me, _expression)
    ' Variable types are assigned before syntactical analysis, so the signature compatibility
    ' checks there see variable tokens that already carry their types.
    Dim _tokensVariables As Variable() = __ExpressionVariablesTypesRequest.RequestAndAssertAndDefine(Me, _expression, _tokens)

    Return __ExpressionSyntacticalAnalysis.AssertAndDetermineExpression(Me, _expression, _tokens, _tokensVariables)
  End Function

#End Region 'Compile

#End Region 'Methods - Shared

#End Region 'Methods

#Region "Properties"

#Region "Functions"

  ''' <summary>
  ''' Starts empty; the constructors assign the validated set through the private setter.
  ''' </summary>
  Private __Functions As Fun.Function() = New Fun.Function() {}
  ''' <summary>
  ''' Cache of functions keyed by name, built on the first call to ___FunctionsSortedGet. In this
  ''' class Functions is assigned only in the constructors, which run before any cache is built.
  ''' </summary>
  Private __FunctionsSorted As Dictionary(Of String, Fun.Function) = Nothing

  ''' <summary>
  ''' Gets or sets the functions of the compiler.
  ''' </summary>
  ''' <exception cref="CompilerFunctionsAreValidNotException">
  ''' When the functions do not have valid configuration.</exception>
  Public Property Functions() As Fun.Function()

    Get

      Return __Functions
    End Get
    Private Set(ByVal _value As Fun.Function())

      ' Any validation failure, whatever its type, is reported as
      ' CompilerFunctionsAreValidNotException with the rejected set, and __Functions is stored
      ' only after the check returns.
      Try
        __FunctionsAnalysis.AssertAreValid(Me, _value)
      Catch _e As System.Exception
        CompilerFunctionsAreValidNotException.___Throw(_value, _e)
      End Try

      __Functions = _value
    End Set
  End Property

  ''' <summary>
  ''' Lazily builds and caches the name-keyed dictionary in descending name order: entries are
  ''' sorted ascending in a SortedDictionary, then copied in reverse. Code that enumerates the
  ''' result relies on Dictionary yielding entries in insertion order, which holds as long as
  ''' nothing is removed.
  ''' </summary>
  Friend Function ___FunctionsSortedGet() As Dictionary(Of String, Fun.Function)

    If (Assert.IsNull(__FunctionsSorted, "__FunctionsSorted", False)) Then

      Dim _auxiliaryList1 As New SortedDictionary(Of String, Fun.Function)

      For Each _compilerFunction As Fun.Function In Me.Functions
        ' SortedDictionary.Add throws ArgumentException when two functions share a name.
        _auxiliaryList1.Add(_compilerFunction.Name, _compilerFunction)
      Next

      __FunctionsSorted = New Dictionary(Of String, Fun.Function)
      For _counter As Integer = _auxiliaryList1.Count - 1 To 0 Step -1
        __FunctionsSorted.Add(_auxiliaryList1.ElementAt(_counter).Key, _auxiliaryList1.ElementAt(_counter).Value)
      Next
    End If

    Return __FunctionsSorted
  End Function

  ''' <summary>
  ''' Same ordering as the cached overload, but built from the given array without caching, so a set
  ''' can be checked before it is assigned.
  ''' </summary>
  Friend Function ___FunctionsSortedGet( _
   ByVal _functions As Fun.Function()) As Dictionary(Of String, Fun.Function)

    Assert.IsListFilled(_functions, "_functions", True)

    Dim _auxiliaryList1 As New SortedDictionary(Of String, Fun.Function)

    For Each _compilerFunction As Fun.Function In _functions
      _auxiliaryList1.Add(_compilerFunction.Name, _compilerFunction)
    Next

    Dim _returnValue As New Dictionary(Of String, Fun.Function)
    For _counter As Integer = _auxiliaryList1.Count - 1 To 0 Step -1
      _returnValue.Add(_auxiliaryList1.ElementAt(_counter).Key, _auxiliaryList1.ElementAt(_counter).Value)
    Next

    Return _returnValue
  End Function

#End Region 'Functions

#Region "Operators"

  ''' <summary>
  ''' Gets the types of supported operators types.
  ''' </summary>
  Public Shared ReadOnly Property SupportedOperatorsTypes() As Type()

    Get

      ' Lists the operator types known to Operators.Operator, in the order of its sorted operator
      ' table.
      Return Operators.Operator.___OperatorsSortedGet.Values.ToArray
    End Get
  End Property

#End Region 'Operators

#Region "Values"

  ''' <summary>
  ''' Gets the types of supported values types.
  ''' </summary>
  Public Shared ReadOnly Property SupportedValuesTypes() As Type()

    Get

      Return Values.Value.___TypesGet
    End Get
  End Property

#End Region 'Values

#Region "Text"

  ''' <summary>
  ''' Gets the method used when comparing texts.
  ''' </summary>
  Public Shared ReadOnly Property TextComparisonMethod() As StringComparison

    Get

      Return ___Texts.ComparisonMethod
    End Get
  End Property

#End Region 'Text

#Region "Other - Internal"

  ''' <summary>
  ''' Lazily builds the lexer's combined table of function names, operator keys and the two boolean
  ''' literal representations, copied in descending key order so prefix-sharing keys are tried
  ''' longest first. All keys share one SortedDictionary, so a function name equal to an operator
  ''' key or boolean representation makes Add throw ArgumentException.
  ''' </summary>
  Friend Function ___FunctionsAndOperatorsAndBooleanValuesSortedGet() As Dictionary(Of String, ___FunctionsAndOperatorsAndBooleanValuesItem)

    If (Assert.IsNull(__FunctionsAndOperatorsAndBooleanValuesSorted, "__FunctionsAndOperatorsAndBooleanValuesSorted", False)) Then

      Dim _auxiliaryList1 As New SortedDictionary(Of String, ___FunctionsAndOperatorsAndBooleanValuesItem)

      ' Reads the functions through the name cache, so that cache is built first if needed.
      For Each _compilerFunction As Fun.Function In Me.___FunctionsSortedGet.Values.ToArray
        _auxiliaryList1.Add(_compilerFunction.Name, New ___FunctionsAndOperatorsAndBooleanValuesItem(___FunctionsAndOperatorsAndBooleanValuesItemType.Function, _compilerFunction))
      Next
      For Each _operatorType As KeyValuePair(Of String, Type) In Operators.Operator.___OperatorsSortedGet
        _auxiliaryList1.Add(_operatorType.Key, New ___FunctionsAndOperatorsAndBooleanValuesItem(___FunctionsAndOperatorsAndBooleanValuesItemType.Operator, _operatorType.Value))
      Next
      _auxiliaryList1.Add(Values.Boolean.FalseValueRepresentation, New ___FunctionsAndOperatorsAndBooleanValuesItem(___FunctionsAndOperatorsAndBooleanValuesItemType.BooleanFalseValue, Nothing))
      _auxiliaryList1.Add(Values.Boolean.TrueValueRepresentation, New ___FunctionsAndOperatorsAndBooleanValuesItem(___FunctionsAndOperatorsAndBooleanValuesItemType.BooleanTrueValue, Nothing))

      __FunctionsAndOperatorsAndBooleanValuesSorted = New Dictionary(Of String, ___FunctionsAndOperatorsAndBooleanValuesItem)
      For _counter As Integer = _auxiliaryList1.Count - 1 To 0 Step -1
        __FunctionsAndOperatorsAndBooleanValuesSorted.Add(_auxiliaryList1.ElementAt(_counter).Key, _auxiliaryList1.ElementAt(_counter).Value)
      Next
    End If

    Return __FunctionsAndOperatorsAndBooleanValuesSorted
  End Function

#End Region 'Other - Internal

#End Region 'Properties

#Region "Overridden - Protected - Others"

  ''' <summary>
  ''' Raises ExpressionVariablesTypesRequest for the variable-types phase; the sender is passed
  ''' through as given.
  ''' </summary>
  Friend Sub ___OnExpressionVariablesTypesRequest( _
   ByVal _sender As Object, ByVal _arguments As CompilerExpressionVariablesTypesRequestEventArgs)

    RaiseEvent ExpressionVariablesTypesRequest(_sender, _arguments)
  End Sub

#End Region 'Overridden - Protected - Others

#Region "Events"

  ''' <summary>
  ''' Raised during Compile when the expression contains variables; handlers are expected to fill in
  ''' a type for each variable in the event arguments.
  ''' </summary>
  Public Event ExpressionVariablesTypesRequest As EventHandler(Of CompilerExpressionVariablesTypesRequestEventArgs)

  ''' <summary>
  ''' Cache for ___FunctionsAndOperatorsAndBooleanValuesSortedGet, built once per compiler instance
  ''' on first use.
  ''' </summary>
  Private __FunctionsAndOperatorsAndBooleanValuesSorted As Dictionary(Of String, ___FunctionsAndOperatorsAndBooleanValuesItem) = Nothing

#End Region 'Events

End Class

End Namespace
