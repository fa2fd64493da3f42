' Turns one variable token of an Expression into a named, typed slot that callers fill before
' solving. The constructor takes the token's text as Name and maps the token's Type to one of five
' value types with its UnderlyingType. The Value setter rejects null and any value that
' Values.Value.___AssertIsValidTypeAndValue refuses for Type, raising
' ExpressionVariableValueIsValidNotException with the owning expression.
Imports Val = Enhancements.Basic.Expressions.Values

Namespace Expressions
''' <summary>Represent an expression variable.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()>
Public NotInheritable Class ExpressionVariable

    'Expression
    Private __Expression As Expression = Nothing
    'Name
    Private __Name As String = Nothing
    'Type
    Private __Type As System.Type = Nothing
    'Underlying type
    Private __UnderlyingType As System.Type = Nothing
    'Value
    Private __Value As Object = Nothing


    ''' <summary>Creates a new instance.</summary>
    ''' <param name="_expression">Represents the expression.</param>
    ''' <param name="_token">Represents the token.</param>
    Friend Sub New(ByVal _expression As Expression, ByVal _token As Variable)

        ' The token's Type must be set, because the checks below compare it against each supported
        ' value type.
        Assert.IsNullNot(_expression, "_expression", True)
        Assert.IsNullNot(_token, "_token", True)
        Assert.IsNullNot(_token.Type, "_token.Type", True)

        'Assign
        Me.__Expression = _expression
        Me.Name = _token.ExpressionPart
        ' These five checks are separate Ifs rather than a chain. If the token's Type matches none
        ' of them, Type and UnderlyingType stay Nothing.
        If Assert.Is(_token.Type, "_token.Type", GetType(Val.Boolean), "GetType(Val.Boolean)", False) Then
            Me.Type = GetType(Val.Boolean)
            Me.UnderlyingType = Val.Boolean.UnderlyingType
        End If
        If Assert.Is(_token.Type, "_token.Type", GetType(Val.DateTime), "GetType(Val.DateTime)", False) Then
            Me.Type = GetType(Val.DateTime)
            Me.UnderlyingType = Val.DateTime.UnderlyingType
        End If
        If Assert.Is(_token.Type, "_token.Type", GetType(Val.Decimal), "GetType(Val.Decimal)", False) Then
            Me.Type = GetType(Val.Decimal)
            Me.UnderlyingType = Val.Decimal.UnderlyingType
        End If
        If Assert.Is(_token.Type, "_token.Type", GetType(Val.Integer), "GetType(Val.Integer)", False) Then
            Me.Type = GetType(Val.Integer)
            Me.UnderlyingType = Val.Integer.UnderlyingType
        End If
        If Assert.Is(_token.Type, "_token.Type", GetType(Val.String), "GetType(Val.String)", False) Then
            Me.Type = GetType(Val.String)
            Me.UnderlyingType = Val.String.UnderlyingType
        End If
        ' The field is set directly, bypassing the setter that would reject null, so a new
        ' variable counts as unassigned until a caller gives it a value. Expression.Solve refuses
        ' to run while it is still unassigned.
        Me.__Value = Nothing

    End Sub


    ''' <summary>Gets the name.</summary>
    ''' <returns>Returns the name.</returns>
    Public Property Name() As String
        Get
            Return Me.__Name
        End Get
        Private Set(ByVal _value As String)
            Me.__Name = _value
        End Set
    End Property
    ''' <summary>Gets the type.</summary>
    ''' <returns>Returns the type.</returns>
    Public Property Type() As System.Type
        Get
            Return Me.__Type
        End Get
        Private Set(ByVal _value As System.Type)
            Me.__Type = _value
        End Set
    End Property
    ''' <summary>Gets the underlying type.</summary>
    ''' <returns>Returns the underlying type.</returns>
    Public Property UnderlyingType() As System.Type
        Get
            Return Me.__UnderlyingType
        End Get
        Private Set(ByVal _value As System.Type)
            Me.__UnderlyingType = _value
        End Set
    End Property
    ''' <summary>Gets the value.</summary>
    ''' <returns>Returns the value.</returns>
    Public Property Value() As Object
        Get
            Return Me.__Value
        End Get
        Set(ByVal _value As Object)

            'Check
            If Assert.IsNull(_value, "Value._value", False) Then
                ' A null value and a value that fails the type check raise the same exception
                ' type. The field is written only after both checks pass, so a rejected assignment
                ' keeps the previous value.
                ExpressionVariableValueIsValidNotException.___Throw(Me.__Expression, Me, _value)
            ElseIf Assert.IsTrueNot(Val.Value.___AssertIsValidTypeAndValue(Me.Type, _value), "Val.Value.___AssertIsValidTypeAndValue(Type, _value)", False) Then
                ExpressionVariableValueIsValidNotException.___Throw(Me.__Expression, Me, _value)
            End If

            'Assign
            Me.__Value = _value

        End Set
    End Property

End Class
End Namespace
