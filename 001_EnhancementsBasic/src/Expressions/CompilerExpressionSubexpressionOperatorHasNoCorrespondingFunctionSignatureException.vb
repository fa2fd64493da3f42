' Reports an operator in a subexpression for which no matching function signature exists. It keeps
' the expression and the subexpression's tokens, and only ___Throw can create it because the
' constructor is private.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionSubexpressionOperatorHasNoCorrespondingFunctionSignatureException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _expression As String, ByVal _subexpressionTokens As Token())
      MyBase.New()
      Expression = _expression
      SubexpressionTokens = _subexpressionTokens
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
    ''' Always replaced by the constructor, so callers never observe the empty-array default.
    ''' </summary>
    Private __SubexpressionTokens As Token() = New Token() {}
    Public Property SubexpressionTokens As Token()
      Get
        Return __SubexpressionTokens
      End Get
      Private Set(ByVal _value As Token())
        __SubexpressionTokens = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Throws at once; a Friend Shared factory keeps construction private while letting the
    ''' assembly raise it.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _subexpressionTokens As Token())
      Dim _Exception As New CompilerExpressionSubexpressionOperatorHasNoCorrespondingFunctionSignatureException(_expression, _subexpressionTokens)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
