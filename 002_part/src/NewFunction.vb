' Implements a custom expression function named IsInRange that tests whether a value lies between
' a minimum and a maximum, bounds included, for either three integers or three decimals. The
' shared constructor builds the two signatures once. Every instance hands both signatures to the
' base [Function] constructor, and Solve is later called with one of them plus the argument
' values. Solve picks the matching private helper by comparing the signature with the shared
' fields, and the helper converts the boxed arguments and returns a Boolean.
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Functions
Imports Enhancements.Basic.Expressions.Values

'-----------------------------------------------------------
' Define a function named "IsInRange".
'-----------------------------------------------------------
Public Class NewFunction
    Inherits [Function]

    '-----------------------------------------------------------
    ' Define variables storing signatures.
    '-----------------------------------------------------------
    Private Shared __SignatureIntegerIntegerInteger As FunctionSignature = Nothing
    ''' <summary>
    ''' Shared, so every NewFunction instance reports, and Solve compares against, the same two
    ''' signature objects.
    ''' </summary>
    Private Shared __SignatureDecimalDecimalDecimal As FunctionSignature = Nothing

    '-----------------------------------------------------------
    ' Define signatures.
    '-----------------------------------------------------------
    Shared Sub New()

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _parameters As FunctionSignatureParameter()

        '-----------------------------------------------------------
        ' Initialize boolean IsInRange(integer Value, integer Minimum, integer Maximum) signature.
        '-----------------------------------------------------------
        _parameters = New FunctionSignatureParameter(2) {}
        ' This parameter order fixes the argument positions in Solve: index 0 is Value, 1 is
        ' Minimum and 2 is Maximum.
        _parameters(0) = New FunctionSignatureParameter("Value", GetType(Values.Integer))
        _parameters(1) = New FunctionSignatureParameter("Minimum", GetType(Values.Integer))
        _parameters(2) = New FunctionSignatureParameter("Maximum", GetType(Values.Integer))
        ' Both signatures declare a Values.Boolean result, while the helpers return a plain
        ' Boolean.
        NewFunction.__SignatureIntegerIntegerInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Values.Boolean)))

        '-----------------------------------------------------------
        ' Initialize boolean IsInRange(decimal Value, decimal Minimum, decimal Maximum) signature.
        '-----------------------------------------------------------
        _parameters = New FunctionSignatureParameter(2) {}
        _parameters(0) = New FunctionSignatureParameter("Value", GetType(Values.Decimal))
        _parameters(1) = New FunctionSignatureParameter("Minimum", GetType(Values.Decimal))
        _parameters(2) = New FunctionSignatureParameter("Maximum", GetType(Values.Decimal))
        NewFunction.__SignatureDecimalDecimalDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Values.Boolean)))

    End Sub

    '-----------------------------------------------------------
    ' Define constructors.
    '-----------------------------------------------------------
    Public Sub New()

        '-----------------------------------------------------------
        ' Create a new instance.
        '-----------------------------------------------------------
        MyBase.New("IsInRange", _
                   New FunctionSignature() {NewFunction.__SignatureIntegerIntegerInteger, _
                                            NewFunction.__SignatureDecimalDecimalDecimal}, Nothing)

    End Sub

    '-----------------------------------------------------------
    ' Define tasks to solve function.
    '-----------------------------------------------------------
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _result As Object = Nothing

        '-----------------------------------------------------------
        ' Solve signature.
        '-----------------------------------------------------------
        If _signature.Equals(NewFunction.__SignatureIntegerIntegerInteger) Then

            ' Equals decides which of the two overloads was passed in; a signature that matches
            ' neither field leaves _result as Nothing.
            _result = Me.__SolveSignatureIntegerIntegerInteger(_parametersValues(0), _
                                                               _parametersValues(1), _
                                                               _parametersValues(2))

        ElseIf _signature.Equals(NewFunction.__SignatureDecimalDecimalDecimal) Then

            _result = Me.__SolveSignatureDecimalDecimalDecimal(_parametersValues(0), _
                                                               _parametersValues(1), _
                                                               _parametersValues(2))

        End If

        ' Returns a boxed Boolean, or Nothing when the signature was not one of the two defined
        ' here.
        Return _result

    End Function

    ''' <summary>
    ''' Integer variant: converts each boxed argument to Long and tests Minimum &lt;= Value &lt;=
    ''' Maximum with both bounds included, so (5, 1, 5) gives True and (6, 1, 5) gives False. If
    ''' Minimum is greater than Maximum, no value passes. An argument that cannot be converted to
    ''' Long makes CType throw.
    ''' </summary>
    Private Function __SolveSignatureIntegerIntegerInteger(ByVal _value As Object, ByVal _minimum As Object, ByVal _maximum As Object) As Boolean

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _valueAsInteger As Long
        Dim _minimumAsInteger As Long
        Dim _maximumAsInteger As Long

        '-----------------------------------------------------------
        ' Prepare parameters.
        '-----------------------------------------------------------
        _valueAsInteger = CType(_value, Long)
        _minimumAsInteger = CType(_minimum, Long)
        _maximumAsInteger = CType(_maximum, Long)

        ' And evaluates both comparisons, which gives the same result as AndAlso here because
        ' neither comparison has side effects.
        Return (_valueAsInteger >= _minimumAsInteger And _valueAsInteger <= _maximumAsInteger)

    End Function

    ''' <summary>
    ''' Decimal variant of the same inclusive test, so (2.5, 1.0, 2.0) gives False and (2.0, 1.0,
    ''' 2.0) gives True; an argument that cannot be converted to Decimal makes CType throw.
    ''' </summary>
    Private Function __SolveSignatureDecimalDecimalDecimal(ByVal _value As Object, ByVal _minimum As Object, ByVal _maximum As Object) As Boolean

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _valueAsDecimal As Decimal
        Dim _minimumAsDecimal As Decimal
        Dim _maximumAsDecimal As Decimal

        '-----------------------------------------------------------
        ' Prepare parameters.
        '-----------------------------------------------------------
        _valueAsDecimal = CType(_value, Decimal)
        _minimumAsDecimal = CType(_minimum, Decimal)
        _maximumAsDecimal = CType(_maximum, Decimal)

        Return (_valueAsDecimal >= _minimumAsDecimal And _valueAsDecimal <= _maximumAsDecimal)

    End Function

End Class
