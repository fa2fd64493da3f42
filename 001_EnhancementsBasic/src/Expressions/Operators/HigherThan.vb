Imports Enhancements.Basic.Expressions.Operators
Namespace Expressions.Operators
    ''' <summary>Represents the HigherThan comparation operator.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class HigherThan : Inherits [Operator]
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
                Return ">"
            End Get
        End Property
        ''' <summary>Tries to parse the given expression searching for an <see cref="HigherThan"/> operator.</summary>
        Private Shared Function __Parse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            ' Keep the AndAlso order, because Substring throws for an index outside the string.
            ' Null, empty or out-of-range input yields the parse exception instead.
            If Assert.IsNullNot(_expression, "_expression", False) _
                AndAlso Assert.IsEmptyNot(_expression, "_expression", False) _
                AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) _
                AndAlso ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then
                ' The end index is inclusive, so in "a>b" the operator at 1 spans 1 to 1.
                _returnValue = New HigherThan(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
            End If
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                ' A miss is returned as an exception object, not thrown, so Parse and TryParse
                ' share this path.
                _returnValue = HigherThanParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function
        ''' <summary>Parses the given expression searching for an <see cref="HigherThan"/> operator.</summary>
        Public Shared Function [Parse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As HigherThan
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_returnValue", GetType(HigherThanParseException), False) Then
                HigherThanParseException.___Throw(_dummy)
            End If
            Return _dummy
        End Function
        ''' <summary>Try-Parses the given expression searching for an <see cref="HigherThan"/> operator. Doesn't raises an exception if parse operation throws an exception. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Public Shared Function [TryParse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByRef _result As HigherThan) As Boolean
            Dim _returnValue As Boolean = False
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_dummy", GetType(HigherThanParseException), False) Then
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
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="HigherThan"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class HigherThanParseException : Inherits OperatorParseException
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
            , ByVal _expressionBeginIndex As Integer) As HigherThanParseException
            ' Created without being thrown, so __Parse can return it as its failure value.
            Dim _returnValue As HigherThanParseException = New HigherThanParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Shadows Sub ___Throw(ByVal _exception As HigherThanParseException)
            ' Narrows the Shadows'd base ___Throw so Parse throws HigherThanParseException itself.
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
End Namespace
