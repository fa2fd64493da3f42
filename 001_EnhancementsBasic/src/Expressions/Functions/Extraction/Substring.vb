Namespace Expressions.Functions.Extraction
  ''' <summary>
  ''' Substring Function
  ''' </summary>
  <System.Serializable()> <System.Diagnostics.DebuggerStepThrough()> _
  Public NotInheritable Class Substring
    Inherits Enhancements.Basic.Expressions.Function

#Region " Shared "

    ''' <summary>
    ''' Set once by the shared constructor. Solve matches calls against these exact instances, so
    ''' each one must also be in __Signatures.
    ''' </summary>
    Private Shared __Signatures As FunctionSignature() = Nothing
    Private Shared __SignatureStringInteger As FunctionSignature = Nothing
    Private Shared __SignatureStringIntegerInteger As FunctionSignature = Nothing

    ''' <summary>
    ''' Static constructor
    ''' </summary>
    Shared Sub New()

      ___LogWrapper.Shared.Constructor.MultiLine.Entry.Write()

      Dim _Signatures As New List(Of FunctionSignature)
      Dim _SignatureParameters() As FunctionSignatureParameter

      'SIGNATURE: String Substring(String Value, Integer Start)
      ReDim _SignatureParameters(1)
      _SignatureParameters(0) = New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.String))
      _SignatureParameters(1) = New FunctionSignatureParameter("Start", GetType(Enhancements.Basic.Expressions.Values.Integer))
      __SignatureStringInteger = New FunctionSignature(_SignatureParameters, New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.String)))
      _Signatures.Add(__SignatureStringInteger)

      'SIGNATURE: String Substring(String Value, Integer Start, Integer End)
      ReDim _SignatureParameters(2)
      _SignatureParameters(0) = New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.String))
      _SignatureParameters(1) = New FunctionSignatureParameter("Start", GetType(Enhancements.Basic.Expressions.Values.Integer))
      _SignatureParameters(2) = New FunctionSignatureParameter("End", GetType(Enhancements.Basic.Expressions.Values.Integer))
      __SignatureStringIntegerInteger = New FunctionSignature(_SignatureParameters, New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.String)))
      _Signatures.Add(__SignatureStringIntegerInteger)

      '...sets the function supported signatures
      __Signatures = _Signatures.ToArray()

      ___LogWrapper.Shared.Constructor.MultiLine.Exit.Write()

    End Sub

#End Region

#Region " Instance "

    ''' <summary>
    ''' The shared constructor has already run, so __Signatures holds both signatures when it is
    ''' handed to the base class.
    ''' </summary>
    Public Sub New()
      ' let's pass the function name, the supported signatures and 
      ' if any the function instance virtual parent (if this function is currently running)
      ' null instance means that this function is the not rebased instance (prototype)
      MyBase.New("Substring", __Signatures, Nothing)
      ___LogWrapper.Instance.Constructor.SingleLine.Write(Me)
    End Sub

    ''' <summary>
    ''' Solves the function by producing a new value object
    ''' </summary>
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object
      ___LogWrapper.Instance.Function.MultiLine.Entry.Write(Me, _signature, _parametersValues)
      Dim _Result As Object = Nothing
      ' Any signature other than the two below leaves the result Nothing.
      If _signature.Equals(__SignatureStringInteger) Then
        _Result = __SolveSignatureStringInteger(_parametersValues(0), _parametersValues(1))
      ElseIf _signature.Equals(__SignatureStringIntegerInteger) Then
        _Result = __SolveSignatureStringIntegerInteger(_parametersValues(0), _parametersValues(1), _parametersValues(2))
      End If
      ___LogWrapper.Instance.Function.MultiLine.Exit.Write(Me, _Result, _signature, _parametersValues)
      Return _Result
    End Function

    ''' <summary>
    ''' Implements the function original .NET signature
    ''' </summary>
    Private Function __SolveSignatureStringInteger(ByVal _value As Object, ByVal _start As Object) As String
      ___LogWrapper.Instance.Function.MultiLine.Entry.Write(Me, _value, _start)
      Dim _Text As String 'generic
      Dim _StartIndex As Long 'integer
      Dim _Result As String
      ' A Nothing value stays Nothing here, so the Substring call below throws
      ' NullReferenceException.
      _Text = _value
      _StartIndex = _start
      ' Start is zero-based and becomes an Integer. A Start equal to the length gives an empty
      ' string, and a larger one throws ArgumentOutOfRangeException.
      _Result = _Text.Substring(_StartIndex)
      ___LogWrapper.Instance.Function.MultiLine.Exit.Write(Me, _Result, _value, _start)
      Return _Result
    End Function

    ''' <summary>
    ''' Implements the function original .NET signature
    ''' </summary>
    Private Function __SolveSignatureStringIntegerInteger(ByVal _value As Object, ByVal _start As Object, ByVal _end As Object) As String
      ___LogWrapper.Instance.Function.MultiLine.Entry.Write(Me, _value, _start, _end)
      Dim _StartIndex As Long 'integer
      Dim _EndIndex As Long 'integer
      Dim _Text As String 'generic
      Dim _Result As String
      _Text = _value
      _StartIndex = _start
      _EndIndex = _end
      ' End is inclusive, hence the +1. For example, "Business" with Start 2 and End 4 gives
      ' length 3, which is "sin". End = Start - 1 gives an empty string, and a smaller End or an
      ' End past the text throws. CInt throws OverflowException outside the Integer range.
      _Result = _Text.Substring(CInt(_StartIndex), CInt(_EndIndex) - CInt(_StartIndex) + 1)
      ___LogWrapper.Instance.Function.MultiLine.Exit.Write(Me, _Result, _value, _start, _end)
      Return _Result
    End Function

#End Region

  End Class

End Namespace
