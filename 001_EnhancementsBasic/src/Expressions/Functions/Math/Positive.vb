' Implements unary plus over a single Decimal or Integer value, returning the value unchanged. The
' shared constructor registers one signature per type and keeps each in a field for later
' identification. It passes the combined array to the base class along with the Plus operator type
' and the value 950. Solve then matches the chosen signature against those fields and hands the
' first argument to the helper for that type.
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Expressions.Operators

Namespace Expressions.Functions.Math

	<Serializable(), System.Diagnostics.DebuggerStepThrough()> _
	Public NotInheritable Class Positive
		Inherits [Function]


#Region " Signatures "

		Private Shared __Signatures As FunctionSignature() = Nothing

		Private Shared __SignatureDecimal As FunctionSignature = Nothing
		Private Shared __SignatureInteger As FunctionSignature = Nothing
#End Region


#Region " Constructors "

		Shared Sub New()
			Dim _signatures = New List(Of FunctionSignature)
			Dim _parameters As FunctionSignatureParameter()

			_parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(values.Decimal))}
			__SignatureDecimal = New FunctionSignature(_parameters,
														New FunctionSignatureResult(GetType(values.Decimal)))

			_signatures.Add(__SignatureDecimal)

			_parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(values.Integer))}
			__SignatureInteger = New FunctionSignature(_parameters,
														New FunctionSignatureResult(GetType(values.Integer)))
			_signatures.Add(__SignatureInteger)

			__Signatures = _signatures.ToArray
		End Sub


		Public Sub New()
			MyBase.New("Positive", __Signatures, New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Plus), 950))
		End Sub


#End Region




#Region " Methods "

		Public Overrides Function Solve(_signature As FunctionSignature, _parametersValues() As Object) As Object
			Dim _result As Object = Nothing
			' Unmatched signatures leave the result as Nothing.
			If _signature.Equals(__SignatureDecimal) Then
				_result = __SolveSignatureDecimal(_parametersValues(0))

			ElseIf _signature.Equals(__SignatureInteger) Then
				_result = __SolveSignatureInteger(_parametersValues(0))

			End If
			Return _result
		End Function

		Private Function __SolveSignatureDecimal(_value As Object) As Decimal
			Dim _x As Decimal = CDec(_value)
			' No arithmetic is needed here, because CDec only converts: -3.5 comes back as -3.5.
			__SolveSignatureDecimal = _x
		End Function

		Private Function __SolveSignatureInteger(_value As Object) As Long
			Dim _x As Long = CLng(_value)
			' Unary plus on a Long is the identity, so 7 stays 7 and -7 stays -7.
			__SolveSignatureInteger = +_x
		End Function


#End Region
	End Class

End Namespace
