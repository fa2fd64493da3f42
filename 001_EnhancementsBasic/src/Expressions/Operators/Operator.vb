Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Operators
Namespace Expressions.Operators
    ''' <summary>Base class for the compiler operators.</summary>
    <Serializable()> <DebuggerStepThrough()> Public MustInherit Class [Operator] : Inherits Token
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Friend Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByVal _expressionEndIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
        End Sub
#End Region
#Region "Parse"
        ''' <summary>Private sorted operators types dictionary by expression order.</summary>
        Private Shared __OperatorsSorted As Dictionary(Of String, Type) = Nothing
        ''' <summary>Sorted operators types dictionary getter, keyed by each operator representation, the longest first.</summary>
        Friend Shared Function ___OperatorsSortedGet() As Dictionary(Of String, Type)
            ' Built on the first call and kept, like the delimiters table. A new operator type must
            ' be registered here and in ___TryParse, or no function can bind it.
            If Assert.IsNull(__OperatorsSorted, "__OperatorsSorted", False) Then
                Dim _operatorsSorted As SortedDictionary(Of String, Type) = New SortedDictionary(Of String, Type)(StringComparer.Ordinal)
                _operatorsSorted.Add([And].Representation, GetType([And]))
                _operatorsSorted.Add(Asterisk.Representation, GetType(Asterisk))
                _operatorsSorted.Add(Caret.Representation, GetType(Caret))
                _operatorsSorted.Add(Different.Representation, GetType(Different))
                _operatorsSorted.Add(Operators.Equals.Representation, GetType(Operators.Equals))
                _operatorsSorted.Add(HigherOrEquals.Representation, GetType(HigherOrEquals))
                _operatorsSorted.Add(HigherThan.Representation, GetType(HigherThan))
                _operatorsSorted.Add(LowerOrEquals.Representation, GetType(LowerOrEquals))
                _operatorsSorted.Add(LowerThan.Representation, GetType(LowerThan))
                _operatorsSorted.Add(Minus.Representation, GetType(Minus))
                _operatorsSorted.Add([Not].Representation, GetType([Not]))
                _operatorsSorted.Add([Or].Representation, GetType([Or]))
                _operatorsSorted.Add(Percent.Representation, GetType(Percent))
                _operatorsSorted.Add(Plus.Representation, GetType(Plus))
                _operatorsSorted.Add(Slash.Representation, GetType(Slash))
                Dim _returnValue As Dictionary(Of String, Type) = New Dictionary(Of String, Type)()
                ' Add the types in the reverse order of the sorted operators representations: a
                ' representation that is a prefix of another ("<" of "<=" and "<>") sorts before it,
                ' so the longer one is tried first.
                For i As Integer = _operatorsSorted.Count - 1 To 0 Step -1
                    _returnValue.Add(_operatorsSorted.ElementAt(i).Key, _operatorsSorted.ElementAt(i).Value)
                Next
                __OperatorsSorted = _returnValue
            End If
            Return __OperatorsSorted
        End Function
        ''' <summary>Try-Parses the given expression searching for an operator of the given type. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Friend Shared Function ___TryParse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByVal _type As Type _
            , ByRef _result As [Operator]) As Boolean
            Assert.IsNullNot(_type, "_type", True)
            Dim _returnValue As Boolean = False
            _result = Nothing
            ' Only the TryParse of the given type runs. On failure _result stays Nothing.
            If _type Is GetType([And]) Then
                Dim _operator As [And] = Nothing : _returnValue = [And].TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Asterisk) Then
                Dim _operator As Asterisk = Nothing : _returnValue = Asterisk.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Caret) Then
                Dim _operator As Caret = Nothing : _returnValue = Caret.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Different) Then
                Dim _operator As Different = Nothing : _returnValue = Different.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Operators.Equals) Then
                Dim _operator As Operators.Equals = Nothing : _returnValue = Operators.Equals.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(HigherOrEquals) Then
                Dim _operator As HigherOrEquals = Nothing : _returnValue = HigherOrEquals.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(HigherThan) Then
                Dim _operator As HigherThan = Nothing : _returnValue = HigherThan.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(LowerOrEquals) Then
                Dim _operator As LowerOrEquals = Nothing : _returnValue = LowerOrEquals.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(LowerThan) Then
                Dim _operator As LowerThan = Nothing : _returnValue = LowerThan.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Minus) Then
                Dim _operator As Minus = Nothing : _returnValue = Minus.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType([Not]) Then
                Dim _operator As [Not] = Nothing : _returnValue = [Not].TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType([Or]) Then
                Dim _operator As [Or] = Nothing : _returnValue = [Or].TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Percent) Then
                Dim _operator As Percent = Nothing : _returnValue = Percent.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Plus) Then
                Dim _operator As Plus = Nothing : _returnValue = Plus.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            ElseIf _type Is GetType(Slash) Then
                Dim _operator As Slash = Nothing : _returnValue = Slash.TryParse(_expression, _expressionBeginIndex, _operator) : _result = _operator
            End If
            Return _returnValue
        End Function
#End Region
    End Class
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="[Operator]"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public Class OperatorParseException : Inherits TokenParseException
#Region "Constructors"
        ''' <summary>Default constructor.</summary>
        Friend Sub New(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer)
            MyBase.New(_expression, _expressionBeginIndex)
        End Sub
#End Region
#Region "Throw"
        ''' <summary>Returns a new instance of the exception type.</summary>
        Friend Shared Function ___Create(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As OperatorParseException
            Dim _returnValue As OperatorParseException = New OperatorParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Sub ___Throw(ByVal _exception As OperatorParseException)
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
End Namespace
