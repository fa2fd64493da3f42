Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Validations

Namespace Expressions.Operators


''' <summary>
''' Represents a percent operator.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class Percent
    Inherits [Operator]


    ''' <summary>
    ''' Private, so instances come only from Parse or TryParse, after the expression has been
    ''' checked for a percent sign at the begin index.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
    End Sub


    ''' <summary>
    ''' Gets the string representation of the <see cref="Percent"/>.
    ''' </summary>
    ''' <returns>The <see cref="Percent"/>'s string representation.</returns>
    Public Shared ReadOnly Property Representation() As String
        Get
            Const rep As String = "%"
            Return rep
        End Get
    End Property

    ''' <summary>
    ''' Returns either a Percent or a PercentParseException, never Nothing, so Parse and TryParse
    ''' share one check and differ only in whether they throw. AndAlso keeps the order: Length is
    ''' read only after the null check, and Substring runs only once the index is in range.
    ''' </summary>
    Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object 'As Percent --> As PercentParseException'
        Dim ret As Object = Nothing

        If Assert.IsNullNot(_expression, "_expression", False) AndAlso
           Assert.IsEmptyNot(_expression, "_expression", False) AndAlso
           Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) AndAlso
           ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), Representation) Then '<--- Checks if the expression contains the Percent at the specified _expressionBeginIndex.'
            ' The end index is inclusive: a begin index of 3 with the one-character representation
            ' gives an end index of 3.
            ret = New Percent(_expression, _expressionBeginIndex, _expressionBeginIndex + Representation.Length - 1)
        End If

        ' Every failed condition above, including a null or empty expression or an out-of-range
        ' index, ends here as an exception object instead of being thrown.
        If Assert.IsNull(ret, "_returnValue", False) Then
            ret = PercentParseException.___Create(_expression, _expressionBeginIndex)
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Percent"/> from the given expression.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <returns>The parsed <see cref="Percent"/>.</returns>
    Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Percent 'As Percent'
        Dim ret As Object = __Parse(_expression, _expressionBeginIndex)

        ' Only these two types can come back from __Parse, so anything that is not the exception
        ' is a Percent.
        If Assert.IsOfType(ret, "_returnValue", GetType(PercentParseException), False) Then
            PercentParseException.___Throw(DirectCast(ret, PercentParseException))
        End If

        Return DirectCast(ret, Percent)
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Percent"/> form the given expression to the specified result. Returns TRUE if successful, else FALSE.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <param name="_result">Holds the result as out. Equals NULL if the attempt failed.</param>
    ''' <returns>TRUE if the parsing attempt was successful, else FALSE.</returns>
    Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As Percent) As Boolean
        Dim ret As Boolean = False

        Dim result As Object = __Parse(_expression, _expressionBeginIndex)

        ' Bad input of any kind yields False and sets _result to Nothing instead of throwing.
        If Assert.IsOfType(result, "_dummy", GetType(PercentParseException), False) Then
            _result = Nothing
            ret = False
        Else
            _result = DirectCast(result, Percent)
            ret = True
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Position in the expression does not matter; every Percent gives the same text.
    ''' </summary>
    Public Overrides Function ToRepresentation() As String
        Dim ret As String = Representation
        Return ret
    End Function

End Class

''' <summary>
''' Represents an exception which indicates a failure when a <see cref="Percent"/> is parsed.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class PercentParseException
    Inherits OperatorParseException


    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex)
    End Sub

    ''' <summary>
    ''' The constructor is private, so this is the only way to build the exception.
    ''' </summary>
    Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As PercentParseException 'As PercentParseException'
        Dim ex As New PercentParseException(_expression, _expressionBeginIndex)
        Return ex
    End Function
    Friend Shared Sub ___Throw(ByVal _exception As PercentParseException)
        Assert.IsNullNot(_exception, "_exception", True)
        Throw _exception
    End Sub

End Class


End Namespace
