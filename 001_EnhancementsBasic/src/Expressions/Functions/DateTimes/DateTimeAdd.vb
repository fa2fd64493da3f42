' Adds an integer amount to a DateTime, with the unit picked by a one-letter code: "y" years, "M"
' months, "d" days, "h" hours, "m" minutes, "s" seconds, "l" milliseconds. The shared constructor
' builds the single signature (DateTime, Integer, String returning DateTime) once. Every instance
' hands that same array to the base constructor. Solve checks that the requested signature is this
' one and passes the three positional values to the private solver. For any other signature it
' returns Nothing.
Namespace Expressions.Functions.DateTimes
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class DateTimeAdd : Inherits [Function]
#Region "Shared Fields"
	
	Private Shared __Signatures() As FunctionSignature = Nothing
	Private Shared __SignatureDateTimeIntegerString As FunctionSignature = Nothing
	
#End Region
	
#Region "Constructors / Destructors"
	
	Shared Sub New()
		Dim _Signatures As New List(Of FunctionSignature)		
		' Parameter order here is the contract for Solve, which reads the values by index 0, 1, 2
		' in this same order.
		__SignatureDateTimeIntegerString = New FunctionSignature({ _
				New FunctionSignatureParameter("Value", GetType(Values.DateTime)), _
				New FunctionSignatureParameter("ValueToAdd", GetType(Values.Integer)), _
				New FunctionSignatureParameter("ValueToAddType", GetType(Values.String)) _
			}, New FunctionSignatureResult(GetType(Values.DateTime)))
		_Signatures.Add(DateTimeAdd.__SignatureDateTimeIntegerString)		
		
		DateTimeAdd.__Signatures = _Signatures.ToArray()
		
	End Sub
	
	''' <summary>Creates a new instance of the 
	''' <see cref="DateTimeAdd"/> class.</summary>
	Public Sub New()
		' All instances share one signature array. The base Signatures setter rejects it if it is
		' empty or holds duplicates.
		Call MyBase.New("DateTimeAdd", DateTimeAdd.__Signatures, Nothing)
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
		' When another signature is passed, _result stays Nothing and is returned as is.
		If _signature.Equals(__SignatureDateTimeIntegerString) Then
			_result = __SolveSignatureDateTimeIntegerString( _
				_parametersValues(0), _
				_parametersValues(1), _
				_parametersValues(2) _
			)
		End If
		Return _result
	End Function
    
    Private Function __SolveSignatureDateTimeIntegerString(ByVal _value As Object, ByVal _valuetoadd As Object, ByVal _valuetype As Object) As DateTime
      ' These conversions from Object happen at run time, so a value that cannot be converted
      ' raises a cast exception here.
      Dim _valueCasted As DateTime = _value
      ' AddYears and AddMonths take Integer, so this Long is narrowed for them and overflows past
      ' Integer range. The other Add methods take Double and accept it as is.
      Dim _valuetoaddCasted As Long = _valuetoadd
      Dim _valuetypeCasted As String = _valuetype
      
      ' Codes differ by case, so "M" (months) and "m" (minutes) are distinct. The Ordinal
      ' comparisons below keep that distinction.
      Assert.IsIn(_valuetypeCasted, "_valuetoaddtypeCasted", New String() {"y", "M", "d", "h", "m", "s", "l"}, True)
      ' Covers the case where no branch matches. Every listed code has a branch below.
      Dim _result As DateTime = Nothing
      
      If _valuetypeCasted.Equals("y", StringComparison.Ordinal) Then
          ' Day-of-month is clamped: adding 1 year to 2020-02-29 gives 2021-02-28.
          _result = _valueCasted.AddYears(_valuetoaddCasted)
      ElseIf _valuetypeCasted.Equals("M", StringComparison.Ordinal) Then
          ' Adding 1 month to 2021-01-31 gives 2021-02-28, because the day is clamped to the last
          ' valid day.
          _result = _valueCasted.AddMonths(_valuetoaddCasted)
      ElseIf _valuetypeCasted.Equals("d", StringComparison.Ordinal) Then
          _result = _valueCasted.AddDays(_valuetoaddCasted)
      ElseIf _valuetypeCasted.Equals("h", StringComparison.Ordinal) Then
          _result = _valueCasted.AddHours(_valuetoaddCasted)
      ElseIf _valuetypeCasted.Equals("m", StringComparison.Ordinal) Then
          _result = _valueCasted.AddMinutes(_valuetoaddCasted)
      ElseIf _valuetypeCasted.Equals("s", StringComparison.Ordinal) Then
          _result = _valueCasted.AddSeconds(_valuetoaddCasted)
      ElseIf _valuetypeCasted.Equals("l", StringComparison.Ordinal) Then
          _result = _valueCasted.AddMilliseconds(_valuetoaddCasted)
      End If
        
      ' A result outside the DateTime range makes the Add call throw rather than wrap.
      Return _result
    End Function
    
#End Region
	
End Class
End Namespace
