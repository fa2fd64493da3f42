Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Validations

Namespace Expressions.Operators


''' <summary>
''' Represents a plus operator.
''' </summary>
<Serializable()> _
Public NotInheritable Class Plus
    Inherits [Operator]


    ''' <summary>
    ''' Private, so a Plus can exist only after the expression has been checked for a plus sign at
    ''' the begin index.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
    End Sub


    ''' <summary>
    ''' Gets the string representation of the <see cref="Plus"/>.
    ''' </summary>
    ''' <returns>The <see cref="Plus"/>'s string representation.</returns>
    Public Shared ReadOnly Property Representation() As String
        Get
            Const rep As String = "+"
            Return rep
        End Get
    End Property

    ''' <summary>
    ''' Yields a Plus on success and a PlusParseException otherwise, never Nothing. AndAlso makes
    ''' the order matter: Length is read only when the expression is not null, and Substring only
    ''' when the index is inside the expression.
    ''' </summary>
    Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object 'As Plus --> As PlusParseException'
        Dim ret As Object = Nothing

        If Assert.IsNullNot(_expression, "_expression", False) AndAlso
           Assert.IsEmptyNot(_expression, "_expression", False) AndAlso
           Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) AndAlso
           ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then '<=== Checks if the expression contains the Plus at the specified _expressionBeginIndex.'
            ' The end index is inclusive: starting at index 5, the one-character plus ends at
            ' index 5.
            ret = New Plus(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
        End If

        ' Null or empty expressions and out-of-range indices also reach this point, so every
        ' failure becomes a returned exception.
        If Assert.IsNull(ret, "_returnValue", False) Then
            ret = PlusParseException.___Create(_expression, _expressionBeginIndex)
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Plus"/> from the given expression.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <returns>The parsed <see cref="Plus"/>.</returns>
    Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Plus 'As Plus'
        Dim ret As Object = __Parse(_expression, _expressionBeginIndex)

        ' __Parse returns only these two types, so when this check fails the cast below cannot
        ' fail.
        If Assert.IsOfType(ret, "_returnValue", GetType(PlusParseException), False) Then
            PlusParseException.___Throw(DirectCast(ret, PlusParseException))
        End If

        Return DirectCast(ret, Plus)
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Plus"/> form the given expression to the specified result. Returns TRUE if successful, else FALSE.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <param name="_result">Holds the result as out. Equals NULL if the attempt failed.</param>
    ''' <returns>TRUE if the parsing attempt was successful, else FALSE.</returns>
    Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As Plus) As Boolean
        Dim ret As Boolean = False

        Dim result As Object = __Parse(_expression, _expressionBeginIndex)

        ' Never throws on bad input; a failed attempt returns False and leaves _result as Nothing.
        If Assert.IsOfType(result, "_dummy", GetType(PlusParseException), False) Then
            _result = Nothing
            ret = False
        Else
            _result = DirectCast(result, Plus)
            ret = True
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Independent of the matched position; every Plus returns the same text.
    ''' </summary>
    Public Overrides Function ToRepresentation() As String
        Dim ret As String = Representation
        Return ret
    End Function

End Class

''' <summary>
''' Represents an exception which indicates a failure when a <see cref="Plus"/> is parsed.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class PlusParseException
    Inherits OperatorParseException


    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex)
    End Sub

    ''' <summary>
    ''' Only factory for this exception, since its constructor is private.
    ''' </summary>
    Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As PlusParseException 'As PlusParseException'
        Dim ex As New PlusParseException(_expression, _expressionBeginIndex)
        Return ex
    End Function
    Friend Shared Sub ___Throw(ByVal _exception As PlusParseException)
        Assert.IsNullNot(_exception, "_exception", True)
        Throw _exception
    End Sub

End Class


End Namespace
