' Implements an exponentiation function over integer and decimal values, tied to the Caret
' operator with the number 1000. The shared constructor builds four signatures once, one for each
' Integer/Decimal pairing of Value and Power. The instance constructor passes them to the base
' class. Solve matches the chosen signature against the stored ones and sends both arguments to a
' helper that casts them and raises Value to Power.
Namespace Expressions.Functions.Math
	<Serializable()> _
	<Diagnostics.DebuggerStepThroughAttribute()> _
	Public NotInheritable Class Exponentiate
		Inherits [Function]
		
		''' <summary>
		''' All four signatures, in the order added below; this array is what the instance
		''' constructor hands to the base class.
		''' </summary>
		Private Shared __Signatures() As FunctionSignature = Nothing
		''' <summary>
		''' Each signature is also kept on its own so Solve can use Equals to tell which overload
		''' was chosen.
		''' </summary>
		Private Shared __SignatureIntegerInteger As FunctionSignature = Nothing
		Private Shared __SignatureIntegerDecimal As FunctionSignature = Nothing
		Private Shared __SignatureDecimalInteger As FunctionSignature = Nothing
		Private Shared __SignatureDecimalDecimal As FunctionSignature = Nothing
		
		''' <summary>
		''' Runs once, before the type is first used, so __Signatures is filled before any instance
		''' constructor reads it.
		''' </summary>
		Shared Sub New()
			Dim _signatures As New List(Of FunctionSignature)
			Dim _parameters() As FunctionSignatureParameter
			
			' Parameter order fixes array positions: Value arrives at index 0 and Power at index 1
			' of the values passed to Solve.
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
				New FunctionSignatureParameter("Power", GetType(Enhancements.Basic.Expressions.Values.Integer)) _
			}
			__SignatureIntegerInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Integer)))
			_signatures.Add(__SignatureIntegerInteger)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
				New FunctionSignatureParameter("Power", GetType(Enhancements.Basic.Expressions.Values.Decimal)) _
			}
			' Any Decimal operand makes the result Decimal; only the Integer, Integer pairing
			' returns Integer.
			__SignatureIntegerDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureIntegerDecimal)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
				New FunctionSignatureParameter("Power", GetType(Enhancements.Basic.Expressions.Values.Integer)) _
			}
			__SignatureDecimalInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureDecimalInteger)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
				New FunctionSignatureParameter("Power", GetType(Enhancements.Basic.Expressions.Values.Decimal)) _
			}
			__SignatureDecimalDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureDecimalDecimal)
			
			__Signatures = _signatures.ToArray
		End Sub
		
		Public Sub New()
			MyBase.New( _
				"Exponentiate", _
				__Signatures, _
				New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Caret), 1000) _
			)
		End Sub
		
		''' <summary>
		''' If the signature equals none of the four stored ones, no branch runs and Nothing is
		''' returned.
		''' </summary>
		Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object
			Dim _result As Object = Nothing
			If _signature.Equals(__SignatureIntegerInteger) Then
				_result = __SolveSignatureIntegerInteger( _parametersValues(0), _parametersValues(1))
			ElseIf _signature.Equals(__SignatureIntegerDecimal) Then
				_result = __SolveSignatureIntegerDecimal( _parametersValues(0), _parametersValues(1))
			ElseIf _signature.Equals(__SignatureDecimalInteger) Then
				_result = __SolveSignatureDecimalInteger( _parametersValues(0), _parametersValues(1))
			ElseIf _signature.Equals(__SignatureDecimalDecimal) Then
				_result = __SolveSignatureDecimalDecimal( _parametersValues(0), _parametersValues(1))
			End If
			Return _result
		End Function
		
		Private Function __SolveSignatureIntegerInteger(ByVal _value As Object, ByVal _power As Object) As Long
			Dim _valueCasted As Long = CType(_value, Long)
			Dim _powerCasted As Long = CType(_power, Long)
			' VB's ^ computes in Double; CLng rounds to nearest even and throws OverflowException
			' beyond Long range. For example, 2 ^ 10 gives 1024, while 2 ^ -1 gives 0.5, which
			' rounds to 0.
			__SolveSignatureIntegerInteger = CLng(_valueCasted ^ _powerCasted)
		End Function
		
		Private Function __SolveSignatureIntegerDecimal(ByVal _value As Object, ByVal _power As Object) As Decimal
			Dim _valueCasted As Long = CType(_value, Long)
			Dim _powerCasted As Decimal = CType(_power, Decimal)
			' The Double result becomes a Decimal, so it carries only Double precision. NaN,
			' infinity or out-of-range values make the Decimal constructor throw; for example, -8
			' ^ 0.5 is NaN.
			__SolveSignatureIntegerDecimal = New Decimal(_valueCasted ^ _powerCasted)
		End Function
		
		Private Function __SolveSignatureDecimalInteger(ByVal _value As Object, ByVal _power As Object) As Decimal
			Dim _valueCasted As Decimal = CType(_value, Decimal)
			Dim _powerCasted As Long = CType(_power, Long)
			' The Decimal base is widened to Double for ^, so the same precision and exception
			' rules apply as above.
			__SolveSignatureDecimalInteger = New Decimal(_valueCasted ^ _powerCasted)
		End Function
		
		Private Function __SolveSignatureDecimalDecimal(ByVal _value As Object, ByVal _power As Object) As Decimal
			Dim _valueCasted As Decimal = CType(_value, Decimal)
			Dim _powerCasted As Decimal = CType(_power, Decimal)
			__SolveSignatureDecimalDecimal = New Decimal(_valueCasted ^ _powerCasted)
		End Function

	End Class
End Namespace
