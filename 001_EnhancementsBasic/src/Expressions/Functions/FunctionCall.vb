Imports Enhancements.Basic.Expressions.Functions

Namespace Expressions.Functions
''' <summary>Represents a function call.</summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionCall
	Inherits Token

#Region "Constructors / Destructors"
		
	''' <summary>Creates a new instance of the <see cref="FunctionCall"/>
	''' class, for the specified <paramref name="_function"/> and <paramref name="_parameters"/>.</summary>
	''' <param name="_expression">Represents the unparsed expression. 
	''' </param>
	''' <param name="_expressionBeginIndex">Represents the position, in 
	''' <paramref name="_expression"/>, where the 
	''' <see cref="Token"/> begins.</param>
	''' <param name="_expressionEndIndex">Represents the position, in 
	''' <paramref name="_expression"/>, where the 
	''' <see cref="Token"/> ends.</param>
	''' <param name="_function">Represents the <see cref="Functions.Function"/> of the
	''' function call.</param>
	''' <param name="_parameters">Represent the parameters of the 
	''' function call.</param>
	Friend Sub New(ByVal _compiler As Compiler, _
		ByVal _expression As String, ByVal _expressionBeginIndex As Integer, _
		ByVal _expressionEndIndex As Integer, ByVal _function As [Function], _
		ByVal _functionSignature As FunctionSignature, ByVal _parameters() As Token)
		
		' The base Token keeps the source expression and the span that this call covers.
		Call MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
		
		' Order matters: the Function setter looks up this compiler's functions, the
		' FunctionSignature setter checks it against Function, and the Parameters setter sizes and
		' types itself against FunctionSignature. Each value must therefore be set before the
		' next.
		Me.__Compiler = _compiler
		Me.Function = _function
		Me.FunctionSignature = _functionSignature
		Me.Parameters = _parameters
		
	End Sub
		
#End Region
		
#Region "Properties"
		
		''' <remarks>Represents the Compiler to which the current <see cref="FunctionCall"/> belongs.</remarks>
		Private Property __Compiler() As Compiler
			<System.Diagnostics.DebuggerStepThrough> Get
				Return Me.__CompilerObject
			End Get
			<System.Diagnostics.DebuggerStepThrough> Set(ByVal _value As Compiler)
				Assert.IsNullNot(_value, "__Compiler._value", True)
				Me.__CompilerObject = _value
			End Set
		End Property
		Private __CompilerObject As Compiler = Nothing
		
		''' <summary>Represents the <see cref="Functions.Function"/> parsed.</summary>
		Public Property [Function]() As [Function]
			<System.Diagnostics.DebuggerStepThrough> Get
				Return Me.__Function
			End Get
			Private Set(ByVal _value As [Function])
				
				Assert.IsNullNot(_value, "Function._value", True)
				' The function must be registered with this call's compiler, not just be any
				' Function instance.
				Assert.IsTrue(Me.__Compiler.Functions.Contains(_value), "__Compiler.Functions.Contains(_value)", True)
				Me.__Function = _value
			End Set
		End Property
		Private __Function As [Function] = Nothing
		
		''' <summary>Represents the <see cref="FunctionSignature"/> that matches the <see cref="FunctionCall.ExpressionPart"/>.</summary>
		Public Property FunctionSignature() As FunctionSignature
			<System.Diagnostics.DebuggerStepThrough> Get
				Return Me.__FunctionSignature
			End Get
			Private Set(ByVal _value As FunctionSignature)
				
				Assert.IsNullNot(_value, "FunctionSignature._value", True)
				' The signature must be one of this function's own signatures. A signature taken
				' from another function is rejected.
				Assert.IsTrue(Me.Function.Signatures.Contains(_value), "Function.Signatures.Contains(_value)", True)
				Me.__FunctionSignature = _value
			End Set
		End Property
		Private __FunctionSignature As FunctionSignature = Nothing
		
		''' <summary>Represents the <see cref="Token"/>s the function call is using as parameters.</summary>
		Public Property Parameters() As Token()
			<System.Diagnostics.DebuggerStepThrough> Get
				Return Me.__Parameters
			End Get
			Private Set(ByVal _value() As Token)
				
				Assert.IsListFilled(_value, "Parameters._value", True)
			' Minimum and maximum are both the signature's parameter count, so the number of
			' parameters must match exactly.
			Assert.IsInRange(_value.Length, "Parameters._value.Length", Me.FunctionSignature.Parameters.Length, Me.FunctionSignature.Parameters.Length, True)
				For enCounter As Integer = 0 To _value.Length - 1
					Dim isOfValidType As Boolean = False
					' Each token is checked by its kind. A literal value is checked by its runtime
					' type, a variable by its declared Type, and a nested call by its signature's
					' result type. Each must equal the signature's type at the same position.
					If Assert.IsDerivedOf(_value(enCounter).GetType(), "Parameters._value(_counter).GetType()",
										  GetType(Values.Value), False) Then
						Dim _valueItemCasted As Values.Value = CType(_value(enCounter), Values.Value)
						Assert.Is(_valueItemCasted.GetType(),  _
												"_valueItemCasted.GetType()", _
											  Me.FunctionSignature.Parameters(enCounter).Type, _
												 "FunctionSignature.Parameters(_counter).Type", True)
						isOfValidType = True
						
					ElseIf Assert.IsOfType(_value(enCounter), "Parameters._value(_counter)", GetType(Variable), False) Then
						Dim _valueItemCasted As Variable = CType(_value(enCounter), Variable)
												Assert.IsNullNot(_valueItemCasted.Type, _
												"_valueItemCasted.Type", True)
												Assert.Is(_valueItemCasted.Type, _
												"_valueItemCasted.Type", _
												Me.FunctionSignature.Parameters(enCounter).Type, _
												"FunctionSignature.Parameters(_counter).Type", True)
						isOfValidType = True
						
					ElseIf Assert.IsOfType(_value(enCounter), "Parameters._value(_counter)", GetType(FunctionCall), False) Then
						Dim _valueItemCasted As FunctionCall = CType(_value(enCounter), FunctionCall)
												Assert.Is(_valueItemCasted.FunctionSignature.Result.Type, _
														"_valueItemCasted.FunctionSignature.Result.Type", _
												Me.FunctionSignature.Parameters(enCounter).Type, _
												"FunctionSignature.Parameters(_counter).Type", True)
						isOfValidType = True
					End If
					' A token of any other kind leaves the flag False and is rejected here.
					Assert.IsTrue(isOfValidType, "_isOfValidType", True)
				Next
				Me.__Parameters = _value
				
			End Set
		End Property
		''' <summary>
		''' Stays empty, never Nothing, until the constructor assigns a checked array.
		''' </summary>
		Private __Parameters() As Token = New Token() {}
		
#End Region
		
#Region "Methods"
		
		''' <see cref="Token.ToRepresentation"/>
		Public Overrides Function ToRepresentation() As String
			Dim _result As String = Me.ExpressionPart
			Return _result
		End Function
		
#End Region
		
	End Class
End Namespace
