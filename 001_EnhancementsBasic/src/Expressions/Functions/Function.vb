Namespace Expressions.Functions
''' <summary>Represents a function.</summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public MustInherit Class [Function]

#Region "Constructors / Destructors"
	
	''' <summary>Creates a new instance of the <see cref="Function"/>
	''' class.</summary>
	Protected Sub New(ByVal _name As String, ByVal _signatures() As FunctionSignature, _
		ByVal _operator As FunctionOperator)
		Call MyBase.New()
		' Signatures must be set before Operator, because the Operator setter checks the parameter
		' count of each signature.
		Me.Name = _name
		Me.Signatures = _signatures
		Me.Operator = _operator
	End Sub
	
#End Region
	
#Region "Properties"
	
	''' <summary>Represents the name of the <see cref="Function"/>.</summary>
	Public Property Name() As String
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Name
		End Get
		Private Set(ByVal _value As String)
			
			Try
				' Besides being a valid identifier, the name may not equal either boolean literal
				' or any operator symbol.
				___Identifiers.AssertIsValid(_value, True)
				Dim _names As New List(Of String)
				_names.Add(_value)
				_names.Add(Values.Boolean.TrueValueRepresentation)
				_names.Add(Values.Boolean.FalseValueRepresentation)
				_names.AddRange(Operators.Operator.___OperatorsSortedGet().Keys.ToArray())
				___Identifiers.AssertAreRepeatedNot(_names.ToArray(), True)
			Catch ex As System.Exception
				' Any failed check is rethrown wrapped with the rejected name. This includes
				' failures from the identifier validation.
				FunctionNameIsValidNotException.___Throw(_value, ex)
				
			End Try
			Me.__Name = _value
		End Set
	End Property
	Private __Name As String = Nothing
	
	''' <summary>Represents the signatures this <see cref="Function"/> supports.</summary>
	Public Property Signatures() As FunctionSignature()
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Signatures
		End Get
		Private Set(ByVal value() As FunctionSignature)
			Try
				Assert.IsListFilled(value, "_value", True)
				' There must be at least one signature, and no two may be equal. Every pair is
				' compared once.
				Assert.IsInRange(value.Length, "Signatures._value.Length", 1, Integer.MaxValue, True)
				For _counter1 As Integer = 0 To value.Length - 1 Step 1
					For _counter2 As Integer = _counter1 + 1 To value.Length - 1 Step 1
						Assert.IsTrueNot(value(_counter1).Equals(value(_counter2)), _
						"_value(_counter1).Equals(_value(_counter2))", True)
					Next
				Next
			Catch ex As System.Exception
				FunctionSignaturesAreValidNotException.___Throw(value, ex)				
			End Try
			Me.__Signatures = value
		End Set
	End Property
	Private __Signatures As FunctionSignature() = New FunctionSignature() {}
	
	''' <summary>
	''' Represents the <see cref="FunctionOperator">operator</see> that would be 
	''' applied when calculating the result of the operator's expression, by determining 
	''' whether operators having higher <see cref="FunctionOperator.Priority"/> values are 
	''' going to be evaluated to produce the operator result. If this property is Nothing, 
	''' the <see cref="Function"/> is not an Operator.
	''' </summary>
	Public Property [Operator]() As FunctionOperator
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Operator
		End Get
		Private Set(ByVal _value As FunctionOperator)
			Try
				' Nothing means the function is not an operator, and no check applies. Otherwise
				' each signature must take one or two parameters, as a unary or binary operator.
				If Assert.IsNullNot(_value, "Operator._value", False) Then
					For Each _signature As FunctionSignature In Me.Signatures
						Assert.IsInRange(_signature.Parameters.Length, "_signature.Parameters.Length", 1, 2, True)
					Next
				End If
				
			Catch ex As System.Exception
				FunctionOperatorIsValidNotException.___Throw(_value, ex)
				
			End Try
			Me.__Operator = _value
		End Set
	End Property
	Private __Operator As FunctionOperator = Nothing
	
#End Region
	
#Region "Methods"
	
	''' <summary>Solves the function.</summary>
	''' <param name="_signature">Signature to be solved.</param>
	''' <param name="_parametersValues">Array of parameter values.</param>
	''' <returns>The given function solving was successful, a <see cref="Values.Value"/> 
	''' containing the solved function value; otherwise, a <see cref="FunctionParameterValuesAreValidNotException"/> 
	''' containing the reason why the function solving failed.</returns>
	Public MustOverride Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object
	
#End Region

End Class
End Namespace
