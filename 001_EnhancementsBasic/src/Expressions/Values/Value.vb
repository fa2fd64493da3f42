' Value is the abstract base of all literal tokens and the single entry point for parsing any
' literal at a given index. __Parse asks [Boolean], [String], DateTime and Number in that order
' and keeps the first token produced; when none matches, it returns a ValueParseException as an
' object. Parse throws that exception and TryParse reports False. ___TypesGet flattens the literal
' classes into one list, with Number replaced by its concrete numeric classes. The assert methods
' use that list to check types and to route values to each class's own validator.
Namespace Expressions.Values


    ''' <summary>
    ''' The base class for literal tokens. It pairs the span in the expression with the parsed value
    ''' in Value.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public MustInherit Class Value

        Inherits Token

#Region "CONSTRUCTORS"

        ''' <summary>
        ''' Friend, so only classes in this assembly derive from Value; the value is stored through
        ''' the property setter and is therefore checked for Nothing.
        ''' </summary>
        Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer, ByVal _value As Object)

            MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)

            Me.Value = _value

        End Sub

#End Region

#Region "PROPERTIES"

        Private __value As Object = Nothing
        Public Property Value() As Object
            Get
                Return __value
            End Get
            Private Set(ByVal _value As Object)

                ' Value may never be Nothing, so constructing any Value with a Nothing value fails
                ' here.
                Assert.IsNullNot(_value, "Value._value", True)
                __value = _value

            End Set
        End Property

        ''' <summary>
        ''' Filled lazily by ___TypesGet and then shared by all callers, including the setter of
        ''' Variable.Type.
        ''' </summary>
        Private Shared __Types As Type() = Nothing

#End Region

#Region "METHODS"

        Private Overloads Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Object
            Dim _returnValue As Object = Nothing
            Dim _returnValueBoolean As [Boolean] = Nothing
            Dim _returnValueString As [String] = Nothing
            Dim _returnValueDateTime As DateTime = Nothing
            Dim _returnValueNumber As Number = Nothing
            ' First match wins: if the text at this index could be read by more than one class,
            ' the earliest in the order Boolean, String, DateTime, Number decides the token's
            ' type.
            If [Boolean].TryParse(_expression, _expressionBeginIndex, _returnValueBoolean) Then
                _returnValue = _returnValueBoolean
            ElseIf [String].TryParse(_expression, _expressionBeginIndex, _returnValueString) Then
                _returnValue = _returnValueString
            ElseIf DateTime.TryParse(_expression, _expressionBeginIndex, _returnValueDateTime) Then
                _returnValue = _returnValueDateTime
            ElseIf Number.TryParse(_expression, _expressionBeginIndex, _returnValueNumber) Then
                _returnValue = _returnValueNumber
            End If
            ' No class matched, so the failure is returned, not thrown, as a ValueParseException
            ' for the expression and index.
            If Assert.IsNull(_returnValue, "_returnValue", False) Then
                _returnValue = ValueParseException.___Create(_expression, _expressionBeginIndex)
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' ParseGet
        ''' </summary>
        Public Overloads Shared Function Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As Value
            Dim _returnValue As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnValue, "_returnValue", GetType(ValueParseException), False) Then
                ValueParseException.___Throw(CType(_returnValue, ValueParseException))
            End If
            Return CType(_returnValue, Value)
        End Function

        Public Overloads Shared Function TryParse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByRef _result As Value) As Boolean
            Dim _returnValue As Boolean = Nothing
            Dim _returnToken As Object = __Parse(_expression, _expressionBeginIndex)
            If Assert.IsOfType(_returnToken, "_dummy", GetType(ValueParseException), False) Then
                _result = CType(Nothing, Value)
                _returnValue = False
            Else
                _result = CType(_returnToken, Value)
                _returnValue = True
            End If
            Return _returnValue
        End Function

        ''' <summary>
        ''' Number's types are added instead of Number itself, so the list names only the concrete
        ''' classes: [Boolean], [String], DateTime, then [Decimal] and [Integer].
        ''' </summary>
        Friend Overloads Shared Function ___TypesGet() As Type()
            If Assert.IsNull(__Types, "__Types", False) Then
                Dim _tokenTypes As System.Collections.Generic.List(Of Type) = New System.Collections.Generic.List(Of Type)
                _tokenTypes.Add(GetType([Boolean]))
                _tokenTypes.Add(GetType([String]))
                _tokenTypes.Add(GetType(DateTime))
                _tokenTypes.AddRange(Number.___TypesGet)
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
            ' Or evaluates every operand, so all four validators run even after one has accepted;
            ' the result is True when any of them accepts.
            _returnValue = (False _
                   Or [Boolean].___AssertIsValidValue(_value) _
                   Or [String].___AssertIsValidValue(_value) _
                   Or DateTime.___AssertIsValidValue(_value) _
                   Or Number.___AssertIsValidValue(_value) _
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
            ' False for Nothing or for a type outside ___TypesGet; the abstract Number is not in
            ' that list.
            Dim _returnValue As Boolean = Nothing
            If (Not Assert.IsNullNot(_type, "_type", False)) Then
                Return _returnValue
            End If
            If (Not ___TypesGet.Contains(_type)) Then
                Return _returnValue
            End If
            _returnValue = True
            Return _returnValue
        End Function

        ''' <summary>
        ''' IsValidTypeAndValueAssert
        ''' </summary>
        Friend Overloads Shared Function ___AssertIsValidTypeAndValue(ByVal _type As Type, ByVal _value As Object) As Boolean
            Dim _returnValue As Boolean = Nothing
            If (Not ___AssertIsValidType(_type)) Then
                Return _returnValue
            End If
            ' Each non-numeric type is routed to its own validator. Any other type that passed
            ' ___AssertIsValidType goes to Number, whose empty Then branch lets a passing check
            ' fall through to True.
            If _type Is GetType([Boolean]) Then
                If (Not [Boolean].___AssertIsValidValue(_value)) Then
                    Return _returnValue
                End If
            ElseIf _type Is GetType(DateTime) Then
                If (Not DateTime.___AssertIsValidValue(_value)) Then
                    Return _returnValue
                End If
            ElseIf _type Is GetType([String]) Then
                If (Not [String].___AssertIsValidValue(_value)) Then
                    Return _returnValue
                End If
            ElseIf Number.___AssertIsValidTypeAndValue(_type, _value) Then
            Else
                Return _returnValue
            End If
            _returnValue = True
            Return _returnValue
        End Function

#End Region

    End Class


End Namespace
