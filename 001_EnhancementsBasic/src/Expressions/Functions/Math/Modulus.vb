Namespace Expressions.Functions.Math
	<Serializable()> _
	<Diagnostics.DebuggerStepThroughAttribute()> _
	Public NotInheritable Class Modulus
		Inherits [Function]
		
		''' <summary>
		''' Holds the four signatures in build order. The constructor passes this array to the base
		''' class as Modulus's overloads.
		''' </summary>
		Private Shared __Signatures() As FunctionSignature = Nothing
		''' <summary>
		''' These fields let Solve match its incoming signature, through Equals, to one of the four
		''' helpers.
		''' </summary>
		Private Shared __SignatureIntegerInteger As FunctionSignature = Nothing
		Private Shared __SignatureIntegerDecimal As FunctionSignature = Nothing
		Private Shared __SignatureDecimalInteger As FunctionSignature = Nothing
		Private Shared __SignatureDecimalDecimal As FunctionSignature = Nothing
		
		''' <summary>
		''' Runs before the first instance so that __Signatures is filled for the base constructor.
		''' </summary>
		Shared Sub New()
			Dim _signatures As New List(Of FunctionSignature)
			Dim _parameters() As FunctionSignatureParameter
			
			' Here the parameters are named Divided and Divisor rather than FirstValue and
			' SecondValue. An Integer parameter reaches its helper as a Long, and a Decimal
			' parameter as a Decimal.
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Divided", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
				New FunctionSignatureParameter("Divisor", GetType(Enhancements.Basic.Expressions.Values.Integer)) _
			}
			' Every overload declares a Decimal result, even Integer by Integer. For that reason
			' the IntegerInteger helper wraps its Long remainder in a Decimal.
			__SignatureIntegerInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureIntegerInteger)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Divided", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
				New FunctionSignatureParameter("Divisor", GetType(Enhancements.Basic.Expressions.Values.Decimal)) _
			}
			__SignatureIntegerDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureIntegerDecimal)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Divided", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
				New FunctionSignatureParameter("Divisor", GetType(Enhancements.Basic.Expressions.Values.Integer)) _
			}
			__SignatureDecimalInteger = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureDecimalInteger)
			
			_parameters = New FunctionSignatureParameter() { _
				New FunctionSignatureParameter("Divided", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
				New FunctionSignatureParameter("Divisor", GetType(Enhancements.Basic.Expressions.Values.Decimal)) _
			}
			__SignatureDecimalDecimal = New FunctionSignature(_parameters, New FunctionSignatureResult(GetType(Expressions.Values.Decimal)))
			_signatures.Add(__SignatureDecimalDecimal)
			
			__Signatures = _signatures.ToArray
		End Sub
		
		Public Sub New()
			' Precedence 850 sits between Add (800) and Multiply and Divide (900).
			MyBase.New( _
				"Modulus", _
				__Signatures, _
				New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Percent), 850) _
			)
		End Sub
		
		''' <summary>
		''' Element 0 is the dividend and element 1 the divisor. An unknown signature returns
		''' Nothing.
		''' </summary>
		Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object
			Dim _result As Object = Nothing
			' Only the first matching branch runs. A matched signature needs at least two array
			' elements, or the indexing throws IndexOutOfRangeException.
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
		
		Private Function __SolveSignatureIntegerInteger(ByVal _divided As Object, ByVal _divisor As Object) As Decimal
			' The runtime conversion to Long throws for an argument that cannot convert, before
			' the zero check is reached.
			Dim _dividedCasted As Long = CType(_divided, Long)
			Dim _divisorCasted As Long = CType(_divisor, Long)
			
			' Rejects a zero divisor. This check has to come before Mod, which would otherwise
			' raise DivideByZeroException.
			Assert.IsInRangeNot(_divisorCasted, "_divisorCasted", 0L, 0L, True)
			
			' The remainder takes the sign of the dividend: -7 Mod 3 gives -1, and 7 Mod -3 gives
			' 1.
			__SolveSignatureIntegerInteger = New Decimal(_dividedCasted Mod _divisorCasted)
		End Function
		
		Private Function __SolveSignatureIntegerDecimal(ByVal _divided As Object, ByVal _divisor As Object) As Decimal
			Dim _dividedCasted As Long = CType(_divided, Long)
			Dim _divisorCasted As Decimal = CType(_divisor, Decimal)
			
			' This is the same zero-divisor check as in the Long helper, with Decimal.Zero passed
			' for both range bounds.
			Assert.IsInRangeNot(_divisorCasted, "_divisorCasted", Decimal.Zero, Decimal.Zero, True)
			
			' A Decimal divisor keeps fractional remainders: 7 Mod 2.5 gives 2, and 7 Mod 1.5
			' gives 1.
			__SolveSignatureIntegerDecimal = New Decimal(_dividedCasted) Mod _divisorCasted
		End Function
		
		Private Function __SolveSignatureDecimalInteger(ByVal _divided As Object, ByVal _divisor As Object) As Decimal
			Dim _dividedCasted As Decimal = CType(_divided, Decimal)
			Dim _divisorCasted As Long = CType(_divisor, Long)
			
			' The check runs on the Long before it is widened, so a zero divisor is caught before
			' the Decimal Mod.
			Assert.IsInRangeNot(_divisorCasted, "_divisorCasted", 0L, 0L, True)
			
			' The fraction of the dividend carries into the remainder: 7.5 Mod 2 gives 1.5.
			__SolveSignatureDecimalInteger = _dividedCasted Mod New Decimal(_divisorCasted)
		End Function

		Private Function __SolveSignatureDecimalDecimal(ByVal _divided As Object, ByVal _divisor As Object) As Decimal
			Dim _dividedCasted As Decimal = CType(_divided, Decimal)
			Dim _divisorCasted As Decimal = CType(_divisor, Decimal)
			
			' This is the same zero-divisor check with Decimal bounds.
			Assert.IsInRangeNot(_divisorCasted, "_divisorCasted", Decimal.Zero, Decimal.Zero, True)
			
			' The remainder follows the dividend's sign and keeps fractions on both sides: 8.75
			' Mod 2.5 gives 1.25, and -8.75 Mod 2.5 gives -1.25.
			__SolveSignatureDecimalDecimal = _dividedCasted Mod _divisorCasted
		End Function

	End Class
End Namespace
