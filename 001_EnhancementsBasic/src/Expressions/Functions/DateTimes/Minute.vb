Namespace Expressions.Functions.DateTimes
''' <summary>
''' Returns the minute component of a date, from 0 to 59.
''' </summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class Minute : Inherits [Function]
#Region "Shared Fields"
	
	Private Shared __Signatures() As FunctionSignature = Nothing
	Private Shared __SignatureDateTime As FunctionSignature = Nothing
	
#End Region
	
#Region "Constructors / Destructors"
	
	''' <summary>
	''' Builds the single one-parameter signature once. Solve matches this exact instance.
	''' </summary>
	Shared Sub New()
		Dim _Signatures As New List(Of FunctionSignature)		
		__SignatureDateTime = New FunctionSignature({ _
				New FunctionSignatureParameter("Value", GetType(Values.DateTime)) _
			}, New FunctionSignatureResult(GetType(Values.Integer)))
		_Signatures.Add(Minute.__SignatureDateTime)		
		
		Minute.__Signatures = _Signatures.ToArray()
		
	End Sub
	
	''' <summary>Creates a new instance of the 
  ''' <see cref="Minute"/> class.</summary>
	Public Sub New()
		Call MyBase.New("Minute", Minute.__Signatures, Nothing)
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
    			' Any other signature leaves the result Nothing.
    			If _signature.Equals(__SignatureDateTime) Then
		  _result = __SolveSignatureDateTime( _
        _parametersValues(0) _
      )
    End If
    Return _result
  End Function
    
  Private Function __SolveSignatureDateTime(ByVal _value As Object) As Long
    Dim _valueCasted As DateTime = _value
    ' The Integer minute is widened to Long, so no value is lost.
    Dim _result As Long = _valueCasted.Minute
    
    Return _result
  End Function
#End Region
	
End Class
End Namespace
