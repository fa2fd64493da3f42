Namespace Expressions.Functions.Extraction
  ''' <summary>
  ''' Hour Time Function
  ''' </summary>
  <System.Serializable()> <System.Diagnostics.DebuggerStepThrough()> _
  Public NotInheritable Class Hour
    Inherits Enhancements.Basic.Expressions.Function

#Region " Shared "

    Private Shared __Signatures As FunctionSignature() = Nothing
    Private Shared __SignatureDateTime As FunctionSignature = Nothing

    ''' <summary>
    ''' Static constructor
    ''' </summary>
    Shared Sub New()

      ' Runs once before the first instance is built, so __Signatures is filled before the
      ' instance constructor passes it on.
      ___LogWrapper.Shared.Constructor.MultiLine.Entry.Write()

      Dim _Signatures As New List(Of FunctionSignature)
      Dim _SignatureParameters() As FunctionSignatureParameter

      'SIGNATURE: Integer Hour(DateTime Value)
      ReDim _SignatureParameters(0)
      _SignatureParameters(0) = New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.DateTime))
      ' The declared result is Values.Integer, and the private solver returns a Long to carry it.
      __SignatureDateTime = New FunctionSignature(_SignatureParameters, New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Integer)))
      _Signatures.Add(__SignatureDateTime)

      '...sets the function supported signatures
      __Signatures = _Signatures.ToArray()

      ___LogWrapper.Shared.Constructor.MultiLine.Exit.Write()

    End Sub

#End Region

#Region " Instance "

    Public Sub New()
      ' let's pass the function name, the supported signatures and 
      ' if any the function instance virtual parent (if this function is currently running)
      ' null instance means that this function is the not rebased instance (prototype)
      MyBase.New("Hour", __Signatures, Nothing)
      ___LogWrapper.Instance.Constructor.SingleLine.Write(Me)
    End Sub

    ''' <summary>
    ''' Solves the function by producing a new value object
    ''' </summary>
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object
      ___LogWrapper.Instance.Function.MultiLine.Entry.Write(Me, _signature, _parametersValues)
      Dim _Result As Object = Nothing
      ' Dispatch uses Equals against the instance built in the shared constructor. Any other
      ' signature falls through and Nothing is returned.
      If _signature.Equals(__SignatureDateTime) Then
        _Result = __SolveSignatureDateTime(_parametersValues(0))
      End If
      ___LogWrapper.Instance.Function.MultiLine.Exit.Write(Me, _Result, _signature, _parametersValues)
      Return _Result
    End Function

    ''' <summary>
    ''' Implements the function original .NET signature
    ''' </summary>
    Private Function __SolveSignatureDateTime(ByVal _value As Object) As Long
      ___LogWrapper.Instance.Function.MultiLine.Entry.Write(Me, _value)
      Dim _DateValue As Date   'date time
      Dim _Result As long      'integer
      ' This is an implicit conversion from Object. Nothing becomes the default Date, so a missing
      ' value yields hour 0.
      _DateValue = _value
      ' Always 0 to 23, counted on a 24-hour clock.
      _Result = _DateValue.Hour
      ___LogWrapper.Instance.Function.MultiLine.Exit.Write(Me, _Result, _value)
      Return _Result
    End Function

#End Region

  End Class

End Namespace
