Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Validations

Namespace Expressions.Operators


''' <summary>
''' Represents a slash operator.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class Slash
    Inherits [Operator]


    ''' <summary>
    ''' Private, so a Slash is only created once the expression has been checked for a slash at the
    ''' begin index.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
    End Sub


    ''' <summary>
    ''' Gets the string representation of the <see cref="Slash"/>.
    ''' </summary>
    ''' <returns>The <see cref="Slash"/>'s string representation.</returns>
    Public Shared ReadOnly Property Representation() As String
        Get
            Const rep As String = "/"
            Return rep
        End Get
    End Property

    ''' <summary>
    ''' Produces either a Slash or a SlashParseException and never Nothing, letting Parse throw and
    ''' TryParse return False from the same result. The AndAlso chain must keep its order so Length
    ''' and Substring are only reached with a non-null expression and an in-range index.
    ''' </summary>
    Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object 'As Slash --> As SlashParseException'
        Dim ret As Object = Nothing

        If Assert.IsNullNot(_expression, "_expression", False) AndAlso
           Assert.IsEmptyNot(_expression, "_expression", False) AndAlso
           Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) AndAlso
           ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then '<=== Checks if the expression contains the Slash at the specified _expressionBeginIndex.'
            ' The end index is inclusive: a slash found at index 0 spans 0 to 0.
            ret = New Slash(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
        End If

        ' Failures of any earlier condition, not only a missing slash, are turned into an
        ' exception object here.
        If Assert.IsNull(ret, "_returnValue", False) Then
            ret = SlashParseException.___Create(_expression, _expressionBeginIndex)
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Slash"/> from the given expression.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <returns>The parsed <see cref="Slash"/>.</returns>
    Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Slash 'As Slash'
        Dim ret As Object = __Parse(_expression, _expressionBeginIndex)

        ' Only these two types can be returned, so a non-exception result is always a Slash.
        If Assert.IsOfType(ret, "_returnValue", GetType(SlashParseException), False) Then
            SlashParseException.___Throw(DirectCast(ret, SlashParseException))
        End If

        Return DirectCast(ret, Slash)
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Slash"/> form the given expression to the specified result. Returns TRUE if successful, else FALSE.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <param name="_result">Holds the result as out. Equals NULL if the attempt failed.</param>
    ''' <returns>TRUE if the parsing attempt was successful, else FALSE.</returns>
    Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As Slash) As Boolean
        Dim ret As Boolean = False

        Dim result As Object = __Parse(_expression, _expressionBeginIndex)

        ' A failed attempt, whatever its cause, returns False with _result set to Nothing.
        If Assert.IsOfType(result, "_dummy", GetType(SlashParseException), False) Then
            _result = Nothing
            ret = False
        Else
            _result = DirectCast(result, Slash)
            ret = True
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Does not depend on the instance's position; all Slash tokens share one text.
    ''' </summary>
    Public Overrides Function ToRepresentation() As String
        Dim ret As String = Representation
        Return ret
    End Function

End Class

''' <summary>
''' Represents an exception which indicates a failure when a <see cref="Slash"/> is parsed.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class SlashParseException
    Inherits OperatorParseException


    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex)
    End Sub

    ''' <summary>
    ''' The constructor is private, so exceptions are built only through this method.
    ''' </summary>
    Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As SlashParseException 'As SlashParseException'
        Dim ex As New SlashParseException(_expression, _expressionBeginIndex)
        Return ex
    End Function
    Friend Shared Sub ___Throw(ByVal _exception As SlashParseException)
        Assert.IsNullNot(_exception, "_exception", True)
        Throw _exception
    End Sub

End Class


End Namespace
