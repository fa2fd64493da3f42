Imports Enhancements.Basic.Expressions.Operators
Namespace Expressions.Operators
    ''' <summary>Represents the LowerOrEquals comparation operator.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class LowerOrEquals : Inherits [Operator]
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
                ' Two characters, so a parsed token spans two indexes.
                Return "<="
            End Get
        End Property
        ''' <summary>Tries to parse the given expression searching for an <see cref="LowerOrEquals"/> operator.</summary>
        Private Shared Function __Parse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            ' Keep the AndAlso order, because Substring throws for an index outside the string.
            ' Null, empty or out-of-range input yields the parse exception instead.
            If Assert.IsNullNot(_expression, "_expression", False) _
                AndAlso Assert.IsEmptyNot(_expression, "_expression", False) _
                AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) _
                AndAlso ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then
                ' The end index is inclusive, so in "a<=b" the operator at 1 spans 1 to 2.
                _returnValue = New LowerOrEquals(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
            End If
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                ' A miss is returned as an exception object, not thrown, so Parse and TryParse
                ' share this path.
                _returnValue = LowerOrEqualsParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function
        ''' <summary>Parses the given expression searching for an <see cref="LowerOrEquals"/> operator.</summary>
        Public Shared Function [Parse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As LowerOrEquals
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_returnValue", GetType(LowerOrEqualsParseException), False) Then
                LowerOrEqualsParseException.___Throw(_dummy)
            End If
            Return _dummy
        End Function
        ''' <summary>Try-Parses the given expression searching for an <see cref="LowerOrEquals"/> operator. Doesn't raises an exception if parse operation throws an exception. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Public Shared Function [TryParse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByRef _result As LowerOrEquals) As Boolean
            Dim _returnValue As Boolean = False
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_dummy", GetType(LowerOrEqualsParseException), False) Then
                ' On failure _result is always Nothing.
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
#End Region
    End Class
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="LowerOrEquals"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class LowerOrEqualsParseException : Inherits OperatorParseException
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
            , ByVal _expressionBeginIndex As Integer) As LowerOrEqualsParseException
            ' Created without being thrown, so __Parse can return it as its failure value.
            Dim _returnValue As LowerOrEqualsParseException = New LowerOrEqualsParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Shadows Sub ___Throw(ByVal _exception As LowerOrEqualsParseException)
            ' Narrows the Shadows'd base ___Throw so Parse throws LowerOrEqualsParseException itself.
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
End Namespace
