' Computes the square root of an Integer or Decimal value and always yields a Decimal. The shared
' constructor builds one signature per input type, and both declare a Decimal result. Solve picks
' the helper by comparing the requested signature with the stored fields. Unlike the sign
' functions, it passes Nothing to the base class where they pass an operator.
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Expressions.Operators

Namespace Expressions.Functions.Math

    <Serializable(), System.Diagnostics.DebuggerStepThrough()> _
    Public NotInheritable Class SquareRoot
        Inherits [Function]


#Region " Signatures "

        Private Shared __Signatures As FunctionSignature() = Nothing

        Private Shared __SignatureInteger As FunctionSignature = Nothing
        Private Shared __SignatureDecimal As FunctionSignature = Nothing

#End Region


#Region " Constructors "

        Shared Sub New()
            Dim _signatures = new List(Of FunctionSignature)
            Dim _parameters As FunctionSignatureParameter()

            ' The Integer overload still declares a Decimal result, since most integer roots are
            ' not whole numbers.
            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(values.Integer))}
            __SignatureInteger = New FunctionSignature(_parameters,
                                                        New FunctionSignatureResult(GetType(values.Decimal)))
            _signatures.Add(__SignatureInteger)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(values.Decimal))}
            __SignatureDecimal = New FunctionSignature(_parameters,
                                                        New FunctionSignatureResult(GetType(values.Decimal)))
            _signatures.Add(__SignatureDecimal)

            __Signatures = _signatures.ToArray
        End Sub


        Public Sub New()
            MyBase.New("SquareRoot", __Signatures, Nothing)
        End Sub


#End Region


#Region " Methods "

        Public  Overrides Function Solve(_signature As FunctionSignature, _parametersValues() As Object) As Object
            Dim _result As Object = Nothing
            ' Any other signature yields Nothing.
            If _signature.Equals(__SignatureInteger) Then
                _result = __SolveSignatureInteger(_parametersValues(0))

            ElseIf _signature.Equals(__SignatureDecimal) Then
				_result = __SolveSignatureDecimal(_parametersValues(0))

            End If
            Return _result
        End Function

        Private Function __SolveSignatureInteger(_value as Object) as Decimal
            dim _x as Long = CLng(_value)
            ' System.Math.Sqrt works on Double, so the Long widens to Double and the root is
            ' converted back with CDec; 9 gives 3. A negative input makes Sqrt return NaN, which
            ' CDec cannot convert, so an OverflowException is thrown.
            return CDec(System.Math.Sqrt(_x))
        End Function

		Private Function __SolveSignatureDecimal(_value As Object) As Decimal
			Dim _x As Decimal = CDec(_value)
			' The Decimal is widened to Double before the root is taken, so the result carries
			' only Double precision, not the Decimal's full precision; negative input fails the
			' same way as in the Integer case.
			Return CDec(System.Math.Sqrt(_x))
        End Function

#End Region
    End Class

End Namespace
