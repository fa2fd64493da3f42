' Subtracts an integer amount from a DateTime, using the same one-letter unit codes and the same
' single-signature layout as the adding function. The shared constructor builds one signature
' (DateTime, Integer, String returning DateTime) that all instances pass to the base constructor.
' Solve sends the three positional values to the private solver only when the requested signature
' matches. Otherwise it returns Nothing. Subtraction works by negating the amount and calling the
' matching DateTime Add method.
Namespace Expressions.Functions.DateTimes
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class DateTimeSubtract : Inherits [Function]
#Region "Shared Fields"
	
	Private Shared __Signatures() As FunctionSignature = Nothing
	Private Shared __SignatureDateTimeIntegerString As FunctionSignature = Nothing
	
#End Region
	
#Region "Constructors / Destructors"
	
	Shared Sub New()
    Dim _Signatures As New List(Of FunctionSignature)		
		' Solve reads the values by position in the order listed here: date, amount, unit code.
		__SignatureDateTimeIntegerString = New FunctionSignature({ _
				New FunctionSignatureParameter("Value", GetType(Values.DateTime)), _
				New FunctionSignatureParameter("ValueToSubtract", GetType(Values.Integer)), _
				New FunctionSignatureParameter("ValueToSubtractType", GetType(Values.String)) _
			}, New FunctionSignatureResult(GetType(Values.DateTime)))
		_Signatures.Add(DateTimeSubtract.__SignatureDateTimeIntegerString)		
		
		DateTimeSubtract.__Signatures = _Signatures.ToArray()
		
	End Sub
	
	''' <summary>Creates a new instance of the 
	''' <see cref="DateTimeSubtract"/> class.</summary>
	Public Sub New()
		' The base Signatures setter checks that this shared array is non-empty and holds no
		' duplicate signatures.
		Call MyBase.New("DateTimeSubtract", __Signatures, Nothing)
	End Sub
#End Region
	
#Region "Methods"
	
	''' <summary>Solves the function.</summary>
	''' <param name="_signature">Signature to be solved.</param>
	''' <param name="_parametersValues">Array of parameter values.</param>
	''' <returns>The given function solving was successful, a <see cref="Values.Value"/> 
	''' containing the solved function value; otherwise, a <see cref="FunctionParameterValuesAreValidNotException"/> 
	''' containing the reason why the function solving failed.</returns>
	Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object
		Dim _result As Object = Nothing
    ' If the signature is not this one, Solve returns Nothing.
    If _signature.Equals(__SignatureDateTimeIntegerString) Then
      _result = __SolveSignatureDateTimeIntegerString( _
				_parametersValues(0), _
				_parametersValues(1), _
				_parametersValues(2) _
			)
    End If
    Return _result
  End Function
    
  Private Function __SolveSignatureDateTimeIntegerString(ByVal _value As Object, ByVal _valuetosubtract As Object, ByVal _valuetype As Object) As DateTime
    Dim _valueCasted As DateTime = _value
    ' The amount is held as Long. It is narrowed to Integer for AddYears and AddMonths and widened
    ' to Double for the rest.
    Dim _valuetosubtractCasted As Long = _valuetosubtract
    Dim _valuetypeCasted As String = _valuetype
    
    ' Case matters: "M" means months and "m" means minutes, matching the Ordinal comparisons
    ' below.
    Assert.IsIn(_valuetypeCasted, "_valuetosubtracttypeCasted",  New String() {"y", "M", "d", "h", "m", "s", "l"}, True)
    ' Returned unchanged only if no branch matches the code.
    Dim _result As DateTime = Nothing
    
    If _valuetypeCasted.Equals("y", StringComparison.Ordinal) Then
      ' Negating means a negative amount moves the date forward. Subtracting 1 year from
      ' 2024-02-29 gives 2023-02-28 because the day is clamped.
      _result = _valueCasted.AddYears(-_valuetosubtractCasted)
    ElseIf _valuetypeCasted.Equals("M", StringComparison.Ordinal) Then
      _result = _valueCasted.AddMonths(-_valuetosubtractCasted)
    ElseIf _valuetypeCasted.Equals("d", StringComparison.Ordinal) Then
      _result = _valueCasted.AddDays(-_valuetosubtractCasted)
    ElseIf _valuetypeCasted.Equals("h", StringComparison.Ordinal) Then
      _result = _valueCasted.AddHours(-_valuetosubtractCasted)
    ElseIf _valuetypeCasted.Equals("m", StringComparison.Ordinal) Then
      ' Example: 10:05 with amount 10 and code "m" calls AddMinutes(-10) and gives 09:55.
      _result = _valueCasted.AddMinutes(-_valuetosubtractCasted)
    ElseIf _valuetypeCasted.Equals("s", StringComparison.Ordinal) Then
      _result = _valueCasted.AddSeconds(-_valuetosubtractCasted)
    ElseIf _valuetypeCasted.Equals("l", StringComparison.Ordinal) Then
      ' "l" selects milliseconds. A result before the minimum or after the maximum DateTime makes
      ' the call throw.
      _result = _valueCasted.AddMilliseconds(-_valuetosubtractCasted)
    End If
    
    Return _result
  End Function
#End Region
	
End Class
End Namespace
