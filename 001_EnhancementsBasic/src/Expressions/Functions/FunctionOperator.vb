' Pairs an operator type with an integer priority for a Function. The Operator setter accepts only
' types found among the values of the table from Operators.Operator.___OperatorsSortedGet. Any
' failed check is rethrown wrapped in FunctionOperatorOperatorIsValidNotException.
Imports Enhancements.Basic.Expressions.Operators

Namespace Expressions.Functions
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionOperator

#Region "Constructors / Destructors"
	
	''' <summary>Creates a new instance of the <see cref="FunctionOperator"/> class.</summary>
	Public Sub New(ByVal _operator As System.Type, ByVal _priority As Integer)
		Call MyBase.New()
		Me.Operator = _operator
		Me.Priority = _priority
		
	End Sub
	
#End Region
	
#Region "Properties"
	
	Public Property [Operator]() As System.Type
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Operator
		End Get
		Private Set(ByVal _value As System.Type)
			Try
				Assert.IsNullNot(_value, "Operator._value", True)
				' The type must appear among the registered operator types, not just be non-null.
				Assert.IsListContaining(Operators.Operator.___OperatorsSortedGet().Values.ToArray(), _
					"Ope.Operator.___OperatorsSortedGet().Values.ToArray()", _
						_value, "_value", True)
				
			Catch ex As System.Exception
				' ___Throw always throws, so the assignment below runs only after both checks
				' pass.
				FunctionOperatorOperatorIsValidNotException.___Throw(_value, ex)
				
			End Try
			Me.__Operator = _value
		End Set
	End Property
	Private __Operator As System.Type = Nothing
	
	Public Property Priority() As Integer
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Priority
		End Get
		Private Set(ByVal _value As Integer)
			' Any integer is stored, with no range check, including zero and negative values.
			Me.__Priority = _value
		End Set
	End Property
	Private __Priority As Integer = 0
#End Region
	
	
End Class
End Namespace
