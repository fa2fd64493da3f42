' Describes a function overload as an ordered, non-empty list of named, typed parameters plus a
' result type. It decides whether two overloads match, or whether an overload matches a set of
' argument tokens. Both properties are assigned only in the constructor, through private setters.
' The setters validate their values and wrap any failure in a signature-specific exception that
' carries the rejected value. Matching is by parameter type in order: Equals compares two
' signatures, while ___IsCompatibleWithParameters compares a signature with parsed argument
' tokens.
Namespace Expressions.Functions
<Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class FunctionSignature

    ''' <summary>
    ''' Starts empty but is replaced by the constructor's validated array; the getter hands out this
    ''' same array, not a copy.
    ''' </summary>
    Private __Parameters() As FunctionSignatureParameter = New FunctionSignatureParameter() {}
    Private __Result As FunctionSignatureResult = Nothing


    Public Sub New(ByVal _parameters() As FunctionSignatureParameter, ByVal _result As FunctionSignatureResult)

        Me.Parameters = _parameters
        Me.Result = _result

    End Sub

    Public Property Parameters() As FunctionSignatureParameter()
        Get

            Dim _returnValue() As FunctionSignatureParameter = __Parameters

            Return _returnValue

        End Get
        Private Set(ByVal _value() As FunctionSignatureParameter)

            ' Every check throws on failure and the catch rewraps the cause, so callers see only
            ' FunctionSignatureParametersAreValidNotException. At least one parameter is required,
            ' and names must be valid identifiers without repeats, so two parameters both named
            ' "Value" are rejected.
            Try

                Assert.IsNullNot(_value, "Parameters._value", True)
                Assert.IsListFilled(_value, "Parameters._value", True)
                ___Identifiers.AssertAreValidAndRepeatedNot(_value.Select(Function(_valueOne As FunctionSignatureParameter) _valueOne.Name).ToArray, True)

            Catch _exception As System.Exception

                FunctionSignatureParametersAreValidNotException.___Throw(_value, _exception)

            End Try

            __Parameters = _value

        End Set
    End Property

    Public Property Result() As FunctionSignatureResult
        Get

            Dim _returnValue As FunctionSignatureResult = __Result

            Return _returnValue

        End Get
        Private Set(ByVal _value As FunctionSignatureResult)

            ' A null result is rejected through the same wrap-and-rethrow pattern.
            Try

                Assert.IsNullNot(_value, "Result._value", True)

            Catch _exception As System.Exception

                FunctionSignatureResultIsValidNotException.___Throw(_value, _exception)

            End Try

            __Result = _value

        End Set
    End Property

    ''' <summary>
    ''' Two signatures are equal when they have the same number of parameters and the same Type at
    ''' each position. Names and the result type are not compared, so (FirstValue As Boolean) equals
    ''' (Value As Boolean) even if their results differ. The Solve methods of the function classes
    ''' use this comparison to pick an overload.
    ''' </summary>
    Public Overrides Function Equals(ByVal _secondObject As Object) As Boolean

        Dim _returnValue As Boolean = False

        If Assert.IsNullNot(_secondObject, "_secondObject", False) AndAlso Assert.IsOfType(_secondObject, "_secondObject", GetType(FunctionSignature), False) Then
            Dim _secondFunctionSignature As FunctionSignature = CType(_secondObject, FunctionSignature)
            If Me.Parameters.Count = _secondFunctionSignature.Parameters.Count Then
                If Me.Parameters.Count = 0 Then
                    _returnValue = True
                Else
                    _returnValue = True
                    For _counter As Integer = 0 To Me.Parameters.Count - 1
                        If Assert.IsNot(Me.Parameters(_counter).Type, "Me.Parameters(_counter).Type", _secondFunctionSignature.Parameters(_counter).Type, "_secondFunctionSignature.Parameters(_counter).Type", False) Then
                            _returnValue = False
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        Return _returnValue

    End Function

#Region "Friend"
    ''' <summary>
    ''' Checks argument tokens against a signature in order, returning False for a null or empty
    ''' token list or when the counts differ. A Value token is matched by its runtime type, a
    ''' Variable by its declared Type (which must be set), and a FunctionCall by its signature's
    ''' result type; any other kind of token fails. For a (Boolean, Boolean) signature, a Boolean
    ''' value followed by a Variable whose Type is Nothing gives False at the second argument.
    ''' </summary>
    Friend Shared Function ___IsCompatibleWithParameters(ByVal _functionSignature As FunctionSignature, ByVal ParamArray _parameters() As Token) As Boolean

        Dim _returnValue As Boolean = False

        ' IsInRange with equal lower and upper bounds requires exactly as many tokens as
        ' parameters.
        If Assert.IsNullNot(_functionSignature, "_functionSignature", False) AndAlso Assert.IsNullNot(_parameters, "_parameters", False) AndAlso Assert.IsListFilled(_parameters, "_parameters", False) AndAlso Assert.IsInRange(_functionSignature.Parameters.Length, "_functionSignature.Parameters.Length", _parameters.Length, _parameters.Length, False) Then
            _returnValue = True
            For _counter As Integer = 0 To _functionSignature.Parameters.Length - 1
                If Assert.IsDerivedOf(_parameters(_counter).GetType, "_parameters(_counter).GetType()", GetType(Values.Value), False) Then
                    If Assert.IsNot(_functionSignature.Parameters(_counter).Type, "_functionSignature.Parameters(_counter).Type", _parameters(_counter).GetType, "_parameters(_counter).GetType()", False) Then _returnValue = False
                ElseIf Assert.IsOfType(_parameters(_counter), "_parameters(_counter)", GetType(Variable), False) Then
                    If Assert.IsNull(CType(_parameters(_counter), Variable).Type, "CType(_parameters(_counter),Variable).Type", False) Then
                        _returnValue = False
                    ElseIf Assert.IsNot(_functionSignature.Parameters(_counter).Type, "_functionSignature.Parameters(_counter).Type", CType(_parameters(_counter), Variable).Type, "CType(_parameters(_counter), Variable).Type", False) Then
                        _returnValue = False
                    End If
                ElseIf Assert.IsOfType(_parameters(_counter), "_parameters(_counter)", GetType(FunctionCall), False) Then
                    If Assert.IsNot(_functionSignature.Parameters(_counter).Type, "_functionSignature.Parameters(_counter).Type", CType(_parameters(_counter), FunctionCall).FunctionSignature.Result.Type, "CType(_parameters(_counter), FunctionCall).FunctionSignature.Result.Type", False) Then _returnValue = False
                Else
                    _returnValue = False
                End If
                ' Stops at the first mismatch, since the result cannot become True again.
                If Assert.IsTrueNot(_returnValue, "_returnValue", False) = True Then Exit For
            Next
        End If

        Return _returnValue

    End Function
#End Region

End Class
End Namespace
