Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Expressions.Operators

Namespace Expressions.Functions.Math

    ''' <summary>
    ''' (decimal)-(decimal)
    ''' </summary>
    <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
    Public NotInheritable Class Subtract
        Inherits [Function]


#Region " Signatures "

        ''' <summary>
        ''' Filled once by the shared constructor, which runs before the first instance is built, so
        ''' every call to the instance constructor passes the complete four-signature array to the
        ''' base class.
        ''' </summary>
        Private Shared __Signatures As FunctionSignature() = Nothing

        ''' <summary>
        ''' Kept as separate fields because Solve chooses its branch by calling Equals between the
        ''' incoming signature and these exact shared instances.
        ''' </summary>
        Private Shared __SignatureIntegerInteger As FunctionSignature
        Private Shared __SignatureIntegerDecimal As FunctionSignature
        Private Shared __SignatureDecimalInteger As FunctionSignature
        Private Shared __SignatureDecimalDecimal As FunctionSignature
#End Region


#Region " Constructors "

        ''' <summary>
        ''' Four signatures cover every Integer/Decimal pairing. Only Integer minus Integer stays
        ''' Integer; any Decimal operand makes the result Decimal.
        ''' </summary>
        Shared Sub New()
            Dim _signatures = new List(Of FunctionSignature)
            ' One variable is reused for every pairing, but each assignment builds a new array, so
            ' each signature keeps its own parameter list.
            Dim _parameters as FunctionSignatureParameter()

            ' In every signature the first parameter maps to _parametersValues(0) in Solve and the
            ' second to _parametersValues(1), so FirstValue is always the minuend.
            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Integer)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Integer))}
            __SignatureIntegerInteger = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Integer)))

            _signatures.Add(__SignatureIntegerInteger)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Integer)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Decimal))}
            __SignatureIntegerDecimal = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Decimal)))

            _signatures.Add(__SignatureIntegerDecimal)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Decimal)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Integer))}
            __SignatureDecimalInteger = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Decimal)))

            _signatures.Add(__SignatureDecimalInteger)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Decimal)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Decimal))}
            __SignatureDecimalDecimal = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Decimal)))

            _signatures.Add(__SignatureDecimalDecimal)


            ' The array lists the signatures in the order they were added: Integer-Integer,
            ' Integer-Decimal, Decimal-Integer, Decimal-Decimal.
            __Signatures = _signatures.ToArray
        End Sub


        ''' <summary>
        ''' All instances share the same signature array and the same four signature objects, so
        ''' Solve's comparisons hold for any instance.
        ''' </summary>
        Public Sub New()
			' This uses the same Minus operator type as Negative, but with two parameters and
			' precedence 800 instead of 950.
			MyBase.New("Subtract", __Signatures, New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Minus), 800))
        End Sub


#End Region




#Region " Methods "

        ''' <summary>
        ''' Each pairing has its own branch, and a signature matching none of them yields Nothing.
        ''' </summary>
        Public Overrides Function Solve(_signature As FunctionSignature, _parametersValues() As Object) As Object
            ' Starting from Nothing means a signature that matches no branch is returned as
            ' Nothing, not as zero.
            Dim _result As Object = Nothing
            ' Matching depends on how FunctionSignature.Equals compares the caller's signature
            ' with the shared instances built in the shared constructor.
            If _signature.Equals(__SignatureIntegerInteger) Then
                ' Only the first two values are read; any extra entries in _parametersValues are
                ' ignored.
                _result = __SolveSignatureIntegerInteger(_parametersValues(0), _parametersValues(1))

            ElseIf _signature.Equals(__SignatureIntegerDecimal) Then
                _result = __SolveSignatureIntegerDecimal(_parametersValues(0), _parametersValues(1))

            ElseIf _signature.Equals(__SignatureDecimalInteger) Then
                _result = __SolveSignatureDecimalInteger(_parametersValues(0), _parametersValues(1))

            ElseIf _signature.Equals(__SignatureDecimalDecimal) Then
                _result = __SolveSignatureDecimalDecimal(_parametersValues(0), _parametersValues(1))

            End If
            Return _result
        End Function

        ''' <summary>
        ''' The signature declares values.Integer as the result, and this helper produces it as a
        ''' Long.
        ''' </summary>
        Private Function __SolveSignatureIntegerInteger(_firstvalue as Object, _secondvalue as Object) as Long
            ' CLng rounds a fractional input to the nearest even whole number, so 2.5 becomes 2
            ' and 3.5 becomes 4. A value with no numeric conversion throws InvalidCastException.
            Dim x as Long = CLng(_firstvalue)
            Dim y as Long = CLng(_secondvalue)
            ' Long subtraction that leaves the Long range throws OverflowException under the
            ' default overflow checks. For example, Long.MinValue - 1 throws.
            __SolveSignatureIntegerInteger = x - y
        End Function

        ''' <summary>
        ''' Mixed operands always produce Decimal, matching the result type declared for this
        ''' signature.
        ''' </summary>
        Private Function __SolveSignatureIntegerDecimal(_firstvalue as Object, _secondvalue as Object) as Decimal
            Dim x as Long = CLng(_firstvalue)
            ' CDec keeps the full Decimal precision of the subtrahend, so 10 - 0.25 gives 9.75.
            Dim y as Decimal = CDec(_secondvalue)
            ' The Long operand widens to Decimal without loss. Decimal.Subtract throws
            ' OverflowException if the difference exceeds the Decimal range.
            __SolveSignatureIntegerDecimal = decimal.Subtract(x , y)
        End Function

        Private Function __SolveSignatureDecimalInteger(_firstvalue as Object, _secondvalue as Object) as Decimal
            Dim x as Decimal = CDec(_firstvalue)
            ' A fractional subtrahend is rounded first, so 5.5 minus an input of 2.5 subtracts 2
            ' and gives 3.5.
            Dim y as Long = CLng(_secondvalue)
            ' Here the Long is the subtrahend, so operand order matters. For example, 5.5 - 2
            ' gives 3.5.
            __SolveSignatureDecimalInteger = decimal.Subtract(x , y)
        End Function

        Private Function __SolveSignatureDecimalDecimal(_firstvalue as Object, _secondvalue as Object) as Decimal
            Dim x as Decimal = CDec(_firstvalue)
            Dim y as Decimal = CDec(_secondvalue)
            ' Decimal arithmetic is exact in base ten, so 0.3 - 0.1 yields exactly 0.2 and 1.25 -
            ' 0.5 yields 0.75.
            __SolveSignatureDecimalDecimal = decimal.Subtract(x , y)
        End Function


#End Region
        
    End Class

End Namespace
