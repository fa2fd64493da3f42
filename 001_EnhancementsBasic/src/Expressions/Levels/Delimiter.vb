Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Levels
Namespace Expressions.Levels
    ''' <summary>Base class for the compiler delimiters.</summary>
    <Serializable()> <DebuggerStepThrough()> Public MustInherit Class Delimiter : Inherits Token
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Friend Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByVal _expressionEndIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
        End Sub
#End Region
#Region "Parse"
        ''' <summary>Private sorted delimiters types dictionary by expression order.</summary>
        Private Shared __DelimitersSorted As Dictionary(Of String, Type) = Nothing
        ''' <summary>Private sorted delimiters types dictionary getter by the expression order.</summary>
        Private Shared Function __DelimitersSortedGet() As Dictionary(Of String, Type)
            ' The table is built on the first call and kept in the shared field, and later calls
            ' return that same instance. A new delimiter type must be registered here or __Parse
            ' will never try it.
            If Assert.IsNull(__DelimitersSorted, "__DelimitersSorted", False) Then
                ' The SortedDictionary orders the representations by key. A second type with the
                ' same representation would make Add throw.
                Dim _delimitersSorted As SortedDictionary(Of String, Type) = New SortedDictionary(Of String, Type)()
                _delimitersSorted.Add(DelimiterBegin.Representation, GetType(DelimiterBegin))
                _delimitersSorted.Add(DelimiterEnd.Representation, GetType(DelimiterEnd))
                __DelimitersSorted = New Dictionary(Of String, Type)()
                ' Add the types in the reverse order of the sorted delimiters representations.
                For i As Integer = _delimitersSorted.Count - 1 To 0 Step -1
                    ' A representation that is a prefix of another sorts before it, so copying in
                    ' reverse makes __Parse try the longer one first.
                    __DelimitersSorted.Add(_delimitersSorted.ElementAt(i).Key, _delimitersSorted.ElementAt(i).Value)
                Next
            End If
            Return __DelimitersSorted
        End Function
        ''' <summary>
        ''' Returns either the matched Delimiter or an unthrown DelimiterParseException. This lets
        ''' Parse throw the failure and TryParse turn it into False without a try block.
        ''' </summary>
        Private Shared Function __Parse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            Dim _delimiterBegin As DelimiterBegin = Nothing
            Dim _delimiterEnd As DelimiterEnd = Nothing
            Dim _currentType As Type = Nothing
            ' Cycle through the delimiters looking for a match.
            For Each _currentType In __DelimitersSortedGet().Values.ToArray()
                ' The type test comes first and AndAlso short-circuits, so only the TryParse of
                ' the visited type runs. The first success ends the loop, so the dictionary order
                ' decides between overlapping representations.
                If Assert.Is(_currentType, "_delimiter", GetType(DelimiterBegin), "GetType(DelimiterBegin)", False) _
                    AndAlso Assert.IsTrue(DelimiterBegin.TryParse(_expression, _expressionBeginIndex, _delimiterBegin), "DelimiterBegin.TryParse(_expression, _expressionBeginIndex, _delimiterBegin)", False) Then
                    _returnValue = _delimiterBegin
                    Exit For
                End If
                If Assert.Is(_currentType, "_delimiter", GetType(DelimiterEnd), "GetType(DelimiterEnd)", False) _
                    AndAlso Assert.IsTrue(DelimiterEnd.TryParse(_expression, _expressionBeginIndex, _delimiterEnd), "DelimiterEnd.TryParse(_expression, _expressionBeginIndex, _delimiterEnd)", False) Then
                    _returnValue = _delimiterEnd
                    Exit For
                End If
            Next
            ' No delimiter starts at this index, which also covers null, empty or out-of-range
            ' input. The failure is returned, not thrown.
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                _returnValue = DelimiterParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function
        ''' <summary>Parses the given expression searching for an delimiter.</summary>
        Public Shared Function [Parse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Delimiter
            ' An unmatched position throws DelimiterParseException rather than a per-type
            ' exception, because the per-type failures stay inside the TryParse calls.
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_returnValue", GetType(DelimiterParseException), False) Then
                DelimiterParseException.___Throw(_dummy)
            End If
            ' Past the check _dummy holds a Delimiter, and the Object is narrowed to it by
            ' implicit conversion.
            Return _dummy
        End Function
        ''' <summary>Try-Parses the given expression searching for an delimiter. Doesn't raises an exception if parse operation throws an exception. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Public Shared Function [TryParse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByRef _result As Delimiter) As Boolean
            Dim _returnValue As Boolean = False
            ' Never throws for a missing delimiter. _result is set to Nothing on failure, so no
            ' value passed in by the caller is left behind.
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_dummy", GetType(DelimiterParseException), False) Then
                _result = Nothing
                _returnValue = False
            Else
                _result = _dummy
                _returnValue = True
            End If
            Return _returnValue
        End Function
        ''' <summary>Asserts if delimiters are balanced and if the tokens list have delimiters in balanced forms.</summary>
        Friend Shared Sub ___Assert(ByVal _tokensList As List(Of Token))
            ' The list must hold at least one token, because _tokensList(0) supplies the
            ' expression for both exceptions below.
            Assert.IsListFilled(_tokensList, "_tokensList", True)
            Dim _delimiterBeginTokensCount As Integer = 0
            Dim _delimiterEndTokensCount As Integer = 0
            For _counter As Integer = 0 To _tokensList.Count - 1
                If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterBegin), False) Then _delimiterBeginTokensCount = _delimiterBeginTokensCount + 1
                If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterEnd), False) Then _delimiterEndTokensCount = _delimiterEndTokensCount + 1
            Next
            ' Fires when the counts differ. For example, "(()" gives 2 opening and 1 closing
            ' delimiters.
            If Assert.IsInRangeNot(_delimiterBeginTokensCount, "_delimiterBeginTokensCount", _delimiterEndTokensCount, _delimiterEndTokensCount, False) Then
                ' If the delimiters count are not equal, throw an balanced delimiters exception.
                CompilerExpressionLevelsDelimitersCountAreEqualNotException.___Throw(_tokensList(0).Expression, _delimiterBeginTokensCount, _delimiterEndTokensCount)
            End If
            ' Second pass. The counts are equal here, so the running level can only end non-zero
            ' by leaving the loop early.
            Dim _currentLevel As Integer = 0
            For _counter As Integer = 0 To _tokensList.Count - 1
                If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterBegin), False) Then _currentLevel = _currentLevel + 1
                If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterEnd), False) Then _currentLevel = _currentLevel - 1
                ' A level below zero means a closing delimiter came before its opening one. ")("
                ' has equal counts but reaches -1 at the first token, and the scan stops there.
                If Assert.IsInRangeNot(_currentLevel, "_currentLevel", 0, Integer.MaxValue, False) Then Exit For
            Next
            ' Zero means every prefix had at least as many openings as closings. A negative value
            ' can only come from the early exit above.
            If Assert.IsInRangeNot(_currentLevel, "_currentLevel", 0, 0, False) Then
                ' If delimiters are not balanced, throw an balanced delimiters exception.
                CompilerExpressionLevelsDelimitersAreValidNotException.___Throw(_tokensList(0).Expression)
            End If
        End Sub
        ''' <summary>Finds the deepest level beginning begins: 1 = first level, 2 = second level, 3 =  third level, n = nth level, 0 = no level.</summary>
        ''' <returns>Returns the deepest level depth found: 1 = first level, 2 = second level, 3 =  third level, n = nth level, 0 = no level.</returns>
        Friend Shared Function ___FindDeepestLevelDepth(ByVal _tokensList As List(Of Token)) As Integer
            ' Returns the maximum nesting reached while scanning left to right. "((a)(b))" gives
            ' 2, and a list without delimiters gives 0. The list must not be empty.
            Assert.IsListFilled(_tokensList, "_tokensList", True)
            Dim _currentLevelDepth = 0
            Dim _deepestLevelDepth = 0
            For _counter As Integer = 0 To _tokensList.Count - 1
                If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterBegin), False) Then
                    _currentLevelDepth = _currentLevelDepth + 1
                    ' Depth is measured right after an opening delimiter, so the delimiter counts
                    ' as inside its own level.
                    _deepestLevelDepth = Math.Max(_currentLevelDepth, _deepestLevelDepth)
                End If
                If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterEnd), False) Then
                    _currentLevelDepth = _currentLevelDepth - 1
                End If
            Next
            Return _deepestLevelDepth
        End Function
        ''' <summary>Finds the deepest level beginning and end token index.</summary>
        Friend Shared Sub ___FindDeepestLevelBeginAndEndTokensIndexes(ByVal _tokensList As List(Of Token) _
            , ByRef _beginAndEndTokensExist As Boolean _
            , ByRef _beginTokenIndex As Integer _
            , ByRef _endTokenIndex As Integer)
            ' Locates the first innermost group, giving the index of its opening token and of the
            ' closing token that ends it. For "(a)((b))" as one-character tokens the depth is 2,
            ' so begin is 4 and end is 6.
            Assert.IsListFilled(_tokensList, "_tokensList", True)
            Assert.IsInRange(_tokensList.Count, "_tokensList.Count", 1, Integer.MaxValue, True)
            Dim _deepestLevelDepth As Integer = ___FindDeepestLevelDepth(_tokensList)
            ' With no delimiters the whole list is reported, from 0 to Count - 1, and
            ' _beginAndEndTokensExist is False.
            If Assert.IsInRange(_deepestLevelDepth, "_deepestLevelDepth", 0, 0, False) Then
                _beginAndEndTokensExist = False
                _beginTokenIndex = 0
                _endTokenIndex = _tokensList.Count - 1
            Else
                _beginAndEndTokensExist = True
                Dim _currentLevelDepth As Integer = 0
                For _counter As Integer = 0 To _tokensList.Count - 1
                    If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterBegin), False) Then
                        _currentLevelDepth = _currentLevelDepth + 1
                        ' Every opening that reaches the deepest depth overwrites _beginTokenIndex
                        ' until the closing check below stops the scan.
                        If Assert.IsInRange(_currentLevelDepth, "_currentLevelDepth", _deepestLevelDepth, _deepestLevelDepth, False) Then
                            _beginTokenIndex = _counter
                        End If
                    End If
                    If Assert.IsOfType(_tokensList(_counter), "_tokensList(_counter)", GetType(DelimiterEnd), False) Then
                        _currentLevelDepth = _currentLevelDepth - 1
                        ' A closing is taken as the end only after a deepest opening has been
                        ' recorded, and that relies on _beginTokenIndex coming in as -1. Any other
                        ' incoming value lets an earlier closing end the scan. Nothing lies deeper
                        ' than that opening, so the first closing after it is its match.
                        If Assert.IsInRangeNot(_beginTokenIndex, "_beginTokenIndex", -1, -1, False) Then
                            _endTokenIndex = _counter
                            Exit For
                        End If
                    End If
                Next
            End If
        End Sub
#End Region
    End Class
    ''' <summary>Represents an delimiter begin.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class DelimiterBegin : Inherits Delimiter
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Private Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByVal _expressionEndIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
        End Sub
