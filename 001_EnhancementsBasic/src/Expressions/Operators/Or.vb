Imports Enhancements.Basic.Expressions.Operators
Namespace Expressions.Operators
    ''' <summary>Represents the Or logical operator.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class [Or] : Inherits [Operator]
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
                Return "Or"
            End Get
        End Property
        ''' <summary>Tries to parse the given expression searching for an <see cref="[Or]"/> operator.</summary>
        Private Shared Function __Parse(ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            ' Keep the AndAlso order, because Substring throws for an index outside the string.
            ' Null, empty or out-of-range input yields the parse exception instead.
            If Assert.IsNullNot(_expression, "_expression", False) _
                AndAlso Assert.IsEmptyNot(_expression, "_expression", False) _
                AndAlso Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) _
                AndAlso ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then
                ' The end index is inclusive, so in "a Or b" the operator at 2 spans 2 to 3.
                _returnValue = New [Or](_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
            End If
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                ' A miss is returned as an exception object, not thrown, so Parse and TryParse
                ' share this path.
                _returnValue = OrParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function
        ''' <summary>Parses the given expression searching for an <see cref="[Or]"/> operator.</summary>
        Public Shared Function [Parse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer) As [Or]
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_returnValue", GetType(OrParseException), False) Then
                OrParseException.___Throw(_dummy)
            End If
            Return _dummy
        End Function
        ''' <summary>Try-Parses the given expression searching for an <see cref="[Or]"/> operator. Doesn't raises an exception if parse operation throws an exception. Only returns True or False indicating the success or failure of the parse operation.</summary>
        Public Shared Function [TryParse](ByVal _expression As String _
            , ByVal _expressionBeginIndex As Integer _
            , ByRef _result As [Or]) As Boolean
            Dim _returnValue As Boolean = False
            Dim _dummy As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_dummy, "_dummy", GetType(OrParseException), False) Then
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
    ''' <summary>Represents an exception that is raised when the instance cannot be converted to <see cref="[Or]"/> type token or parsed as one.</summary>
    <Serializable()> <DebuggerStepThrough()> Public NotInheritable Class OrParseException : Inherits OperatorParseException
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
            , ByVal _expressionBeginIndex As Integer) As OrParseException
            ' Created without being thrown, so __Parse can return it as its failure value.
            Dim _returnValue As OrParseException = New OrParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function
        ''' <summary>Throws the exception type.</summary>
        Friend Shared Shadows Sub ___Throw(ByVal _exception As OrParseException)
            ' Narrows the Shadows'd base ___Throw so Parse throws OrParseException itself.
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub
#End Region
    End Class
End Namespace
