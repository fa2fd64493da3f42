Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Validations

Namespace Expressions.Values


''' <summary>
''' Represents a <see cref="Boolean"/>-value.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class [Boolean]
    Inherits Value


    ''' <summary>
    ''' The parsed value is handed to the Value base together with its position.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As Boolean)
        MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex, _value)
    End Sub

    ''' <summary>
    ''' Gets the underlying type of the <see cref="Boolean"/>.
    ''' </summary>
    ''' <returns>The underlying <see cref="Type"/> of the <see cref="Boolean"/>.</returns>
    Public Shared ReadOnly Property UnderlyingType() As Type
        Get
            Dim typeValue As Type = GetType(Boolean)
            Return typeValue
        End Get
    End Property

    ''' <summary>
    ''' Gets the string representation of a TRUE value.
    ''' </summary>
    Public Shared ReadOnly Property TrueValueRepresentation() As String
        Get
            Const rep As String = "True"
            Return rep
        End Get
    End Property
    ''' <summary>
    ''' Gets the string representation of a FALSE value.
    ''' </summary>
    Public Shared ReadOnly Property FalseValueRepresentation() As String
        Get
            Const rep As String = "False"
            Return rep
        End Get
    End Property


    ''' <summary>
    ''' Returns a Boolean on success and a BooleanParseException otherwise, never Nothing. Both
    ''' literals are tested against the same start index. "False" is tested first and "True" second,
    ''' so if both ever matched, the True result would overwrite the False one.
    ''' </summary>
    Private Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object 'As Boolean --> As BooleanParseException'
        Dim ret As Object = Nothing

        If Assert.IsNullNot(_expression, "_expression", False) AndAlso
           Assert.IsEmptyNot(_expression, "_expression", False) AndAlso
           Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) Then
            '<--- Checks if the expression contains the Boolean at the specified _expressionBeginIndex.'

            If ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), FalseValueRepresentation) Then
                '<--- At first checks for a possible FALSE check.'
                ret = New [Boolean](_expression, _expressionBeginIndex, _expressionBeginIndex + FalseValueRepresentation.Length - 1, False) 'FALSE'
            End If

            ' A match of "False" at index 0 ends at index 4 and a match of "True" at index 0 ends
            ' at index 3, because end indices are inclusive.
            If ___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), TrueValueRepresentation) Then
                '<--- At second checks for a possible TRUE check.'
                ret = New [Boolean](_expression, _expressionBeginIndex, _expressionBeginIndex + TrueValueRepresentation.Length - 1, True) 'TRUE'
            End If
        End If

        ' This covers a null or empty expression and an out-of-range index as well as text that is
        ' neither literal.
        If Assert.IsNull(ret, "_returnValue", False) Then
            ret = BooleanParseException.___Create(_expression, _expressionBeginIndex)
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Boolean"/> from the given expression.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <returns>The parsed <see cref="Boolean"/>.</returns>
    Public Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As [Boolean] 'As Boolean'
        Dim ret As Object = __Parse(_expression, _expressionBeginIndex)

        If Assert.IsOfType(ret, "_returnValue", GetType(BooleanParseException), False) Then
            BooleanParseException.___Throw(DirectCast(ret, BooleanParseException))
        End If

        Return DirectCast(ret, [Boolean])
    End Function
    ''' <summary>
    ''' Parses a new <see cref="Boolean"/> form the given expression to the specified result. Returns TRUE if successful, else FALSE.
    ''' </summary>
    ''' <param name="_expression">The expression to parse.</param>
    ''' <param name="_expressionBeginIndex">The index to start the parsing in the expression.</param>
    ''' <param name="_result">Holds the result as out. Equals NULL if the attempt failed.</param>
    ''' <returns>TRUE if the parsing attempt was successful, else FALSE.</returns>
    Public Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As [Boolean]) As Boolean
        Dim ret As Boolean = False

        Dim result As Object = __Parse(_expression, _expressionBeginIndex)

        ' A failed attempt never throws; it returns False with _result set to Nothing.
        If Assert.IsOfType(result, "_dummy", GetType(BooleanParseException), False) Then
            _result = Nothing
            ret = False
        Else
            _result = DirectCast(result, [Boolean])
            ret = True
        End If

        Return ret
    End Function


    ''' <summary>
    ''' Returns False instead of throwing for Nothing or for an object whose type is not
    ''' UnderlyingType.
    ''' </summary>
    Friend Shared Function ___AssertIsValidValue(ByVal _value As Object) As Boolean
        Dim ret As Boolean = False

        If Assert.IsNullNot(_value, "_value", False) AndAlso
           Assert.IsOfType(_value, "_value", UnderlyingType, False) Then
            ret = True
        End If

        Return ret
    End Function

    Public Overrides Function ToRepresentation() As String
        ' The stored value is converted with CBool before it is turned into text.
        Dim ret As String = __ToRepresentation(CBool(Me.Value))
        Return ret
    End Function

    Public Overloads Shared Function ToRepresentation(ByVal _value As Boolean) As String
        ' A value that fails the check raises a BooleanRepresentationException instead of being
        ' converted.
        If Not ___AssertIsValidValue(_value) Then
            BooleanRepresentationException.___Throw(_value)
        End If

        Dim ret As String = __ToRepresentation(_value)
        Return ret
    End Function
    ''' <summary>
    ''' The two branches cover both Boolean values, so rep is always one of the two literals.
    ''' </summary>
    Private Shared Function __ToRepresentation(ByVal _value As Boolean) As String
        Dim ConstTrue As Boolean = True
        Dim rep As String = Nothing

        If _value = False Then
            rep = FalseValueRepresentation
        ElseIf _value = ConstTrue Then
            rep = TrueValueRepresentation
        End If

        Return rep
    End Function

End Class

''' <summary>
''' Represents an exception which indicates a failure when a <see cref="Boolean"/> is parsed.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class BooleanParseException
    Inherits ValueParseException


    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex)
    End Sub

    Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As BooleanParseException 'As BooleanParseException'
        Dim ex As New BooleanParseException(_expression, _expressionBeginIndex)
        Return ex
    End Function
    Friend Shared Sub ___Throw(ByVal _exception As BooleanParseException)
        Assert.IsNullNot(_exception, "_exception", True)
        Throw _exception
    End Sub

End Class

''' <summary>
''' Represents an exception which indicates a problem with the string representation of a <see cref="Boolean"/>.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class BooleanRepresentationException
    Inherits ValueRepresentationException


    ''' <summary>
    ''' Passes the rejected value on to the ValueRepresentationException base.
    ''' </summary>
    Private Sub New(ByVal _value As Boolean)
        MyBase.New(_value)
    End Sub

    Friend Shared Sub ___Throw(ByVal _value As Boolean)
        Dim ex As New BooleanRepresentationException(_value)
        Throw ex
    End Sub

End Class


End Namespace