#End Region
#Region "Parse"
        ''' <summary>Returns this token representation.</summary>
        Public Shared ReadOnly Property Representation As String
            Get
                ' A single character, so a parsed token begins and ends at the same index.
                Return "("
            End Get
        End Property
        ''' <summary>Tries to parse the given expression searching for an delimiter begin.</summary>
        Private Shared Function __Parse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            ' Keep this AndAlso order, because the range check must run before Substring, which
            ' throws for a negative index or one past the end. Null, empty or out-of-range input
            ' yields the parse exception instead of throwing.
            If Assert.IsNullNot(_expression, "_expression", False) _
                AndAlso Assert.IsEmptyNot(_expression, "_expression", False) _
                AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) _
                AndAlso ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then
                ' The end index is inclusive, begin + length - 1, so "(" at index 3 spans 3 to 3.
                _returnValue = New DelimiterBegin(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
            End If
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                ' A miss is returned as an exception object, not thrown, so Parse and TryParse
                ' share this path.
                _returnValue = DelimiterBeginParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function
        ''' <summary>Parses the given expression searching for an delimiter begin.</summary>
        Public Shared Shadows Function [Parse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As DelimiterBegin
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_returnValue", GetType(DelimiterBeginParseException), False) Then
                DelimiterBeginParseException.___Throw(_dummy)
            End If
            Return _dummy
        End Function
        ''' <summary>Try-Parses the given expression searching for an delimiter begin. Doesn't raises an exception if parse operation throws an exception. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Public Shared Overloads Function [TryParse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByRef _result As DelimiterBegin) As Boolean
            Dim _returnValue As Boolean = False
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_dummy", GetType(DelimiterBeginParseException), False) Then
                ' On failure _result is always Nothing, whatever the caller passed in.
                _result = Nothing
                _returnValue = False
            Else
                _result = _dummy
                _returnValue = True
            End If
            Return _returnValue
        End Function
        ''' <summary>Returns this token representation.</summary>
        Public Overrides Function ToRepresentation() As String
            Return Representation
        End Function
        ''' <summary>Parses all the <see cref="Undetermined"/> expression type tokens within the current tokens list, searching for <see cref="DelimiterBegin"/> type tokens, and creates new <see cref="DelimiterBegin"/> type tokens replacing the next <see cref="Undetermined"/> expression type tokens. Returns the total successful parse operations count.</summary>
        Friend Shared Function ___ParseAll(ByRef _tokens As List(Of Token)) As Integer
            ' Requires a non-empty list. Builds a new list, and tokens that are not Undetermined
            ' are carried over in their original order.
            Assert.IsListFilled(_tokens, "_tokens", True)
            Dim _returnValue As Integer = 0
            Dim _newTokens As List(Of Token) = New List(Of Token)()
            For _counter1 As Integer = 0 To _tokens.Count - 1
                If Assert.IsOfType(_tokens(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
                    Dim _undeterminedToken As Undetermined = CType(_tokens(_counter1), Undetermined)
                    ' _counter2 is relative to the Undetermined token, but TryParse reads the
                    ' whole expression from ExpressionBeginIndex + _counter2.
                    For _counter2 As Integer = 0 To _undeterminedToken.ExpressionPart.Length - 1
                        Dim _newToken As DelimiterBegin = Nothing
                        If TryParse(_undeterminedToken.Expression, _undeterminedToken.ExpressionBeginIndex + _counter2, _newToken) Then
                            _newTokens.Add(_newToken)
                            ' Skips the rest of a matched representation, and Next adds the final
                            ' 1. With a one-character representation this adds 0.
                            _counter2 = _counter2 + _newToken.ExpressionPart.Length - 1
                            _returnValue = _returnValue + 1
                        Else
                            ' Unmatched characters go on one at a time, with equal begin and end
                            ' indexes.
                            Undetermined.___AppendNewToEndOrReplaceLastWithNew(_newTokens, _undeterminedToken.Expression, _undeterminedToken.ExpressionBeginIndex + _counter2, _undeterminedToken.ExpressionBeginIndex + _counter2)
                        End If
                    Next
                Else
                    _newTokens.Add(_tokens(_counter1))
                End If
            Next
            ' The caller's variable now refers to the new list. The old list object is not
            ' modified.
            _tokens = _newTokens
            Return _returnValue
        End Function
#End Region
    End Class
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="DelimiterBegin"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class DelimiterBeginParseException : Inherits DelimiterParseException
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Private Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex)
        End Sub
#End Region
#Region "Throw"
        ''' <summary>Returns a new instance of the exception type.</summary>
        Friend Shared Shadows Function ___Create(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As DelimiterBeginParseException
            ' Created without being thrown, so __Parse can return it as its failure value.
            Dim _returnValue As DelimiterBeginParseException = New DelimiterBeginParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Shadows Sub ___Throw(ByVal _exception As DelimiterBeginParseException)
            ' This Shadows the base ___Throw with a narrower parameter, so Parse throws this exact
            ' exception type.
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
    ''' <summary>Represents an delimiter end.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class DelimiterEnd : Inherits Delimiter
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Private Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByVal _expressionEndIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
        End Sub
#End Region
#Region "Parse"
        ''' <summary>Returns this delimiter representation.</summary>
        Public Shared ReadOnly Property Representation As String
            Get
                ' A single character, so a parsed token begins and ends at the same index.
                Return ")"
            End Get
        End Property
        ''' <summary>Tries to parse the given expression searching for an delimiter end.</summary>
        Private Shared Function __Parse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            ' The range check must precede Substring, which throws outside the string. Null, empty
            ' or out-of-range input gives the parse exception.
            If Assert.IsNullNot(_expression, "_expression", False) _
                AndAlso Assert.IsEmptyNot(_expression, "_expression", False) _
                AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) _
                AndAlso ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then
                ' The end index is inclusive, so ")" at index 5 spans 5 to 5.
                _returnValue = New DelimiterEnd(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
            End If
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                ' Returned, not thrown, so TryParse can report False without catching.
                _returnValue = DelimiterEndParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function
        ''' <summary>Parses the given expression searching for an delimiter end.</summary>
        Public Shared Shadows Function [Parse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As DelimiterEnd
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_returnValue", GetType(DelimiterEndParseException), False) Then
                DelimiterEndParseException.___Throw(_dummy)
            End If
            Return _dummy
        End Function
        ''' <summary>Try-Parses the given expression searching for an delimiter end. Doesn't raises an exception if parse operation throws an exception. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Public Shared Overloads Function [TryParse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByRef _result As DelimiterEnd) As Boolean
            Dim _returnValue As Boolean = False
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_dummy", GetType(DelimiterEndParseException), False) Then
                _result = Nothing
                _returnValue = False
            Else
                _result = _dummy
                _returnValue = True
            End If
            Return _returnValue
        End Function
        ''' <summary>Returns this token representation.</summary>
        Public Overrides Function ToRepresentation() As String
            Return Representation
        End Function
        ''' <summary>Parses all the <see cref="Undetermined"/> expression type tokens within the current tokens list, searching for <see cref="DelimiterEnd"/> type tokens, and creates new <see cref="DelimiterEnd"/> type tokens replacing the next <see cref="Undetermined"/> expression type tokens. Returns the total successful parse operations count.</summary>
        Friend Shared Function ___ParseAll(ByRef _tokens As List(Of Token)) As Integer
            ' Same pass as DelimiterBegin.___ParseAll, so run one after the other to turn both
            ' kinds of delimiter out of the Undetermined tokens.
            Assert.IsListFilled(_tokens, "_tokens", True)
            Dim _returnValue As Integer = 0
            Dim _newTokens As List(Of Token) = New List(Of Token)()
            For _counter1 As Integer = 0 To _tokens.Count - 1
                If Assert.IsOfType(_tokens(_counter1), "_tokens(_counter1)", GetType(Undetermined), False) Then
                    Dim _undeterminedToken As Undetermined = CType(_tokens(_counter1), Undetermined)
                    For _counter2 As Integer = 0 To _undeterminedToken.ExpressionPart.Length - 1
                        Dim _newToken As DelimiterEnd = Nothing
                        If TryParse(_undeterminedToken.Expression, _undeterminedToken.ExpressionBeginIndex + _counter2, _newToken) Then
                            _newTokens.Add(_newToken)
                            ' Skips the rest of the match, and adds 0 for this one-character
                            ' representation.
                            _counter2 = _counter2 + _newToken.ExpressionPart.Length - 1
                            _returnValue = _returnValue + 1
                        Else
                            Undetermined.___AppendNewToEndOrReplaceLastWithNew(_newTokens, _undeterminedToken.Expression, _undeterminedToken.ExpressionBeginIndex + _counter2, _undeterminedToken.ExpressionBeginIndex + _counter2)
                        End If
                    Next
                Else
                    _newTokens.Add(_tokens(_counter1))
                End If
            Next
            ' The caller's variable now refers to the new list, and the old one is left unchanged.
            _tokens = _newTokens
            Return _returnValue
        End Function
#End Region
    End Class
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="DelimiterEnd"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class DelimiterEndParseException : Inherits DelimiterParseException
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Private Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex)
        End Sub
#End Region
#Region "Throw"
        ''' <summary>Returns a new instance of the exception type.</summary>
        Friend Shared Shadows Function ___Create(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As DelimiterEndParseException
            ' Created without being thrown, so __Parse can return it as its failure value.
            Dim _returnValue As DelimiterEndParseException = New DelimiterEndParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Shadows Sub ___Throw(ByVal _exception As DelimiterEndParseException)
            ' Narrows the Shadows'd base ___Throw so DelimiterEnd.Parse throws its own type.
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="Delimiter"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public Class DelimiterParseException : Inherits TokenParseException
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Friend Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex)
        End Sub
#End Region
#Region "Throw"
        ''' <summary>Returns a new instance of the exception type.</summary>
        Friend Shared Shadows Function ___Create(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As DelimiterParseException
            Dim _returnValue As DelimiterParseException = New DelimiterParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Shadows Sub ___Throw(ByVal _exception As DelimiterParseException)
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
End Namespace
