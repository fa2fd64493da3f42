' Reports two functions sharing an operator whose signatures are equal, keeping both functions and
' the signature of each. The pairs are passed to ___Throw in a fixed order, each function followed
' by its signature, and stored as given. The private constructor and setters fix the four values
' once raised.
Imports System.Diagnostics

Imports Enhancements.Basic.Expressions.Functions

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerFunctionsWithSameOperatorHaveEqualSignaturesException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' No message or inner exception is set, so the four properties are the whole description of
    ''' the clash.
    ''' </summary>
    Private Sub New(ByVal _function1 As [Function], ByVal _function1Signature As FunctionSignature, ByVal _function2 As [Function], ByVal _function2Signature As FunctionSignature)
      MyBase.New()
      Function1 = _function1
      Function1Signature = _function1Signature
      Function2 = _function2
      Function2Signature = _function2Signature
    End Sub

#End Region

#Region "PROPERTIES"

    Private __Function1 As [Function] = Nothing
    Public Property Function1 As [Function]
      Get
        Return __Function1
      End Get
      Private Set(ByVal _value As [Function])
        __Function1 = _value
      End Set
    End Property

    ''' <summary>
    ''' Paired with Function1; a handler relies on the number in the name to know which function
    ''' this signature belongs to.
    ''' </summary>
    Private __Function1Signature As FunctionSignature = Nothing
    Public Property Function1Signature As FunctionSignature
      Get
        Return __Function1Signature
      End Get
      Private Set(ByVal _value As FunctionSignature)
        __Function1Signature = _value
      End Set
    End Property

    Private __Function2 As [Function] = Nothing
    Public Property Function2 As [Function]
      Get
        Return __Function2
      End Get
      Private Set(ByVal _value As [Function])
        __Function2 = _value
      End Set
    End Property

    Private __Function2Signature As FunctionSignature = Nothing
    Public Property Function2Signature As FunctionSignature
      Get
        Return __Function2Signature
      End Get
      Private Set(ByVal _value As FunctionSignature)
        __Function2Signature = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Swapping the first and second pair still compiles, so callers must keep each function next
    ''' to its own signature.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _function1 As [Function], ByVal _function1Signature As FunctionSignature, ByVal _function2 As [Function], ByVal _function2Signature As FunctionSignature)
      Dim _Exception As New CompilerFunctionsWithSameOperatorHaveEqualSignaturesException(_function1, _function1Signature, _function2, _function2Signature)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
