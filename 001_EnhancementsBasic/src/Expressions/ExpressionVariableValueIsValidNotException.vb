Namespace Expressions
''' <summary>Represents the error that occurs when an expression variable's value is not valid.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class ExpressionVariableValueIsValidNotException
    Inherits Exception

    'Expression
    Private __Expression As Expression = Nothing
    'Variable 
    Private __Variable As ExpressionVariable = Nothing
    'Value 
    Private __Value As Object = Nothing


    ''' <summary>Creates a new instance.</summary>
    ''' <param name="_expression">Represents the expression.</param>
    ''' <param name="_variable">Represents the variable.</param>
    ''' <param name="_value">Represents the value.</param>
    Private Sub New(ByVal _expression As Expression, ByVal _variable As ExpressionVariable, ByVal _value As Object)
        ' No message or inner exception is passed on, so the details are available only through
        ' these three properties.
        MyBase.New()
        Me.Expression = _expression
        Me.Variable = _variable
        ' The value can be Nothing when Solve finds an unassigned variable, or it can be the
        ' rejected value the Value setter refused to store.
        Me.Value = _value
    End Sub


    ''' <summary>Gets the expression.</summary>
    ''' <returns>Returns the expression.</returns>
    Public Property Expression() As Expression
        Get
            Return Me.__Expression
        End Get
        Private Set(ByVal _value As Expression)
            Me.__Expression = _value
        End Set
    End Property
    ''' <summary>Gets the variable.</summary>
    ''' <returns>Returns the variable.</returns>
    Public Property Variable() As ExpressionVariable
        Get
            Return Me.__Variable
        End Get
        Private Set(ByVal _value As ExpressionVariable)
            Me.__Variable = _value
        End Set
    End Property
    ''' <summary>Gets the value.</summary>
    ''' <returns>Returns the value.</returns>
    Public Property Value() As Object
        Get
            Return Me.__Value
        End Get
        Private Set(ByVal _value As Object)
            Me.__Value = _value
        End Set
    End Property


    ''' <summary>Throws this exception.</summary>
    ''' <param name="_expression">Represents the expression.</param>
    ''' <param name="_variable">Represents the variable.</param>
    ''' <param name="_value">Represents the value.</param>
    Friend Shared Sub ___Throw(ByVal _expression As Expression, ByVal _variable As ExpressionVariable, ByVal _value As Object)

        'Create exception and throw it
        Dim result As New ExpressionVariableValueIsValidNotException(_expression, _variable, _value)
        ' This method never returns normally, so the Value setter's assignment runs only when both
        ' checks pass.
        Throw result

    End Sub

End Class
End Namespace
