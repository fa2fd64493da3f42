' Exception for function parameters that appear outside a level, holding the expression and its
' tokens. The constructor is private, so ___Throw is the only factory, and both properties can
' only be set from inside the class.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionFunctionParametersAreOnlyAllowedInsideLevelsException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' Calls the parameterless base constructor, so no message or inner exception is attached.
    ''' </summary>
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
    ''' Always ends by throwing; it never returns to the caller.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _tokens As Token())
      Dim _Exception As New CompilerExpressionFunctionParametersAreOnlyAllowedInsideLevelsException(_expression, _tokens)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
