' Negates a single Decimal or Integer value for the expression engine. The shared constructor
' builds one signature per accepted type and keeps each in its own field as well as in the array
' handed to the base class. Solve then identifies the chosen overload by comparing the incoming
' signature with those fields, and forwards the first parameter value to the matching helper. Each
' instance is tied to the Minus operator type with the value 950.
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Expressions.Operators

Namespace Expressions.Functions.Math

    <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
    Public NotInheritable Class Negative
        Inherits [Function]


#Region " Signatures "

        ''' <summary>
        ''' Every signature this function offers, Decimal first and then Integer; it is filled once
        ''' by the shared constructor before any instance is built.
        ''' </summary>
        Private Shared __Signatures As FunctionSignature() = Nothing

        Private Shared __SignatureDecimal As FunctionSignature = Nothing
        Private Shared __SignatureInteger As FunctionSignature = Nothing
#End Region


#Region " Constructors "

        Shared Sub New()
            Dim _signatures = new List(Of FunctionSignature)
            Dim _parameters as FunctionSignatureParameter()

            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(values.Decimal))}
            __SignatureDecimal = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Decimal)))

            _signatures.Add(__SignatureDecimal)

            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(values.Integer))}
            __SignatureInteger = New FunctionSignature(_parameters, _
                                                        New FunctionSignatureResult(GetType(values.Integer)))
            _signatures.Add(__SignatureInteger)

            __Signatures = _signatures.ToArray
        End Sub


        Public Sub New()
			MyBase.New("Negative", __Signatures, New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Minus), 950))
        End Sub


#End Region




#Region " Methods "

        Public  Overrides Function Solve(_signature As FunctionSignature, _parametersValues() As Object) As Object
            Dim _result As Object = Nothing
            ' A signature equal to neither stored field falls through, and the method returns
            ' Nothing.
            If _signature.Equals(__SignatureDecimal) Then
                _result = __SolveSignatureDecimal(_parametersValues(0))

            ElseIf _signature.Equals(__SignatureInteger) Then
				_result = __SolveSignatureInteger(_parametersValues(0))

            End If
            Return _result
        End Function

        Private Function __SolveSignatureDecimal(_value as Object) as Decimal
            Dim _x as Decimal = CDec(_value)
            __SolveSignatureDecimal = Decimal.Negate(_x)
        End Function

        Private Function __SolveSignatureInteger(_value as Object) as Long
            Dim _x as Long = CLng(_value)
            ' Integer values are held as Long, and Long.MinValue has no positive counterpart in
            ' Long, so negating it overflows when integer overflow checks are on.
            __SolveSignatureInteger = -_x
        End Function


#End Region
    End Class

End Namespace
