' Number is the abstract base for numeric literal tokens and dispatches to the [Decimal] and
' [Integer] token classes. __Parse tries [Decimal] first and [Integer] second, and returns the
' first token produced or a NumberParseException as a value; Parse throws that exception and
' TryParse turns it into False. The type asserts check against a lazily built list of those two
' classes, and the value asserts defer to each class's own ___AssertIsValidValue.
Namespace Expressions.Values


    ''' <summary>
    ''' https://msdn.microsoft.com/en-us/library/7h9wsx3e.aspx
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public MustInherit Class Number

        Inherits Value

#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Friend, so only classes in this assembly can derive from Number and supply the span and
        ''' the parsed value.
        ''' </summary>
        Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As Object)

            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex, _value)

        End Sub

#End Region

#Region "PROPERTIES"

        ''' <summary>
        ''' Filled on the first call to ___TypesGet and reused afterwards.
        ''' </summary>
        Private Shared __Types As Type() = Nothing

#End Region

#Region "METHODS"

        Private Overloads Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            Dim _returnValueDecimal As [Decimal] = Nothing
            Dim _returnValueInteger As [Integer] = Nothing
            ' Order matters: when both classes could read the text at this index, the [Decimal]
            ' token is the one returned.
            If [Decimal].TryParse(_expression, _expressionBeginIndex, _returnValueDecimal) Then
                _returnValue = _returnValueDecimal
            ElseIf [Integer].TryParse(_expression, _expressionBeginIndex, _returnValueInteger) Then
                _returnValue = _returnValueInteger
            End If
            ' Neither class matched, so the failure is returned as a NumberParseException holding
            ' the expression and index.
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                _returnValue = NumberParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' ParseGet
        ''' </summary>
        Public Overloads Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Number
            Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnValue, "_returnValue", GetType(NumberParseException), False) Then
                NumberParseException.___Throw(CType(_returnValue, NumberParseException))
            End If
            Return CType(_returnValue, Number)
        End Function

        Public Overloads Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As Number) As Boolean
            Dim _returnValue As Boolean = Nothing
            Dim _returnToken As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnToken, "_dummy", GetType(NumberParseException), False) Then
                _result = CType(Nothing, Number)
                _returnValue = False
            Else
                _result = CType(_returnToken, Number)
                _returnValue = True
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' Builds the array only on the first call; later calls return the same array, so callers
        ''' must not modify it.
        ''' </summary>
        Friend Shared Function ___TypesGet() As Type()
            If Assert.IsNull(__Types, "__Types", False) Then
                Dim _tokenTypes As System.Collections.Generic.List(Of Type) = New System.Collections.Generic.List(Of Type)
                _tokenTypes.Add(GetType([Decimal]))
                _tokenTypes.Add(GetType([Integer]))
                __Types = _tokenTypes.ToArray
            End If
            Return __Types
        End Function

#End Region

#Region "ASSERTS"

        ''' <summary>
        ''' IsValidValueAssert
        ''' </summary>
        Friend Overloads Shared Function ___AssertIsValidValue(ByVal _value As Object) As Boolean
            Dim _returnValue As Boolean = Nothing
            ' Uses Or, not OrElse, so both validators always run; the value is valid when either
            ' numeric class accepts it.
            _returnValue = (False _
                            Or [Decimal].___AssertIsValidValue(_value) _
                            Or [Integer].___AssertIsValidValue(_value) _
                           )
            If Not _returnValue Then
                Return _returnValue
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' IsValidTypeAssert
        ''' </summary>
        Friend Overloads Shared Function ___AssertIsValidType(ByVal _type As Type) As Boolean
            ' False for Nothing or for any type other than the two in ___TypesGet; the list holds
            ' the concrete classes, so GetType(Number) is rejected too.
            Dim _returnValue As Boolean = False
            If (Not Assert.IsNullNot(_type, "_type", False)) Then
                GoTo ___Exit
            End If
            If (Not ___TypesGet.Contains(_type)) Then
                GoTo ___Exit
            End If
            _returnValue = True
___Exit:
            Return _returnValue
        End Function

        ''' <summary>
        ''' IsValidTypeAndValueAssert
        ''' </summary>
        Friend Overloads Shared Function ___AssertIsValidTypeAndValue(ByVal _type As Type, ByVal _value As Object) As Boolean
            ' The type is checked first, and then the value is judged only by the validator of
            ' that named type.
            Dim _returnValue As Boolean = Nothing
            If (Not ___AssertIsValidType(_type)) Then
                Return _returnValue
            End If
            If _type Is GetType([Decimal]) Then
                If (Not [Decimal].___AssertIsValidValue(_value)) Then
                    Return _returnValue
                End If
            ElseIf _type Is GetType([Integer]) Then
                If (Not [Integer].___AssertIsValidValue(_value)) Then
                    Return _returnValue
                End If
            Else
                Return _returnValue
            End If
            _returnValue = True
            Return _returnValue
        End Function

#End Region

    End Class


    ''' <summary>
    ''' Not sealed, with a Friend constructor. ___Create returns an instance for __Parse to hand
    ''' back, while ___Throw rejects Nothing before throwing.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Class NumberParseException

        Inherits ValueParseException

        Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)

            MyBase.New(_expression, _expressionBeginIndex)

        End Sub

        Friend Overloads Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As NumberParseException
            Dim _returnValue As NumberParseException = New NumberParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function

        Friend Overloads Shared Sub ___Throw(ByVal _exception As NumberParseException)
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub

    End Class


End Namespace
