' Reports that no function signature matches a function name and its parameters, holding the
' expression and the tokens involved. Instances come only from ___Throw because the constructor is
' private.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _expression As String, ByVal _tokens As Token())
      MyBase.New()
      Expression = _expression
      Tokens = _tokens
    End Sub

#End Region

#Region "PROPERTIES"

    Private __Expression As String = Nothing
    Public Property Expression As String
      Get
        Return __Expression
      End Get
      Private Set(ByVal _value As String)
        __Expression = _value
      End Set
    End Property

    ''' <summary>
    ''' The empty-array default never survives construction: the constructor always assigns, so
    ''' passing Nothing leaves Tokens as Nothing.
    ''' </summary>
    Private __Tokens As Token() = New Token() {}
    Public Property Tokens As Token()
      Get
        Return __Tokens
      End Get
      Private Set(ByVal _value As Token())
        __Tokens = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Throws immediately, so callers need no Throw statement of their own.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _tokens As Token())
      Dim _Exception As New CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException(_expression, _tokens)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
