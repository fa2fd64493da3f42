Namespace Expressions.Functions.Math
	<Serializable()> _
	<Diagnostics.DebuggerStepThroughAttribute()> _
	Public NotInheritable Class Divide
		Inherits [Function]
		
		''' <summary>
		''' Holds the four signatures in build order. The constructor passes this array to the base
		''' class as Divide's overloads.
		''' </summary>
		Private Shared __Signatures() As FunctionSignature = Nothing
		''' <summary>
		''' These per-overload fields let Solve find, through Equals, which signature it received.
		''' </summary>
		Private Shared __SignatureIntegerInteger As FunctionSignature = Nothing
		Private Shared __SignatureIntegerDecimal As FunctionSignature = Nothing
		Private Shared __SignatureDecimalInteger As FunctionSignature = Nothing
		Private Shared __SignatureDecimalDecimal As FunctionSignature = Nothing
		
		''' <summary>
		''' Runs before the first instance is created, so __Signatures is filled when the
		''' constructor passes it to the base.
		''' </summary>
		Shared Sub New()
			Dim _signatures As New List(Of FunctionSignature)
			Dim _parameters() As FunctionSignatureParameter
			
			' An Integer parameter reaches its helper as a Long, and a Decimal parameter as a
			' Decimal.
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
				New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Integer)) _
			}
			' Unlike Add and Multiply, Divide declares a Decimal result even for Integer by
			' Integer, because 7 / 2 yields 3.5.
			__SignatureIntegerInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureIntegerInteger)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
				New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Decimal)) _
			}
			__SignatureIntegerDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureIntegerDecimal)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
				New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Integer)) _
			}
			__SignatureDecimalInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureDecimalInteger)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
				New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Decimal)) _
			}
			__SignatureDecimalDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureDecimalDecimal)
			
			__Signatures = _signatures.ToArray
		End Sub
		
		Public Sub New()
			' Precedence 900 is shared with Multiply and sits above Add (800) and Modulus (850).
			MyBase.New( _
				"Divide", _
				__Signatures, _
				New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Slash), 900) _
			)
		End Sub
		
		''' <summary>
		''' Anything but the four signatures built above returns Nothing. Element 0 is the dividend
		''' and element 1 the divisor.
		''' </summary>
		Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object
			Dim _result As Object = Nothing
			' Only the first matching branch runs. A matched signature needs an array with at
			' least two elements, or the indexing throws IndexOutOfRangeException.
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
		
		Private Function __SolveSignatureIntegerInteger(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Decimal
			' Each argument goes through Visual Basic's runtime conversion to Long, so a value
			' that cannot convert throws before the division.
			Dim _valueCasted As Long = CType(_firstvalue, Long)
			Dim _value2Casted As Long = CType(_secondvalue, Long)
			' The / operator on two Longs divides as Double, so the quotient keeps only about 15
			' significant digits once converted to Decimal; for example, 1 / 3 gives
			' 0.333333333333333. A zero divisor yields infinity or NaN here, which the Decimal
			' constructor rejects with OverflowException.
			__SolveSignatureIntegerInteger = New Decimal(_valueCasted / _value2Casted)
		End Function
		
		Private Function __SolveSignatureIntegerDecimal(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Decimal
			Dim _valueCasted As Long = CType(_firstvalue, Long)
			Dim _value2Casted As Decimal = CType(_secondvalue, Decimal)
			' Decimal division, so a zero divisor throws DivideByZeroException.
			__SolveSignatureIntegerDecimal = New Decimal(_valueCasted) / _value2Casted
		End Function
		
		Private Function __SolveSignatureDecimalInteger(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Decimal
			Dim _valueCasted As Decimal = CType(_firstvalue, Decimal)
			Dim _value2Casted As Long = CType(_secondvalue, Long)
			' The Long divisor becomes an exact Decimal, so a zero divisor throws
			' DivideByZeroException as in the Integer-by-Decimal case. Decimal division keeps far
			' more digits than the Integer-by-Integer route: 1.0 / 3 gives
			' 0.3333333333333333333333333333.
			__SolveSignatureDecimalInteger = _valueCasted / New Decimal(_value2Casted)
		End Function
		
		Private Function __SolveSignatureDecimalDecimal(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Decimal
			Dim _valueCasted As Decimal = CType(_firstvalue, Decimal)
			Dim _value2Casted As Decimal = CType(_secondvalue, Decimal)
			' Both operands are already Decimal, so a zero divisor throws DivideByZeroException;
			' for example, 7.5 / 2.5 gives 3.
			__SolveSignatureDecimalDecimal = _valueCasted / _value2Casted
		End Function

	End Class
End Namespace
