' Holds a parsed expression as its source text, a root token and one ExpressionVariable for each
' variable token, and evaluates or re-renders that token tree. Callers assign a value to every
' entry in Variables before calling Solve, which rejects the call if any value is still null.
' Solve reads a literal root's stored value, looks a variable root up by name, or hands a
' function-call root to __SolveFunctionCall. That method resolves each parameter the same three
' ways, recursing into nested calls, then passes the collected values to the function's Solve with
' the call's signature. ToRepresentation walks the same tree to rebuild the text.
Namespace Expressions
''' <summary>Represents an expression.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()>
Public NotInheritable Class Expression

    'Expression
    Private __Expression As String = Nothing
    'Root token
    Private __RootToken As Token = Nothing
    'Variables
    Private __Variables As ExpressionVariable() = New ExpressionVariable() {}


    ''' <summary>Creates a new instance.</summary>
    ''' <param name="_expression">Represents the expression.</param>
    ''' <param name="_rootToken">Represents the root token.</param>
    ''' <param name="_tokensVariables">Represents the variables.</param>
    Friend Sub New(ByVal _expression As String, ByVal _rootToken As Token, ByVal _tokensVariables As Variable())

        'Check
        Assert.IsListFilled(_tokensVariables, "_tokensVariables", True)

        'Assign
        Me.__Expression = _expression
        ' The private setter checks the root's type, and __Expression is assigned just before it
        ' so that a rejected root can be reported with the expression text.
        Me.RootToken = _rootToken

        ' Each ExpressionVariable keeps a reference to this instance, so errors raised by its
        ' Value setter can name the owning expression. Variables keep the order of the tokens.
        Dim _result As New List(Of ExpressionVariable)
        For Each _token As Variable In _tokensVariables
            _result.Add(New ExpressionVariable(Me, _token))
        Next _token

        'Assign
        Me.__Variables = _result.ToArray()

    End Sub


    ''' <summary>Gets the root token.</summary>
    ''' <returns>Returns the root token.</returns>
    Public Property RootToken() As Token
        Get
            Return Me.__RootToken
        End Get
        Private Set(ByVal _value As Token)

            'Check
            Assert.IsNullNot(_value, "RootToken._value", True)
            ' A root is accepted only if it derives from Values.Value or is a Variable or a
            ' FunctionCall. Solve relies on this to treat any root that is neither a value nor a
            ' variable as a function call.
            If Assert.IsDerivedOfNot(_value.GetType(), "_value.GetType()", GetType(Values.Value), False) _
            AndAlso Assert.IsOfTypeNot(_value, "_value", GetType(Variable), False) _
            AndAlso Assert.IsOfTypeNot(_value, "_value", GetType(Functions.FunctionCall), False) Then
                CompilerExpressionRootTokenTypeIsValidNotException.___Throw(Me.__Expression, _value)
            End If

            'Assign
            Me.__RootToken = _value

        End Set
    End Property
    ''' <summary>Gets the variables.</summary>
    ''' <returns>Returns the variables.</returns>
    Public ReadOnly Property Variables() As ExpressionVariable()
        Get
            Return Me.__Variables
        End Get
    End Property


    ''' <summary>Returns a string representation of itself.</summary>
    ''' <returns>Returns a string representation of itself.</returns>
    Public Function ToRepresentation() As String

        'Init
        Dim _result As New System.Text.StringBuilder(String.Empty)

        'Resolve
        Me.__ToRepresentation(Me.RootToken, _result)

        'Return
        Return _result.ToString()

    End Function
    ''' <summary>Get the representation of the given token.</summary>
    ''' <param name="_token">Represents the token.</param>
    ''' <param name="_result">Represents the result.</param>
    Private Sub __ToRepresentation(ByVal _token As Token, ByRef _result As System.Text.StringBuilder)

        Assert.IsNullNot(_token, "_token", True)
        Assert.IsNullNot(_result, "_result", True)

        'Check
        If Assert.IsOfTypeNot(_token, "_token", GetType(Functions.FunctionCall), False) Then
            ' Tokens other than function calls render themselves. A call is rebuilt here so its
            ' parameters recurse. For a call f(a, g(b)), the output is f, the begin delimiter, a,
            ' the separator, g, the begin delimiter, b, and two end delimiters.
            _result.Append(_token.ToRepresentation())
        Else
            Dim _tokenAsFunctionCall As Functions.FunctionCall = CType(_token, Functions.FunctionCall)
            _result.Append(_tokenAsFunctionCall.Function.Name)
            _result.Append(Levels.DelimiterBegin.Representation)
            For _index As Integer = 0 To _tokenAsFunctionCall.Parameters.Count() - 1
                Me.__ToRepresentation(_tokenAsFunctionCall.Parameters(_index), _result)
                ' The separator goes only between parameters. A call with no parameters renders as
                ' its name followed directly by the two delimiters.
                If _index < (_tokenAsFunctionCall.Parameters.Count() - 1) Then
                    _result.Append(Functions.FunctionParametersSeparator.Representation)
                End If
            Next _index
            _result.Append(Levels.DelimiterEnd.Representation)
        End If

    End Sub

    ''' <summary>Solves the expression and returns it's result.</summary>
    ''' <returns>Returns the expression's result.</returns>
    Public Function Solve() As Object

        'Check
        For Each _variable As ExpressionVariable In Me.Variables
            ' Every variable must hold a non-null value before evaluation starts. A missing value
            ' is therefore reported against its variable instead of reaching a function as
            ' Nothing.
            If Assert.IsNull(_variable.Value, "_variable.Value", False) Then
                ExpressionVariableValueIsValidNotException.___Throw(Me, _variable, _variable.Value)
            End If
        Next _variable

        'Init
        Dim _result As Object = Nothing

        'Check
        If Assert.IsDerivedOf(Me.RootToken.GetType(), "RootToken.GetType()", GetType(Values.Value), False) Then
            _result = CType(Me.RootToken, Values.Value).Value
        ElseIf Assert.IsOfType(Me.RootToken, "RootToken", GetType(Variable), False) Then
            Dim _rootTokenCasted As Variable = CType(Me.RootToken, Variable)
            For Each _variable As ExpressionVariable In Me.Variables
                ' Names are compared through Variable.___NamesReferToTheSameVariable, not by plain
                ' string equality. The first match wins, and if nothing matches the result stays
                ' Nothing.
                If Assert.IsTrue(Variable.___NamesReferToTheSameVariable(_rootTokenCasted.ExpressionPart, _variable.Name), _
                                 "Variable.___NamesReferToTheSameVariable(_rootTokenCasted.ExpressionPart,_variable.Name)", False) Then
                    _result = _variable.Value
                    Exit For
                End If
            Next _variable
        Else
            ' The RootToken setter leaves FunctionCall as the only remaining root type.
            _result = Me.__SolveFunctionCall(CType(Me.RootToken, Functions.FunctionCall))
        End If

        'Return
        Return _result

    End Function
    ''' <summary>Solve the given function call.</summary>
    ''' <param name="_functionCall">Represents the function call</param>
    ''' <returns>Returns the solving result.</returns>
    Private Function __SolveFunctionCall(ByVal _functionCall As Functions.FunctionCall) As Object

        'Init
        Dim _values As New List(Of Object)

        'Parse parameters        
        For Each _parameterToken As Token In _functionCall.Parameters

            'Check
            If Assert.IsDerivedOf(_parameterToken.GetType(), "_parameterToken.GetType()", GetType(Values.Value), False) Then
                ' Parameters are evaluated left to right, so each evaluated value sits at the same
                ' position as its parameter. Nested calls are solved before the outer function
                ' runs.
                _values.Add(CType(_parameterToken, Values.Value).Value)
            ElseIf Assert.IsOfType(_parameterToken, "_parameterToken", GetType(Variable), False) Then
                For Each _variable As ExpressionVariable In Me.Variables
                    If Assert.IsTrue(Variable.___NamesReferToTheSameVariable(CType(_parameterToken, Variable).ExpressionPart, _variable.Name), _
                                     "Variable.___NamesReferToTheSameVariable(CType(_parameterToken, Variable).ExpressionPart, _variable.Name)", False) Then
                        _values.Add(_variable.Value)
                        Exit For
                    End If
                Next _variable
            Else
                _values.Add(Me.__SolveFunctionCall(CType(_parameterToken, Functions.FunctionCall)))
            End If

        Next _parameterToken

        'Check
        Dim _result As Object = Nothing
        ' An ExpressionFunctionCallSolvingException from a nested call is rethrown as is, so it
        ' keeps the innermost call's context instead of being wrapped again at each level. Any
        ' other failure is wrapped with this expression, the call and the evaluated argument
        ' values.
        Try
            _result = _functionCall.Function.Solve(_functionCall.FunctionSignature, _values.ToArray())
        Catch ex As ExpressionFunctionCallSolvingException
            Throw
        Catch ex As System.Exception
            ExpressionFunctionCallSolvingException.___Throw(Me, _functionCall, _values.ToArray(), ex)
        End Try

        'Return
        Return _result

    End Function

End Class
End Namespace
